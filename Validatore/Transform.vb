' Applies an XSLT stylesheet, whose path is fixed when the instance is built, to an XML file or
' stream and writes the result to a writer the caller supplies. Each TransformXML overload builds
' its own XslTransform, argument list and extension object, passes the current time, the
' configured version and, when all three are given, the identity values as parameters, then loads
' the stylesheet and the input, transforms and flushes. The events bracket each run: the start
' event fires before any parameter is built, and the end event fires only after a successful
' flush. The instance keeps only the stylesheet path and the version between calls, so one
' instance can run many transformations. The overloads differ only in the input (path or Stream)
' and the writer type.
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath
Imports System.IO
Imports FENVIRIO
Imports System.Configuration


Public Class Transform
    Implements IDisposable

    Public Event TrovatoErrore(ByVal msgerr As String)
    Public Event IniziataTrasformazione(ByVal filename As String, ByVal datainizio As DateTime) 'utilizzato per segnalare l'inizio di un applicazione dei componenti di trasformazione
    Public Event TerminataTrasformazione(ByVal filename As String, ByVal datafine As DateTime, ByVal presentierrori As Boolean) 'utilizzato per segnalare il termine di un applicazione dei componenti di trasformazione
    ''' <summary>
    ''' Holds only the path. The stylesheet is loaded again on every TransformXML call, so a change
    ''' to the file on disk reaches the next call, and a bad path fails only when a transformation
    ''' is attempted.
    ''' </summary>
    Private xslFileName As String
    ''' <summary>
    ''' Read from appSettings once, when the instance is created, so a later change to the
    ''' configuration file does not reach an instance that already exists. A missing key gives ""
    ''' (AddParam refuses Nothing).
    ''' </summary>
    Dim m_versione As String = ConfigurationSettings.AppSettings.Get("versione") & ""

    ' classe che effettua la trasformazione
    ' perchè specifichiamo l'XMlurlResolver nella trasformazion?
    ' La classe XmlUrlResolver risolve le url associando ad esse le risorse 
    ' (media files, import or include resources or data files passed to the style sheet)
    '
    ' Nell'esempio è specificato parametro {dbpath} nell'import per gli stili di codifica
    ' Questo viene risolto dall'XslTransform in quanto stiamo utilizzando un XmlResolver
    ' (il file Base.xml e gli altri file XML dovranno essere messi in una cartella il cui path
    ' è conosciuto a run-time).
    ' modifica dell'09/03/2004
    ' aggiunta versione corrente da file di configurazione
    Private Sub New()

    End Sub
    ''' <summary>
    ''' The parameterless constructor is private, so every instance has a stylesheet path. The path
    ''' is stored as given and is not checked here.
    ''' </summary>
    Public Sub New(ByVal XSLName As String)
        MyBase.New()
        xslFileName = XSLName
    End Sub
    '-------------------------------------------------------------------------------------
    Public Function TransformXML(ByVal xmlFileName As String, ByRef writer As XmlTextWriter, Optional ByVal CF As String = "", Optional ByVal Pin As String = "", Optional ByVal classeUt As Short = -1) As Boolean
        ' The first overload writes through an XmlTextWriter and reads the input from a path. A
        ' failure leaves the method as a re-raised error before Return, so a value that does come
        ' back is True. The caller keeps ownership of the writer, which is flushed but not closed.
        Dim xslTran As New XslTransform()
        Dim DtInzio As DateTime
        Dim xsltArg As New XsltArgumentList()
        Dim Argomento As XSLTArgument
        Dim xsltdoc As XPathDocument
        Dim resolver As XmlUrlResolver
        Dim componentitrasf As New FENVIRIO.FenviRio
        Dim result As Boolean = False

        ' Stylesheet functions bound to this namespace URI are called on this object. It is
        ' created fresh for each call and disposed in the Finally, so the stylesheet can use it
        ' only during this one transformation.
        xsltArg.AddExtensionObject("urn:INPSExtObjects", componentitrasf)

        DtInzio = DateTime.Now 'indichiamo la data di inzio della trasformazione
        ' Raised before the Try, so handlers see the start even when the stylesheet or the input
        ' later fails to load. In that case no matching end event follows.
        RaiseEvent IniziataTrasformazione(xmlFileName.ToString, DtInzio) 'notifichiamo che inizia la trasformazione

        Try
            '------------------------------------------------------------
            ' Valorizzazione della data odierna come parametro
            '------------------------------------------------------------
            Argomento.Name = "oggi"
            ' In a custom .NET format, "T" is not a specifier and is copied literally. HH is the
            ' 24-hour clock, so at 15:04:09 the time part reads T15:04:09, with no fraction and no
            ' time zone.
            Argomento.Value = Format$(Date.Now, "yyyy-MM-ddTHH:mm:ss")
            ' The empty namespace URI matches a top-level xsl:param with an unprefixed name. Each
            ' call builds a new argument list, so the same name is never added twice.
            xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
            '-----------------------------------------------------------
            ' Passaggio di informazioni di versione al foglio
            '-----------------------------------------------------------
            Argomento.Name = "vers"
            Argomento.Value = m_versione
            xsltArg.AddParam(Argomento.Name, "", Argomento.Value)

            ' All three values must be present, or none of the three parameters is passed and the
            ' stylesheet falls back on its own defaults. Trim of Nothing gives "", so a missing CF
            ' counts as empty, and -1 is the default for classeUt. For example, CF "  ", Pin "x"
            ' and classeUt 0 pass nothing. Because And does not short-circuit, every condition is
            ' evaluated.
            If Trim(CF) <> "" And Trim(Pin) <> "" And classeUt > -1 Then
                Argomento.Name = "codfisc"
                Argomento.Value = CF
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
                Argomento.Name = "pin"
                Argomento.Value = Pin
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
                Argomento.Name = "classeut"
                Argomento.Value = classeUt
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
            End If

            '------------------------------------------------------------
            ' Effettuazione della trasformazione
            '------------------------------------------------------------
            xslTran.Load(xslFileName, New XmlUrlResolver())
            ' The stylesheet is loaded first, so an invalid stylesheet fails before the input file
            ' is opened. Its imports still resolve through XmlUrlResolver, while CaricaDocumento
            ' turns resolution off for the input document.
            xsltdoc = CaricaDocumento(New XmlTextReader(xmlFileName))
            ' This resolver serves URIs that the stylesheet requests while it runs, such as
            ' document() calls. It is separate from the one used to load the stylesheet.
            resolver = New XmlUrlResolver()
            Call xslTran.Transform(xsltdoc, xsltArg, writer, resolver)
            ' Pushes any buffered output to the writer's target before success is reported. The
            ' writer is not closed, so the caller can keep writing or close it.
            writer.Flush()
            ' Set only after transform and flush both succeed. The next line therefore reports
            ' presentierrori as False on every path that reaches it.
            result = True
            DtInzio = DateTime.Now
            ' The variable now holds the end time, not the start time.
            RaiseEvent TerminataTrasformazione(xmlFileName.ToString, DtInzio, Not (result))

        Catch
            ' Takes the pending error and raises it again with the same number, source,
            ' description and help data, so the caller sees the original failure. The Finally
            ' still runs first. Result stays False, but Return is never reached on this path.
            Dim e As ErrObject
            e = Err()
            e.Raise(e.Number, e.Source, e.Description, e.HelpFile, e.HelpContext)
        Finally
            ' Runs on success and on failure, so each call releases the extension object it
            ' created.
            componentitrasf.Dispose()
        End Try
        Return result
    End Function
    ''' <summary>
    ''' The same steps as the XmlTextWriter overload, with the result written through a
    ''' StreamWriter. Flush moves the text into its stream, which the caller still owns.
    ''' </summary>
    Public Function TransformXML(ByVal xmlFileName As String, ByRef writer As StreamWriter, Optional ByVal CF As String = "", Optional ByVal Pin As String = "", Optional ByVal classeUt As Short = -1) As Boolean
        Dim xslTran As New XslTransform()
        Dim DtInzio As DateTime
        Dim xsltArg As New XsltArgumentList()
        Dim Argomento As XSLTArgument
        Dim xsltdoc As XPathDocument
        Dim resolver As XmlUrlResolver
        Dim componentitrasf As New FENVIRIO.FenviRio
        Dim result As Boolean = False


        xsltArg.AddExtensionObject("urn:INPSExtObjects", componentitrasf)

        DtInzio = DateTime.Now 'indichiamo la data di inzio della trasformazione
        RaiseEvent IniziataTrasformazione(xmlFileName.ToString, DtInzio) 'notifichiamo che inizia la trasformazione

        Try
            '------------------------------------------------------------
            ' Valorizzazione della data odierna come parametro
            '------------------------------------------------------------
            Argomento.Name = "oggi"
            Argomento.Value = Format$(Date.Now, "yyyy-MM-ddTHH:mm:ss")
            xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
            '-----------------------------------------------------------
            ' Passaggio di informazioni di versione al foglio
            '-----------------------------------------------------------
            Argomento.Name = "vers"
            Argomento.Value = m_versione
            xsltArg.AddParam(Argomento.Name, "", Argomento.Value)

            If Trim(CF) <> "" And Trim(Pin) <> "" And classeUt > -1 Then
                Argomento.Name = "codfisc"
                Argomento.Value = CF
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
                Argomento.Name = "pin"
                Argomento.Value = Pin
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
                Argomento.Name = "classeut"
                Argomento.Value = classeUt
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
            End If

            '------------------------------------------------------------
            ' Effettuazione della trasformazione
            '------------------------------------------------------------
            xslTran.Load(xslFileName, New XmlUrlResolver())
            xsltdoc = CaricaDocumento(New XmlTextReader(xmlFileName))
            resolver = New XmlUrlResolver()
            Call xslTran.Transform(xsltdoc, xsltArg, writer, resolver)
            writer.Flush()
            result = True
            DtInzio = DateTime.Now
            RaiseEvent TerminataTrasformazione(xmlFileName.ToString, DtInzio, Not (result))

        Catch
            Dim e As ErrObject
            e = Err()
            e.Raise(e.Number, e.Source, e.Description, e.HelpFile, e.HelpContext)
        Finally
            componentitrasf.Dispose()
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Reads from a caller's Stream instead of a path. Both events get an empty filename, so
    ''' handlers cannot tell one stream run from another by name. CaricaDocumento closes the
    ''' XmlTextReader, and a reader built on a stream closes that stream too, so the stream cannot
    ''' be reused after this call.
    ''' </summary>
    Public Function TransformXML(ByVal streamfile As Stream, ByRef writer As XmlTextWriter, Optional ByVal CF As String = "", Optional ByVal Pin As String = "", Optional ByVal classeUt As Short = -1) As Boolean
        Dim xslTran As New XslTransform()
        Dim DtInzio As DateTime
        Dim xsltArg As New XsltArgumentList()
        Dim Argomento As XSLTArgument
        Dim xsltdoc As XPathDocument
        Dim resolver As XmlUrlResolver
        Dim componentitrasf As New FENVIRIO.FenviRio
        Dim result As Boolean = False

        xsltArg.AddExtensionObject("urn:INPSExtObjects", componentitrasf)
        DtInzio = DateTime.Now 'indichiamo la data di inzio della trasformazione
        ' The empty string stands where the other overloads pass the path, since a Stream has
        ' none.
        RaiseEvent IniziataTrasformazione("", DtInzio) 'notifichiamo che inizia la trasformazione

        Try
            '------------------------------------------------------------
            ' Valorizzazione della data odierna come parametro
            '------------------------------------------------------------
            Argomento.Name = "oggi"
            Argomento.Value = Format$(Date.Now, "yyyy-MM-ddTHH:mm:ss")
            xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
            '-----------------------------------------------------------
            ' Passaggio di informazioni di versione al foglio
            '-----------------------------------------------------------
            Argomento.Name = "vers"
            Argomento.Value = m_versione
            xsltArg.AddParam(Argomento.Name, "", Argomento.Value)

            If Trim(CF) <> "" And Trim(Pin) <> "" And classeUt > -1 Then
                Argomento.Name = "codfisc"
                Argomento.Value = CF
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
                Argomento.Name = "pin"
                Argomento.Value = Pin
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
                Argomento.Name = "classeut"
                Argomento.Value = classeUt
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
            End If

            '------------------------------------------------------------
            ' Effettuazione della trasformazione
            '------------------------------------------------------------
            xslTran.Load(xslFileName, New XmlUrlResolver())
            ' The stream is read from its current position. After this line it has been closed
            ' along with the reader, even if parsing failed.
            xsltdoc = CaricaDocumento(New XmlTextReader(streamfile))
            resolver = New XmlUrlResolver()
            Call xslTran.Transform(xsltdoc, xsltArg, writer, resolver)
            writer.Flush()
            result = True
            DtInzio = DateTime.Now
            RaiseEvent TerminataTrasformazione("", DtInzio, Not (result))
        Catch
            Dim e As ErrObject
            e = Err()
            e.Raise(e.Number, e.Source, e.Description, e.HelpFile, e.HelpContext)
        Finally
            componentitrasf.Dispose()
        End Try
        Return result
    End Function
    ''' <summary>
    ''' The path-input overload for any TextWriter, for example a StringWriter when the output is
    ''' wanted in memory. Event arguments and error handling are the same as in the XmlTextWriter
    ''' form.
    ''' </summary>
    Public Function TransformXML(ByVal xmlFileName As String, ByRef writer As TextWriter, Optional ByVal CF As String = "", Optional ByVal Pin As String = "", Optional ByVal classeUt As Short = -1) As Boolean
        Dim xslTran As New XslTransform()
        Dim DtInzio As DateTime
        Dim xsltArg As New XsltArgumentList()
        Dim Argomento As XSLTArgument
        Dim xsltdoc As XPathDocument
        Dim resolver As XmlUrlResolver
        Dim componentitrasf As New FENVIRIO.FenviRio
        Dim result As Boolean = False

        xsltArg.AddExtensionObject("urn:INPSExtObjects", componentitrasf)
        DtInzio = DateTime.Now 'indichiamo la data di inzio della trasformazione
        RaiseEvent IniziataTrasformazione(xmlFileName.ToString, DtInzio) 'notifichiamo che inizia la trasformazione

        Try
            '------------------------------------------------------------
            ' Valorizzazione della data odierna come parametro
            '------------------------------------------------------------
            Argomento.Name = "oggi"
            Argomento.Value = Format$(Date.Now, "yyyy-MM-ddTHH:mm:ss")
            xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
            '-----------------------------------------------------------
            ' Passaggio di informazioni di versione al foglio
            '-----------------------------------------------------------
            Argomento.Name = "vers"
            Argomento.Value = m_versione
            xsltArg.AddParam(Argomento.Name, "", Argomento.Value)

            If Trim(CF) <> "" And Trim(Pin) <> "" And classeUt > -1 Then
                Argomento.Name = "codfisc"
                Argomento.Value = CF
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
                Argomento.Name = "pin"
                Argomento.Value = Pin
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
                Argomento.Name = "classeut"
                Argomento.Value = classeUt
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
            End If

            '------------------------------------------------------------
            ' Effettuazione della trasformazione
            '------------------------------------------------------------
            xslTran.Load(xslFileName, New XmlUrlResolver())
            xsltdoc = CaricaDocumento(New XmlTextReader(xmlFileName))
            resolver = New XmlUrlResolver()
            Call xslTran.Transform(xsltdoc, xsltArg, writer, resolver)
            writer.Flush()
            result = True
            DtInzio = DateTime.Now
            RaiseEvent TerminataTrasformazione(xmlFileName.ToString, DtInzio, Not (result))

        Catch
            Dim e As ErrObject
            e = Err()
            e.Raise(e.Number, e.Source, e.Description, e.HelpFile, e.HelpContext)
        Finally
            componentitrasf.Dispose()
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Combines Stream input with TextWriter output. As in the other Stream overload, the events
    ''' carry an empty filename and the input stream is closed by the time the method returns.
    ''' </summary>
    Public Function TransformXML(ByVal streamfile As Stream, ByRef writer As TextWriter, Optional ByVal CF As String = "", Optional ByVal Pin As String = "", Optional ByVal classeUt As Short = -1) As Boolean
        Dim xslTran As New XslTransform()
        Dim DtInzio As DateTime
        Dim xsltArg As New XsltArgumentList()
        Dim Argomento As XSLTArgument
        Dim xsltdoc As XPathDocument
        Dim resolver As XmlUrlResolver
        Dim componentitrasf As New FENVIRIO.FenviRio
        Dim result As Boolean = False

        xsltArg.AddExtensionObject("urn:INPSExtObjects", componentitrasf)
        DtInzio = DateTime.Now 'indichiamo la data di inzio della trasformazione
        RaiseEvent IniziataTrasformazione("", DtInzio) 'notifichiamo che inizia la trasformazione

        Try
            '------------------------------------------------------------
            ' Valorizzazione della data odierna come parametro
            '------------------------------------------------------------
            Argomento.Name = "oggi"
            Argomento.Value = Format$(Date.Now, "yyyy-MM-ddTHH:mm:ss")
            xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
            '-----------------------------------------------------------
            ' Passaggio di informazioni di versione al foglio
            '-----------------------------------------------------------
            Argomento.Name = "vers"
            Argomento.Value = m_versione
            xsltArg.AddParam(Argomento.Name, "", Argomento.Value)

            If Trim(CF) <> "" And Trim(Pin) <> "" And classeUt > -1 Then
                Argomento.Name = "codfisc"
                Argomento.Value = CF
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
                Argomento.Name = "pin"
                Argomento.Value = Pin
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
                Argomento.Name = "classeut"
                Argomento.Value = classeUt
                xsltArg.AddParam(Argomento.Name, "", Argomento.Value)
            End If

            '------------------------------------------------------------
            ' Effettuazione della trasformazione
            '------------------------------------------------------------
            xslTran.Load(xslFileName, New XmlUrlResolver())
            xsltdoc = CaricaDocumento(New XmlTextReader(streamfile))
            resolver = New XmlUrlResolver()
            Call xslTran.Transform(xsltdoc, xsltArg, writer, resolver)
            writer.Flush()
            result = True
            DtInzio = DateTime.Now
            RaiseEvent TerminataTrasformazione("", DtInzio, Not (result))


        Catch
            Dim e As ErrObject
            e = Err()
            e.Raise(e.Number, e.Source, e.Description, e.HelpFile, e.HelpContext)
        Finally
            componentitrasf.Dispose()
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Reads the whole input into a read-only XPathDocument that the transform can navigate freely.
    ''' It uses no instance state, so it is Shared.
    ''' </summary>
    Private Shared Function CaricaDocumento(ByVal reader As XmlTextReader) As XPathDocument
        ' With no resolver, external DTDs and entities referenced by the input are not fetched, so
        ' only what is inside the document itself is loaded.
        reader.XmlResolver = Nothing
        ' Expands entity references into their text, so the transform sees plain character data
        ' rather than entity nodes.
        reader.EntityHandling = EntityHandling.ExpandEntities
        Try
            Return New XPathDocument(reader)
        Finally
            ' Closing in Finally releases the file handle or stream even when the XML is malformed
            ' and the constructor throws.
            reader.Close()
        End Try
    End Function
    ''' <summary>
    ''' The class holds no resources between calls, because each TransformXML disposes what it
    ''' creates. Dispose therefore only suppresses finalization, and the instance can still be used
    ''' after it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
