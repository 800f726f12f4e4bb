' Validates an XML document, given as a file path or a stream, against the schema loaded in the
' constructor. It raises start, error and end events, and writes an XML report to an optional
' XmlTextWriter supplied by the caller. Validate stores the writer and builds a text reader, then
' Validazione wraps it in a validating reader and walks every node. While walking, Validazione
' captures the text of identifier elements so that ValidationCallBack can tag each error with that
' context. The two share m_success: Validazione resets it, and the callback clears it and opens
' the Errori wrapper on the first event.
Imports System.Xml
Imports System.Xml.Schema

Public Class Validatore
    Implements IDisposable

    Dim txtreader As XmlTextReader
    Dim txtwriter As XmlTextWriter
    ''' <summary>
    ''' Starts True and becomes False at the first validation event. It is the return value, and it
    ''' also tells the end of Validazione whether an Errori element is open and must be closed.
    ''' </summary>
    Dim m_success As Boolean = True
    Dim xsc As New XmlSchemaCollection   'modifica del 08-01-2008
    Public Event TrovatoErrore(ByVal msgerr As String)
    Public Event IniziataValidazione(ByVal filename As String, ByVal datainizio As DateTime)
    Public Event TerminataValidazione(ByVal filename As String, ByVal datafine As Date, ByVal presentierrori As Boolean)

    ''' <summary>
    ''' Context captured from element text during the read loop and copied as attributes onto each
    ''' Errore element; an empty string leaves the attribute out.
    ''' </summary>
    Dim Matricola As String = ""
    Dim AnnoMese As String = ""
    Dim CFAzienda As String = ""
    Dim CFLavoratore As String = ""
    Dim CFCollaboratore As String = ""

    ''' <summary>
    ''' A switch flips on each start and end tag of its element, so it is True only while the reader
    ''' is inside that element and its text node is next.
    ''' </summary>
    Dim swMatricola As Boolean = False
    Dim swAnnoMese As Boolean = False
    Dim swCFAzienda As Boolean = False
    Dim swCFLavoratore As Boolean = False
    Dim swCFCollaboratore As Boolean = False

    Dim swListaCollaboratori As Boolean = False  'modifica del 20-02-2008

    ''' <summary>
    ''' Text of the last nameless node read, appended to error messages; any named node resets it to
    ''' empty.
    ''' </summary>
    Dim ValoreErrato As String = ""
    Dim m_Nomefile As String

    Public Sub New(ByVal XSDName As String) 'modificato data: 20070510
        MyBase.New()
        Try
            ' Passing Nothing as the namespace takes the target namespace from the schema file
            ' itself.
            xsc.Add(Nothing, XSDName)
        Catch
            ' On a load failure the fields are cleared and the original error is raised again with
            ' the same number and description, so construction fails.
            xsc = Nothing
            txtwriter = Nothing
            GC.SuppressFinalize(Me)
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub ' Validatore


    ''' <summary>
    ''' The writer may be Nothing, in which case only events report errors. The file name appears in
    ''' the events and in the NomeFile element.
    ''' </summary>
    Public Function Validate(ByVal filename As String, ByRef writer As XmlTextWriter) As Boolean
        txtwriter = writer
        txtreader = New XmlTextReader(filename)

        m_Nomefile = filename

        Return Validazione()
    End Function


    Public Function Validate(ByVal streamfile As System.IO.Stream, ByRef writer As XmlTextWriter) As Boolean

        Try
            txtwriter = writer
            m_Nomefile = ""


            ' Rewinds so the whole stream is read even if the caller has already moved its
            ' position; the stream must support seeking. The report's file name is empty here.
            streamfile.Seek(0, System.IO.SeekOrigin.Begin)
            txtreader = New XmlTextReader(streamfile)

            Dim ris As Boolean = Validazione()
            ' Flushes the report to its output before returning; the writer stays open.
            If Not IsNothing(txtwriter) Then txtwriter.Flush()
            Return ris
        Catch e As Exception

            ' The prefix builds a call path in the source, e.g. "Validate-->Validazione-->"
            ' followed by the original source.
            Err.Raise(Err.Number, "Validate-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
        End Try

    End Function

    Public Sub ValidationCallBack(ByVal sender As Object, ByVal args As System.Xml.Schema.ValidationEventArgs)

        Dim CurrentPosition As Integer
        Dim CurrentRow As Integer
        Dim CurrentColumn As Integer

        Dim index As Integer
        Dim lastpos As Integer
        Dim riga As Integer
        Dim colonna As Integer
        Dim pos As Integer
        Dim Message As String
        Dim value() As String

        ' m_success still True means this is the first event of the run, so the Errori wrapper is
        ' opened exactly once, before any Errore.
        If m_success AndAlso Not IsNothing(txtwriter) Then
            With txtwriter
                .WriteStartElement("Errori")
            End With
        End If
        m_success = False

        Message = args.Message
        ' The position comes from the last parenthesised group, read as "row, column": a message
        ' ending "(12, 5)." gives row 12, column 5. A missing or unconvertible part gives 0.
        index = Message.LastIndexOf("(")
        lastpos = Message.LastIndexOf(")")

        If index >= 0 AndAlso lastpos > index Then
            value = Message.Substring(index + 1, lastpos - index - 1).Split(","c)
        Else
            value = New String() {}
        End If
        Try
            CurrentPosition = value(0)
        Catch
            CurrentPosition = 0
        End Try

        Try
            CurrentColumn = value(1)
        Catch
            CurrentColumn = 0
        End Try

        ' Keeps only the text up to the period before "Error". For "Invalid value. Error at (3,
        ' 4)." it keeps "Invalid value.". If neither pattern is found, pos is the last index and
        ' the whole message is kept.
        pos = Message.IndexOf(". Error")
        If pos = -1 Then
            pos = Message.IndexOf(".  Error")
        End If
        If pos = -1 Then
            pos = Message.Length - 1
        End If

        message = message.Substring(0, pos + 1)


        'modifica del 18-12-2008
        ValoreErrato = ValoreErrato.Replace(vbCrLf, "").Trim
        If ValoreErrato <> "" Then
            message = message & " Valore errato: " & ValoreErrato
        End If

        RaiseEvent TrovatoErrore(Message)
        If Not IsNothing(txtwriter) Then
            With txtwriter
                .WriteStartElement("Errore")
                If (AnnoMese <> "") Then .WriteAttributeString("AnnoMeseDenuncia", AnnoMese)
                If (CFAzienda <> "") Then .WriteAttributeString("CFAzienda", CFAzienda)
                If (Matricola <> "") Then .WriteAttributeString("Matricola", Matricola)
                If (CFLavoratore <> "") Then .WriteAttributeString("CFLavoratore", CFLavoratore)
                If (CFCollaboratore <> "") Then .WriteAttributeString("CFCollaboratore", CFCollaboratore)

                ' The riga and pos attributes are always written, as 0 when they could not be
                ' parsed.
                .WriteAttributeString("riga", CurrentPosition.ToString)
                .WriteAttributeString("pos", CurrentColumn.ToString)
                .WriteString(Message)
                .WriteEndElement()
            End With
        End If

    End Sub


    Private Function Validazione() As Boolean
        Dim reader As XmlValidatingReader
        Try
            ' Both resolvers are cleared so that no external DTDs or entities are fetched while
            ' reading.
            txtreader.XmlResolver = Nothing
            reader = New XmlValidatingReader(txtreader)
            reader.XmlResolver = Nothing

            'modifica del 08-01-2008------------------------
            reader.Schemas.Add(xsc)
            '-----------------------------------------------

            reader.ValidationType = ValidationType.Schema

            Dim now As Date = Date.Now
            RaiseEvent IniziataValidazione(m_Nomefile, now)
            If Not IsNothing(txtwriter) Then
                With txtwriter
                    .WriteStartDocument()
                    .WriteStartElement("Elaborazione")
                    .WriteElementString("NomeFile", m_Nomefile)
                    .WriteElementString("Inizio", Format(now, "yyyy-MM-ddTHH:mm:ss"))
                End With
            End If
            ' Only the success flag is reset per run; the context fields are cleared by the
            ' container elements below.
            m_success = True
            AddHandler reader.ValidationEventHandler, AddressOf ValidationCallBack

            With reader
                While .Read

                    ' Text and whitespace nodes have an empty Name, so the value kept is the
                    ' content just read.
                    If .Name = "" Then
                        ValoreErrato = .Value
                    Else
                        ValoreErrato = ""
                    End If

                    Select Case .Name

                        ' Entering or leaving a container clears the context at its level and
                        ' below. Azienda clears everything, and the narrower containers clear only
                        ' the fields beneath them.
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
                        Case "PosContributiva" 'modifica del 20070510
                            Matricola = ""
                            CFLavoratore = ""
                            CFCollaboratore = ""
                        ' DM10 nodes change no context.
                        Case "DM10"
                            Continue While
                        Case "DenunciaIndividuale"
                            CFLavoratore = ""
                        Case "ListaCollaboratori" 'modifica del 20-02-2008
                            Matricola = ""
                            CFLavoratore = ""
                            CFCollaboratore = ""
                        Case "Collaboratore" 'modifica del 20-02-2008
                            CFCollaboratore = ""
                        Case "CFAzienda"
                            ' An empty element such as <CFAzienda/> has no end tag, so toggling on
                            ' it would leave the switch stuck on.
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

                            Dim flag As Boolean = True

                            ' Select Case True picks the first switch that is on, in the listed
                            ' order, so AnnoMese wins if several are on.
                            Select Case flag
                                Case swAnnoMese
                                    AnnoMese = .Value
                                Case swCFAzienda
                                    CFAzienda = .Value
                                Case swMatricola
                                    Matricola = .Value
                                Case swCFLavoratore
                                    CFLavoratore = .Value
                                Case swCFCollaboratore
                                    CFCollaboratore = .Value
                            End Select

                    End Select
                End While
            End With

            now = Date.Now
            RaiseEvent TerminataValidazione(m_Nomefile, now, Not m_success)

            If Not IsNothing(txtwriter) Then
                With txtwriter
                    ' Closes the Errori element that ValidationCallBack opened.
                    If m_success = False Then
                        .WriteEndElement()
                    End If
                    .WriteElementString("Fine", Format(now, "yyyy-MM-ddTHH:mm:ss"))
                    .WriteEndElement()
                    .WriteEndDocument()
                End With
            End If

        Catch e As Exception
            ' Adds this method's name to the source before raising the error again, as Validate
            ' does.
            Err.Raise(Err.Number, "Validazione-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
            ' The reader is closed even when validation throws.
            If Not IsNothing(reader) Then
                reader.Close()
                reader = Nothing
            End If
        End Try



        ' The callback ignores severity, so a warning also makes the result False.
        Return m_success

    End Function

    ''' <summary>
    ''' Closes the writer even though the caller supplied it, so the caller must not use the writer
    ''' after Dispose.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        xsc = Nothing
        If txtwriter IsNot Nothing Then
            txtwriter.Close()
        End If  'Here we need to dispose of the resources that we have created (textwriter,textreader and schemacollection)
        If txtreader IsNot Nothing Then
            txtreader.Close()
        End If
        GC.SuppressFinalize(Me)
    End Sub

End Class
