''' <summary>
''' Holds the data exchanged with a web service about the entity a company belongs to, as classes
''' that the XmlSerializer maps to and from XML. An AziendaEnteAppartenenza record carries the
''' company identifiers, a reason text and an array of AziendaEnteApparenzaPeriodo entries. Each
''' period describes a date range and a yes/no transmissibility outcome taken from
''' AziendaEsitoVerificaTrasmissibilita. Value-typed members of a period come with a companion
''' Specified flag, which callers must set to True after assigning the value, or the element is left
''' out of the XML.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dto.ws.web.servaldma.inpdap.it/servaldma/"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class AziendaEnteApparenzaPeriodo

    ''' <summary>
    ''' This field is enum-typed, so it can never be Nothing; an unset outcome reads as SI, the
    ''' first member with value 0, which is why the flag below is needed to tell a real value from a
    ''' missing one.
    ''' </summary>
    Private esitoVerificaTrasmissibilitaField As AziendaEsitoVerificaTrasmissibilita

    ''' <summary>
    ''' XmlSerializer writes the outcome element only while this flag is True, and sets it to True
    ''' when it reads a document that contains the element.
    ''' </summary>
    Private esitoVerificaTrasmissibilitaFieldSpecified As Boolean

    ''' <summary>
    ''' This date is serialized as xsd:date, so only the day part survives a round trip and any time
    ''' component is dropped; like GiornoInizio, it is written as an unqualified element without a
    ''' namespace.
    ''' </summary>
    Private giornoFineField As Date

    ''' <summary>
    ''' This flag follows the same presence rule as the outcome flag: False leaves GiornoFine out of
    ''' the XML, since a default Date (1 January of year 1) would otherwise be written as if it were
    ''' a real day.
    ''' </summary>
    Private giornoFineFieldSpecified As Boolean

    Private giornoInizioField As Date

    Private giornoInizioFieldSpecified As Boolean

    ''' <summary>
    ''' This is a reference type, so it needs no Specified flag; leaving it as Nothing simply omits
    ''' the element.
    ''' </summary>
    Private motivoNonTrasmissibilitaField As String

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute()> _
    Public Property EsitoVerificaTrasmissibilita() As AziendaEsitoVerificaTrasmissibilita
        Get
            Return Me.esitoVerificaTrasmissibilitaField
        End Get
        Set(ByVal value As AziendaEsitoVerificaTrasmissibilita)
            Me.esitoVerificaTrasmissibilitaField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property EsitoVerificaTrasmissibilitaSpecified() As Boolean
        Get
            Return Me.esitoVerificaTrasmissibilitaFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.esitoVerificaTrasmissibilitaFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
    Public Property GiornoFine() As Date
        Get
            Return Me.giornoFineField
        End Get
        Set(ByVal value As Date)
            Me.giornoFineField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property GiornoFineSpecified() As Boolean
        Get
            Return Me.giornoFineFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.giornoFineFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> _
    Public Property GiornoInizio() As Date
        Get
            Return Me.giornoInizioField
        End Get
        Set(ByVal value As Date)
            Me.giornoInizioField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property GiornoInizioSpecified() As Boolean
        Get
            Return Me.giornoInizioFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.giornoInizioFieldSpecified = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute()> _
    Public Property MotivoNonTrasmissibilita() As String
        Get
            Return Me.motivoNonTrasmissibilitaField
        End Get
        Set(ByVal value As String)
            Me.motivoNonTrasmissibilitaField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")> _
Public Enum AziendaEsitoVerificaTrasmissibilita

    '''<remarks/>
    SI

    '''<remarks/>
    NO
End Enum


''' <summary>
''' The company record's elements are always written in the fixed sequence set by the Order values 0
''' to 3, so reordering or inserting properties must keep that sequence in step with the service's
''' schema.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"), _
 System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dto.ws.web.servaldma.inpdap.it/servaldma/"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class AziendaEnteAppartenenza

    ''' <summary>
    ''' All four properties are marked IsNullable, so a Nothing value is written as an empty element
    ''' with xsi:nil="true" rather than left out, and the receiver sees the element as present but
    ''' null.
    ''' </summary>
    Private cFAziendaField As String

    Private motivoNonTrasmissibilitaField As String

    Private pRGAZIENDAField As String

    ''' <summary>
    ''' Each array item is serialized as its own repeated Periodo element, with no wrapper element
    ''' around the group.
    ''' </summary>
    Private periodoField() As AziendaEnteApparenzaPeriodo

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=0)> _
    Public Property CFAzienda() As String
        Get
            Return Me.cFAziendaField
        End Get
        Set(ByVal value As String)
            Me.cFAziendaField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=1)> _
    Public Property MotivoNonTrasmissibilita() As String
        Get
            Return Me.motivoNonTrasmissibilitaField
        End Get
        Set(ByVal value As String)
            Me.motivoNonTrasmissibilitaField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=2)> _
    Public Property PRGAZIENDA() As String
        Get
            Return Me.pRGAZIENDAField
        End Get
        Set(ByVal value As String)
            Me.pRGAZIENDAField = value
        End Set
    End Property

    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=3)> _
    Public Property Periodo() As AziendaEnteApparenzaPeriodo()
        Get
            Return Me.periodoField
        End Get
        Set(ByVal value As AziendaEnteApparenzaPeriodo())
            Me.periodoField = value
        End Set
    End Property
End Class
