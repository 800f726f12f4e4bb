' Declares the Windows Forms controls and the private state of a form whose logic lives in other
' partial parts of the class. The controls are Friend WithEvents fields, so event handlers in the
' other parts can attach to them with Handles clauses. Three integer constants give numbers to
' phases. Dispose releases the designer component container before the base form is disposed.
Imports System.Web.Services.Protocols
Imports Utilities
Imports ENV = System.Environment
Imports Utility = Utilities.Utility
Imports System.ServiceModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class GestUniEMensIndiv
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This is the container that Dispose releases. It stays Nothing unless something assigns it,
    ''' and the null check in Dispose covers that case.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets handler methods bind with Handles clauses, and the binding follows the field
    ''' if the control is reassigned. Friend lets any code in the assembly reach these controls
    ''' directly.
    ''' </summary>
    Friend WithEvents lblAvviso As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lbl_F As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblScelta As System.Windows.Forms.Label
    Friend WithEvents lblNomeFile As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents lbl_V As System.Windows.Forms.Label
    Friend WithEvents btn_V As System.Windows.Forms.Button
    Friend WithEvents lblValida As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents lbl_P As System.Windows.Forms.Label
    Friend WithEvents lblPrelievo As System.Windows.Forms.Label
    Friend WithEvents btn_CC As System.Windows.Forms.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents lbl_C As System.Windows.Forms.Label
    Friend WithEvents btn_ctrl1 As System.Windows.Forms.Button
    Friend WithEvents btn_ctrl As System.Windows.Forms.Button
    Friend WithEvents btn_Gest1 As System.Windows.Forms.Button
    Friend WithEvents lblControllo As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents btn_XMl As System.Windows.Forms.Button
    Friend WithEvents lbl_Z As System.Windows.Forms.Label
    Friend WithEvents btn_ZipOK As System.Windows.Forms.Button
    Friend WithEvents lblZippatura As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents lblMSG As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlTrasm As System.Windows.Forms.Panel
    Friend WithEvents lbl_Trasm As System.Windows.Forms.Label
    Friend WithEvents picPrima As System.Windows.Forms.PictureBox
    Friend WithEvents picConEstOK As System.Windows.Forms.PictureBox
    Friend WithEvents picValidTest As System.Windows.Forms.PictureBox
    Friend WithEvents picConEstTest As System.Windows.Forms.PictureBox
    Friend WithEvents picConEstNo As System.Windows.Forms.PictureBox
    Friend WithEvents picCriptTest As System.Windows.Forms.PictureBox
    Friend WithEvents picCriptOK As System.Windows.Forms.PictureBox
    Friend WithEvents picCriptNO As System.Windows.Forms.PictureBox
    Friend WithEvents picCarConNo As System.Windows.Forms.PictureBox
    Friend WithEvents picCarConOK As System.Windows.Forms.PictureBox
    Friend WithEvents picCarConTest As System.Windows.Forms.PictureBox
    Friend WithEvents picValidNo As System.Windows.Forms.PictureBox
    Friend WithEvents picValidOK As System.Windows.Forms.PictureBox
    Friend WithEvents PicNomeFile As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlBTN As System.Windows.Forms.Panel
    Friend WithEvents btnContinua As System.Windows.Forms.Button
    Friend WithEvents btnEsci As System.Windows.Forms.Button
    Friend WithEvents Testata As System.Windows.Forms.PictureBox
    Friend WithEvents lblProva As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnMostraCC As System.Windows.Forms.Button
    Friend WithEvents btnSaveUniEMAs As System.Windows.Forms.Button
    ''' <summary>
    ''' This field is declared as a RichTextBox, not a Label, so it can hold formatted and
    ''' scrollable text even though its name follows the label pattern.
    ''' </summary>
    Friend WithEvents lbl_F2 As System.Windows.Forms.RichTextBox
    Friend WithEvents lblTest As System.Windows.Forms.Label

    ''' <summary>
    ''' This field is public, so code outside the form can set it directly before or after the form
    ''' is shown. It defaults to False.
    ''' </summary>
    Public m_CreateOutputFile As Boolean

    Private m_bCCDaPrelevare As Boolean
    Private m_bPresentiCC As Boolean

    Private m_bDaErroreDisplay As Boolean

    Private f_Valida_KO_VersioneDiProva As Boolean

    Private m_MsgERR As String

    ''' <summary>
    ''' The three phase constants have the distinct values 1, 2 and 3, so code that compares a phase
    ''' number should use these names rather than literal numbers.
    ''' </summary>
    Private Const cstFaseValidazione As Integer = 1
    Private Const cstFaseDistinta As Integer = 2
    Private Const cstFaseControlli As Integer = 3

    ''' <summary>
    ''' This field starts at 0 until the code assigns it.
    ''' </summary>
    Private m_Gravita As Integer

    ''' <summary>
    ''' This field is typed as Object, so using its members needs a cast or late binding.
    ''' </summary>
    Private m_Parent As Object

    'UniEmensIndiv
    Private m_VersCtrl As String
    Private m_VersProt As String
    Private m_VersSoftware As String
    Private m_IsEMens As Boolean

    'Modalita Silente
    Private ModalitaEsecuzione As ModalitaEsecuzioneEnum

    ''' <summary>
    ''' This field is Shared, so every instance of the form reads and writes the same single Index
    ''' reference.
    ''' </summary>
    Private Shared m_IndexForm As Index

    ''' <summary>
    ''' The debugger steps over this method as non-user code.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs even if releasing the
        ' components throws.
        Try
            ' Managed components are released only when disposing is True. A False value means the
            ' call came from finalization, where other managed objects may already be gone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
