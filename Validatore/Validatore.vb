Imports System
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO


''' <summary>
''' Pairs a name with a value of any type.
''' </summary>
Public Structure XSLTArgument
    Public Name As String
    Public Value As Object
End Structure


Namespace New2005
''' <summary>
''' Validates XML read from a file or a stream against the schema added in the constructor. Schema
''' errors reach ValidationCallBack, which raises TrovatoErrore and, when a writer was given, logs
''' each one inside an Elaborazione document. Validazione tracks the period, employer, registration
''' number, worker and collaborator values so that every logged error carries them.
''' </summary>
Public Class Validatore
    Implements IDisposable
    Private txtreader As TextReader
    Private txtwriter As XmlTextWriter
    Private m_success As Boolean = True
    Private xsc As XmlSchemaSet = New XmlSchemaSet
    ''' <summary>
    ''' These settings hold the schema, the validation type and the handler. Every reader made by
    ''' Validazione is built from them, so the handler is attached once per instance rather than
    ''' once per run.
    ''' </summary>
    Private m_Settings As New XmlReaderSettings()
    Public Event TrovatoErrore(ByVal msgerr As String)
    Public Event IniziataValidazione(ByVal filename As String, ByVal datainizio As Date)
    Public Event TerminataValidazione(ByVal filename As String, ByVal datafine As Date, ByVal presentierrori As Boolean)

    '====================================================================================
    'PROCEDURE E FUNZIONI PRIVATE

    '====================================================================================

    '====================================================================================
    'PROCEDURE E FUNZIONI PUBBLICHE

    '====================================================================================

    Public Sub New(ByVal XSDName As String, Optional ByVal targetNameSpace As String = "")
        Try
            m_Settings.Schemas.Add(targetNameSpace, XSDName)
            m_Settings.ValidationType = ValidationType.Schema
            ' With a handler attached, schema errors reach ValidationCallBack instead of being
            ' thrown as exceptions, so reading goes on after each error and all errors in the
            ' document are reported.
            AddHandler m_Settings.ValidationEventHandler, AddressOf ValidationCallBack
        Catch
            Me.xsc = Nothing
            Me.txtwriter = Nothing
            GC.SuppressFinalize(Me)
            ' A schema that fails to load is raised again with its own number and description, so
            ' the caller gets no instance.
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try
    End Sub

    Public Function Validate(ByVal filename As String, ByRef writer As XmlTextWriter) As Boolean
        txtwriter = writer
        txtreader = New StreamReader(filename)
        m_Nomefile = filename
        Try
            Return Validazione()
        Finally
            ' The file is closed even when Validazione raises. Dispose may call Close on this same
            ' reader again later.
            txtreader.Close()
        End Try
    End Function
    Public Function Validate(ByVal streamfile As Stream, ByRef writer As XmlTextWriter) As Boolean

        Try
            txtwriter = writer
            ' The stream must be seekable. Rewinding lets the caller pass a stream that was just
            ' written or already read.
            streamfile.Seek(0, SeekOrigin.Begin)
            txtreader = New IO.StreamReader(streamfile)
            m_Nomefile = ""
            ' The StreamReader is not closed here, so the stream stays open until Dispose closes
            ' txtreader, and with it the stream.
            Validate = Validazione()
            If txtwriter IsNot Nothing Then
                txtwriter.Flush()
            End If
        Catch ex As Exception
            Err.Raise(Err.Number, "Validate-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' The first error of a run opens the Errori element, because m_success is still True at that
    ''' point. Later errors add Errore children to it. Line and position are taken from the
    ''' exception rather than parsed from the text.
    ''' </summary>
    Public Sub ValidationCallBack(ByVal sender As Object, ByVal args As ValidationEventArgs)
        Dim numRiga, numpos As Integer
        Dim posis As Integer
        If m_success AndAlso Not IsNothing(Me.txtwriter) Then
            With txtwriter
                .WriteStartElement("Errori")
            End With
        End If

        m_success = False

        numRiga = 0
        numpos = 0
        With args
            Dim msgerr As String = .Message
            With .Exception
                numRiga = .LineNumber
                numpos = .LinePosition
            End With
            ' The message is cut at the period before ". Error" or ".  Error". For example, "Bad
            ' value. Error at x" becomes "Bad value.". If neither pattern is found, posis is set
            ' to the last index, so the whole message is kept.
            posis = msgerr.IndexOf(". Error")
            If posis = -1 Then
                posis = msgerr.IndexOf(".  Error")
            End If
            If posis = -1 Then
                posis = msgerr.Length - 1
            End If
            msgerr = msgerr.Substring(0, posis + 1)
            ' ValoreErrato holds the text of the last nameless node read, with line breaks
            ' removed, so the log shows the value the error refers to.
            ValoreErrato = ValoreErrato.Replace(Chr(13) & Chr(10), "").Trim
            If ValoreErrato <> "" Then
                msgerr = (msgerr & " Valore errato: " & ValoreErrato)
            End If
            RaiseEvent TrovatoErrore(msgerr)
            If Not IsNothing(Me.txtwriter) Then
                With txtwriter
                    ' Context attributes are written only when they are set. An error found before
                    ' any AnnoMeseDenuncia text is logged with only riga and pos.
                    .WriteStartElement("Errore")
                    If AnnoMese <> "" Then
                        .WriteAttributeString("AnnoMeseDenuncia", AnnoMese)
                    End If
                    If CFAzienda <> "" Then
                        .WriteAttributeString("CFAzienda", CFAzienda)
                    End If
                    If Matricola <> "" Then
                        .WriteAttributeString("Matricola", Matricola)
                    End If
                    If CFLavoratore <> "" Then
                        .WriteAttributeString("CFLavoratore", CFLavoratore)
                    End If
                    If CFCollaboratore <> "" Then
                        .WriteAttributeString("CFCollaboratore", CFCollaboratore)
                    End If
                    .WriteAttributeString("riga", numRiga.ToString)
                    .WriteAttributeString("pos", numpos.ToString)
                    .WriteString(msgerr)
                    .WriteEndElement()
                End With
            End If
        End With
    End Sub

    Private Matricola As String = ""
    Private AnnoMese As String = ""
    Private CFAzienda As String = ""
    Private CFLavoratore As String = ""
    Private CFCollaboratore As String = ""
    Private swMatricola As Boolean = False
    Private swAnnoMese As Boolean = False
    Private swCFAzienda As Boolean = False
    Private swCFLavoratore As Boolean = False
    Private swCFCollaboratore As Boolean = False
    Private swListaCollaboratori As Boolean = False
    Private ValoreErrato As String = ""
    Private m_Nomefile As String
    ''' <summary>
    ''' Each Read can fire ValidationCallBack for the node just read. Because of this, the context
    ''' fields updated in this loop describe the position of the error at the moment it is logged.
    ''' </summary>
    Private Function Validazione() As Boolean
        Dim numRiga As Integer
        Dim vreader As XmlReader
        Dim BuildDate As Date
        Dim Matr As String = ""
        Dim msgerrore As String
        Try
            vreader = XmlReader.Create(txtreader, m_Settings)
            'Start Validating
            BuildDate = DateTime.Now()
            RaiseEvent IniziataValidazione(m_Nomefile, BuildDate)
            If Not IsNothing(Me.txtwriter) Then
                With txtwriter
                    .WriteStartDocument()
                    .WriteStartElement("Elaborazione")
                    .WriteElementString("NomeFile", m_Nomefile)
                    .WriteElementString("Inizio", Format(BuildDate, "yyyy-MM-ddTHH:mm:ss"))
                End With
            End If
            ' The flag is reset after the header is written. The context values and switches are
            ' not reset here, so they carry over from an earlier run on the same instance.
            m_success = True
            With vreader
                While .Read()
                    numRiga += 1
                    If .Name = "" Then
                        ValoreErrato = .Value
                    Else
                        ValoreErrato = ""
                    End If
                    msgerrore = .Name
                    ' Name is the same on start and end tags, so each container clears its
                    ' lower-level values on both. For example, a new DenunciaIndividuale clears
                    ' CFLavoratore, so an error before its CFLavoratore text does not show the
                    ' previous worker's code.
                    Select Case .Name

                        Case "Azienda"
                            AnnoMese = ""
                            CFAzienda = ""
                            Matricola = ""
                            CFLavoratore = ""
                            CFCollaboratore = ""

                        Case "ListaDenunceIndividuali"
                            Matricola = ""
                            CFLavoratore = ""
                            CFCollaboratore = ""

                        Case "PosContributiva"
                            Matricola = ""
                            CFLavoratore = ""
                            CFCollaboratore = ""

                        ' Only Matricola is cleared for DM10.
                        Case "DM10"
                            Matricola = ""

                        Case "DenunciaIndividuale"
                            CFLavoratore = ""

                        Case "ListaCollaboratori"
                            Matricola = ""
                            CFLavoratore = ""
                            CFCollaboratore = ""

                        Case "Collaboratore"
                            CFCollaboratore = ""

                        Case "CFAzienda"
                            ' The start tag turns the switch on and the end tag turns it off. An
                            ' empty element such as <CFAzienda/> has no end tag, so it is skipped
                            ' to keep the switch balanced.
                            If Not .IsEmptyElement Then swCFAzienda = Not swCFAzienda
                        Case "AnnoMeseDenuncia"
                            If Not .IsEmptyElement Then swAnnoMese = Not swAnnoMese

                        Case "Matricola"
                            If Not .IsEmptyElement Then swMatricola = Not swMatricola
                        Case "CFLavoratore"
                            If Not .IsEmptyElement Then swCFLavoratore = Not swCFLavoratore
                        Case "CFCollaboratore"
                            If Not .IsEmptyElement Then swCFCollaboratore = Not swCFCollaboratore


                        Case ""
                            ' The first switch that is True takes the node's value, in the order
                            ' listed. A text node inside one of the tracked elements therefore
                            ' fills only that element's value.
                            Select Case True
                                Case swAnnoMese
                                    AnnoMese = .Value
                                Case swCFAzienda
                                    CFAzienda = .Value
                                Case swMatricola
                                    Matricola = .Value
                                    Matr = .Value
                                Case swCFLavoratore
                                    CFLavoratore = .Value
                                Case swCFCollaboratore
                                    CFCollaboratore = .Value
                            End Select
                    End Select
                End While
            End With
            'Stop Validating:
            BuildDate = DateTime.Now()
            ' presentierrori is True when at least one error was reported.
            RaiseEvent TerminataValidazione(m_Nomefile, BuildDate, Not m_success)
            If Not IsNothing(Me.txtwriter) Then
                With txtwriter
                    ' The Errori element opened by the first error is closed here, so Fine sits
                    ' directly under Elaborazione before Elaborazione itself is closed.
                    If Not m_success Then
                        .WriteEndElement()
                    End If
                    .WriteElementString("Fine", Format(BuildDate, "yyyy-MM-ddTHH:mm:ss"))
                    .WriteEndElement()
                    .WriteEndDocument()
                End With
            End If

        Catch ex As Exception
            msgerrore = numRiga.ToString
            msgerrore = Matr

            ' The source gets a prefix. Through Validate(stream) it reads
            ' "Validate-->Validazione-->" followed by the original source.
            Err.Raise(Err.Number, "Validazione-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        Finally
            If vreader IsNot Nothing Then
                ' By default XmlReaderSettings does not close its input, so txtreader stays open
                ' after this call.
                vreader.Close()
            End If
        End Try
        Return m_success
    End Function

    ''' <summary>
    ''' Also closes the writer that the caller passed to Validate, and the reader left from the last
    ''' run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.xsc = Nothing
        If Me.txtwriter IsNot Nothing Then
            Me.txtwriter.Close()
        End If
        If Me.txtreader IsNot Nothing Then
            Me.txtreader.Close()
        End If
        GC.SuppressFinalize(Me)
    End Sub
End Class
End Namespace
