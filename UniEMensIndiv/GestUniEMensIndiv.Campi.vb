' Declares part of the form's state: event-bound fields for a panel, a validator, a transform and
' a selector dialog, plus properties exposing the execution mode, the EMens flag and an Index
' shared across instances.
#Region "Imports"
Imports UniEMensIndiv.SharedClass
Imports UniEMensIndiv.Global_Renamed.XMLGenerator
Imports UniEMensIndiv.Global_Renamed
Imports TX = INPS.UNIEMENS.UniEMens
Imports TXR = INPS.UNIEMENS.UniEMens_Return
Imports Validatore.New2005
Imports Utilities
Imports System.Xml.XPath


Imports System.Security.Cryptography



#End Region

Partial Public Class GestUniEMensIndiv
    Inherits System.Windows.Forms.Form

    Protected WithEvents Panel3 As Panel

    'Validatore nuovo spostato qui per internalizzare il codice
    Private WithEvents m_VV As Validatore.New2005.Validatore
    Private WithEvents m_TR As Validatore.New2005.Transform

    Private WithEvents m_CCViewerSelectorDialog As CCViewerSelector

    ''' <summary>
    ''' Passes straight through to ModalitaEsecuzione in both directions, with no check on the value
    ''' assigned.
    ''' </summary>
    Public Property NewProperty() As ModalitaEsecuzioneEnum
        Get
            Return (ModalitaEsecuzione)
        End Get
        Set(ByVal value As ModalitaEsecuzioneEnum)
            ModalitaEsecuzione = value
        End Set
    End Property

    Public ReadOnly Property IsEMens() As Boolean
        Get
            Return m_IsEMens
        End Get
    End Property

    ''' <summary>
    ''' Shared, so one Index value is seen by every GestUniEMensIndiv instance.
    ''' </summary>
    Public Shared Property IndexForm() As Index
        Get
            Return m_IndexForm
        End Get
        Set(ByVal value As Index)
            m_IndexForm = value
        End Set
    End Property

End Class
