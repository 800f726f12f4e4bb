' Fills in missing contribution characteristics (CSC) for workers in a validated declaration XML.
' CarContrOK drives the whole flow. First CaricaFileCarContr selects every worker whose
' ListaDenunceIndividuali lacks CaratteristicheContributive/CSC, builds a Matricola/period request
' table, and calls the WCF service through CallCCService, trying the DB2 source first and then
' SQL. The answer is written as a PosContributiva table to CarContr.xml under the application
' folder. InserisciCarContr_Uni then runs an XSLT over the validated file; if that fails, the
' output is rescanned and the workers still lacking CSC are saved as an error dataset. The
' _ccErrMsg list is shared across these calls, and any messages left after the service calls end
' the run with a CCLog file and an exception.
Imports System.IO.Path
Imports System.Configuration.ConfigurationManager
Imports System.Reflection
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.ServiceModel.Channels
Imports System.Configuration
Imports UniEMensIndiv.WS_CC
Imports System.Xml.XPath
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Xml.Xsl
Imports FENVIRIO
Imports Validatore.New2005
Imports PlainLogger.PlainLogger

Namespace ExtServices.CarContrEMens
    ''' <summary>
    ''' Concrete handler that overrides the base hooks with an XPath scan of the validated file, a
    ''' retried WCF lookup and an XSLT merge step, and keeps the technical messages produced along
    ''' the way.
    ''' </summary>
    Friend Class CarContrEmens
        Inherits CarContrEMensBase

        ''' <summary>
        ''' Technical messages, each prefixed with a yyyyMMdd-HHmmss.fff timestamp and a method
        ''' name. CaricaFileCarContr clears the list on entry, so messages added earlier (for
        ''' example by DeleteServiceResponseFile) are lost once it runs. A non-empty list after the
        ''' service calls makes CaricaFileCarContr abort.
        ''' </summary>
        Private _ccErrMsg As New List(Of String)

        ''' <summary>
        ''' Returns the field's own list object, so callers that add or clear entries change what
        ''' CaricaFileCarContr later checks.
        ''' </summary>
        Public ReadOnly Property CCErrMsg() As List(Of String)
            Get
                Return _ccErrMsg
            End Get
        End Property

        ''' <summary>
        ''' Returns True when the file at inputFilePath has at least one ListaDenunceIndividuali
        ''' without CaratteristicheContributive/CSC. The file is parsed from disk on every call, and
        ''' a missing or malformed file makes XPathDocument throw out of this method.
        ''' </summary>
        Public Overrides Function AssentiCC(ByVal inputFilePath As String) As Boolean
            Dim nodes As XPathNodeIterator = GetNodesAssenti(inputFilePath)
            ' XPathNodeIterator.Count evaluates the whole selection without moving the iterator,
            ' so counting here costs a full pass over the matches.
            If nodes.Count > 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Selects the Matricola of every ListaDenunceIndividuali, at any depth below a child of
        ''' the root, that has no CaratteristicheContributive/CSC. Unlike the query in
        ''' CaricaFileCarContr, it does not require an Azienda parent. The returned iterator sits
        ''' before the first match, ready for MoveNext.
        ''' </summary>
        Protected Overrides Function GetNodesAssenti(ByVal inputFilePath As String) As XPathNodeIterator
            Dim xmlDoc As XPathDocument
            Dim myNav As XPathNavigator
            Dim selezString As XPathExpression

            xmlDoc = New XPathDocument(inputFilePath)
            myNav = xmlDoc.CreateNavigator

            ' Verifica di ogni lavoratore se è presente la tag relativa alle CC
            selezString = myNav.Compile("*//ListaDenunceIndividuali[not(CaratteristicheContributive/CSC)]/Matricola")

            Return myNav.[Select](selezString)
        End Function

        ''' <summary>
        ''' Runs the XSLT at nomefileXSLTCC over the validated file and writes the result to
        ''' nomefileCC as tab-indented UTF-8 with an XML declaration. Returns the transformer's own
        ''' Boolean, or False when anything throws. On a False result CarContrOK rescans nomefileCC,
        ''' which may then hold only part of a document.
        ''' </summary>
        Protected Overrides Function InserisciCarContr_Uni(ByVal nomefileCC As String, ByVal nomefileXSLTCC As String, ByVal fileValidato As String) As Boolean
            Dim outC As XmlWriter = Nothing
            Dim Settings As XmlWriterSettings
            Dim blnRes As Boolean
            Dim Transformer As Validatore.New2005.Transform = Nothing
            Dim bEsito As Boolean
            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Inizio metodo (nomefileCC={0}, nomefileXSLTCC={1}, fileValidato={2})", nomefileCC, nomefileXSLTCC, fileValidato))
            Try
                Settings = New XmlWriterSettings
                Settings.Indent = True
                Settings.IndentChars = vbTab
                Settings.OmitXmlDeclaration = False
                Settings.Encoding = Encoding.UTF8
                ' XmlWriter.Create opens nomefileCC for writing at once, overwriting any existing
                ' file, before the transform has produced anything.
                outC = XmlWriter.Create(nomefileCC, Settings)

                Transformer = New Validatore.New2005.Transform(nomefileXSLTCC)

                ' bEsito keeps its default False unless TransformXML runs and returns True.
                If Not IsNothing(Transformer) Then
                    blnRes = Transformer.TransformXML(fileValidato, outC, Nothing)
                    If blnRes Then
                        bEsito = True
                    Else
                        bEsito = False
                    End If
                End If

                ' Closing here flushes the transformed document before success is reported;
                ' setting outC to Nothing stops the Finally block from closing it a second time.
                outC.Close()
                outC = Nothing
            Catch ex As System.Exception
                ' On failure the exception is logged, the result is forced to False, and the Err
                ' details go to ErrorHandler.Handler.Raise with this method's name prefixed to the
                ' source.
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                bEsito = False
                ErrorHandler.Handler.Raise(True, Err.Number, "InserisciCarContr_Uni-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Finally
                ' The writer is still live here only when an exception skipped the normal close;
                ' the transformer is disposed on every path.
                If outC IsNot Nothing Then
                    outC.Close()
                End If
                If Transformer IsNot Nothing Then
                    Transformer.Dispose()
                End If
            End Try
            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Fine metodo (esito={0})", bEsito))
            Return bEsito
        End Function

        ''' <summary>
        ''' Entry point of the enrichment. On return, nomefileCC names the file the caller should
        ''' continue with: either the transformed output or, when CaricaFileCarContr returned False,
        ''' the untouched input file. A False result comes from a failed XSLT merge, after the
        ''' workers still missing CSC have been saved to CCErrorResponsePath.
        ''' </summary>
        Public Overrides Function CarContrOK(ByVal inputFilePath As String, ByRef nomefileCC As String) As Boolean
            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Inizio metodo (inputFilePath={0}, nomefileCC={1})", inputFilePath, nomefileCC))

            Dim bEsito As Boolean
            Dim serviceResponsePath As String = ""
            Dim dsErrori As System.Data.DataSet

            ' CaricaFileCarContr returns True only after CarContr.xml has been written and found
            ' on disk.
            bEsito = CaricaFileCarContr(inputFilePath, serviceResponsePath)

            If bEsito Then
                ' The XSLT at XSLTEmensCCPath turns the validated input into the output path the
                ' caller passed in nomefileCC.
                bEsito = InserisciCarContr_Uni(nomefileCC, XSLTEmensCCPath, inputFilePath)
            Else
                ' CaricaFileCarContr returns False when no worker lacks CSC, when the CarContr
                ' folder is missing, when the service list is empty, or when it caught an
                ' exception. The input file is then handed back as the result and this step counts
                ' as successful.
                nomefileCC = inputFilePath
                bEsito = True
            End If

            If Not bEsito Then
                ' The transformed file is rescanned so that only workers still lacking CSC after
                ' the merge are reported.
                dsErrori = GetDataSetErrori(nomefileCC)

                ' The report is a DataSet with one PosContributiva table (Matricola, Anno, Mese),
                ' written as XML to CCErrorResponsePath; GetDataSetNodiAssenti can read it back.
                SaveDataSetNodiAssenti(dsErrori, CCErrorResponsePath)
            End If

            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Fine metodo (esito={0}, nomefileCC={1})", bEsito, nomefileCC))

            Return bEsito
        End Function


        ''' <summary>
        ''' Reads a DataSet saved by SaveDataSetNodiAssenti from dsPath. With no schema in the file,
        ''' ReadXml infers one, so columns come back as strings. The result is typed Object, so
        ''' callers must cast it to DataSet.
        ''' </summary>
        Public Overrides Function GetDataSetNodiAssenti(ByVal dsPath As String) As Object

            Dim ds As New DataSet

            ds.ReadXml(dsPath)

            Return ds

        End Function

        ''' <summary>
        ''' WriteXml with only a path writes the data without an inline schema and overwrites
        ''' dsPath.
        ''' </summary>
        Public Overrides Sub SaveDataSetNodiAssenti(ByVal ds As DataSet, ByVal dsPath As String)

            ds.WriteXml(dsPath)

        End Sub

        ''' <summary>
        ''' Builds the error report for CarContrOK: one PosContributiva row per Matricola still
        ''' lacking CSC in nomefileCC, with year and month taken from the enclosing
        ''' AnnoMeseDenuncia. The table has no key, so repeated workers give repeated rows.
        ''' </summary>
        Private Function GetDataSetErrori(ByVal nomefileCC As String) As DataSet

            Dim Dataset_Errori As New DataSet
            Dim table_Errori As DataTable
            Dim cells_Errori As DataRowCollection

            Dim nodes As XPathNodeIterator

            Dim AnnoMeseDenuncia As String
            Dim Matricola As String
            Dim Anno As String
            Dim MM As String

            table_Errori = New DataTable
            table_Errori.TableName = "PosContributiva"

            table_Errori.Columns.Add("Matricola", GetType(String))
            table_Errori.Columns.Add("Anno", GetType(String))
            table_Errori.Columns.Add("Mese", GetType(String))

            ' Uses the broader query of GetNodesAssenti, which matches ListaDenunceIndividuali
            ' whatever its parent element is called.
            nodes = GetNodesAssenti(nomefileCC)

            While nodes.MoveNext

                Matricola = nodes.Current.ToString

                ' Goes up from Matricola to its ListaDenunceIndividuali and then to that element's
                ' parent, where AnnoMeseDenuncia must exist. SelectSingleNode returns Nothing when
                ' it does not, and ToString on it then throws.
                AnnoMeseDenuncia = nodes.Current.SelectSingleNode("../../AnnoMeseDenuncia").ToString

                ' Workers with an empty Matricola or an empty period are skipped without a
                ' message.
                If Not Matricola = "" And Not AnnoMeseDenuncia = "" Then

                    ' For a value shaped YYYY-MM, characters 1-4 give the year and 6-7 the month,
                    ' skipping the separator at position 5. Mid returns an empty string past the
                    ' end, so a shorter value yields a short or empty Mese.
                    Anno = Mid(AnnoMeseDenuncia, 1, 4)
                    MM = Mid(AnnoMeseDenuncia, 6, 2)

                    cells_Errori = table_Errori.Rows
                    ' Rows.Add with a value list fills the columns in declaration order:
                    ' Matricola, Anno, Mese.
                    cells_Errori.Add(Matricola, Anno, MM)

                End If

            End While

            Dataset_Errori.Tables.Add(table_Errori)

            Return Dataset_Errori
        End Function
        ''' <summary>
        ''' Creates the request table used by CaricaFileCarContr, with a Matricola and an
        ''' AnnoMeseGiorno string column. On an exception it logs, sets the result to Nothing and
        ''' passes the Err details to ErrorHandler.Handler.Raise.
        ''' </summary>
        Private Function ImpostaTabella() As DataTable

            Dim TabTEMP As DataTable
            Dim Colonna As DataColumn
            Dim PK(2) As DataColumn

            TabTEMP = New DataTable
            Try
                Colonna = New DataColumn
                Colonna.DataType = System.Type.GetType("System.String")
                Colonna.ColumnName = "Matricola"
                TabTEMP.Columns.Add(Colonna)
                PK(0) = Colonna

                Colonna = New DataColumn
                Colonna.DataType = System.Type.GetType("System.String")
                Colonna.ColumnName = "AnnoMeseGiorno"
                TabTEMP.Columns.Add(Colonna)
                PK(1) = Colonna

                TabTEMP.PrimaryKey = PK
            Catch ex As System.Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)

                TabTEMP = Nothing

                ErrorHandler.Handler.Raise(True, Err.Number, "ImpostaTabella-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            End Try
            Return TabTEMP
        End Function

        ''' <summary>
        ''' Replaces whatever myTBCC referred to with a new, unnamed table of
        ''' contribution-characteristic columns. Unlike the response table built in
        ''' CaricaFileCarContr, Decorrenza is typed DateTime and TipoCessazione Integer here.
        ''' </summary>
        Private Sub ImpostaStrutturaDataSetNew(ByRef myTBCC As DataTable)

            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "Inizio metodo")

            myTBCC = New DataTable()

            myTBCC.Columns.Add("Matricola", GetType(String))
            myTBCC.Columns.Add("AnnoMese", GetType(String))
            myTBCC.Columns.Add("CSC", GetType(String))
            myTBCC.Columns.Add("StringaCA", GetType(String))
            myTBCC.Columns.Add("ISTAT", GetType(String))
            myTBCC.Columns.Add("SedeZonale", GetType(String))
            myTBCC.Columns.Add("SedeCompetente", GetType(String))
            myTBCC.Columns.Add("TipoAccentramento", GetType(String))
            myTBCC.Columns.Add("Decorrenza", GetType(DateTime))
            myTBCC.Columns.Add("TipoCessazione", GetType(Integer))
            myTBCC.Columns.Add("DataCessazione", GetType(String))
            myTBCC.Columns.Add("RaccUL", GetType(String))

            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "Fine metodo")
        End Sub

        ''' <summary>
        ''' Deletes CarContr.xml from the CarContr folder under the application path and returns
        ''' True when the file no longer exists afterwards. File.Delete does not throw for a missing
        ''' file, so an absent file also gives True.
        ''' </summary>
        Public Overrides Function DeleteServiceResponseFile() As Boolean

            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "Inizio metodo")

            Dim CarContrPathResponseFilePath As String
            Dim CarContrFolder As String
            Dim deleted As Boolean = False

            CarContrFolder = Combine(FilesManager.Folder_AppPath, "CarContr")
            CarContrPathResponseFilePath = Combine(CarContrFolder, "CarContr.xml")

            Try
                IO.File.Delete(CarContrPathResponseFilePath)
                ' Existence is checked again instead of trusting Delete, so the result reflects
                ' the disk state after the call.
                deleted = Not (IO.File.Exists(CarContrPathResponseFilePath))
            Catch ex As Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                ' An I/O or permission failure is recorded in CCErrMsg rather than thrown, and the
                ' method returns False. CaricaFileCarContr clears that list on entry, so the
                ' message must be read before it runs.
                CCErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & "Si è verificato un errore durante il tentativo di cancellazione preventiva del file " & CarContrPathResponseFilePath & " (" & ex.Message & ")")
            End Try

            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "Fine metodo")

            Return deleted

        End Function

        ''' <summary>
        ''' True only when IsNumeric accepts Valore and it contains no space, period or comma, so
        ''' decimals, grouped numbers and padded text are refused. "12" passes, while "1.5", "1,5"
        ''' and " 7" fail.
        ''' </summary>
        Private Function MyIsNumeric(ByVal Valore) As Boolean
            Dim posizione As Integer
            Dim bEsito As Boolean = True

            If IsNumeric(Valore) Then
                posizione = InStr(Valore, " ")
                If posizione = 0 Then
                    posizione = InStr(Valore, ".")
                    If posizione = 0 Then
                        posizione = InStr(Valore, ",")
                        If posizione > 0 Then
                            bEsito = False
                        End If
                    Else
                        bEsito = False
                    End If
                Else
                    bEsito = False
                End If
            Else
                bEsito = False
            End If

            Return bEsito
        End Function

        ''' <summary>
        ''' Normalises the CA string returned by the service into a comma-separated list of
        ''' two-character codes, each a numeric first character followed by a letter A-Z; other
        ''' pairs are dropped. Example: "1a2B  X9" is read as 1A, 2B, an empty pair and X9. The
        ''' blank pair and X9 are dropped, giving "1A,2B". Empty input gives an empty string.
        ''' </summary>
        Private Function UpdateCA(ByVal stringaCA As String) As String
            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Inizio metodo (stringaCA={0})", stringaCA))
            Dim myStringa As String = ""
            Dim contr As Integer
            Dim i As Integer
            Dim codicePrest As String = ""
            Dim secondaPos As Boolean
            Dim valNum As Boolean

            If Not stringaCA = "" Then
                contr = 1
                ' The pair count is the trimmed length divided by two; the Double bound is rounded
                ' to an Integer. Pairs are cut from the untrimmed string, so leading spaces shift
                ' the pairing. A trailing single character is either never reached or dropped by
                ' the length check.
                For i = 1 To (Len(Trim(stringaCA)) / 2)
                    codicePrest = ""
                    codicePrest = Mid(stringaCA, contr, 2).Trim().ToUpper
                    If codicePrest.Length = 2 Then
                        secondaPos = True
                        ' Only the first character is tested, so MyIsNumeric here accepts exactly
                        ' the single characters IsNumeric treats as a number.
                        valNum = MyIsNumeric(Mid(codicePrest, 1, 1))
                        ' The second character must fall between "A" and "Z" by string comparison,
                        ' so a digit or symbol there clears secondaPos.
                        If Mid(codicePrest, 2, 1).ToUpper < "A" Or Mid(codicePrest, 2, 1).ToUpper > "Z" Then
                            secondaPos = False
                        End If
                        If valNum And secondaPos Then
                            myStringa += codicePrest & ","
                        End If
                    End If
                    contr += 2
                Next
            End If

            ' Drops the trailing comma left by the last accepted code.
            If myStringa.Length > 0 Then
                myStringa = Left(myStringa, (myStringa.Length - 1))
            End If
            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Fine metodo (rc={0})", myStringa))
            Return myStringa
        End Function

        ''' <summary>
        ''' Finds every Azienda/ListaDenunceIndividuali in fileValidato without CSC, requests their
        ''' contribution characteristics and writes the answer as a PosContributiva table to
        ''' CarContr.xml. The full path is returned through serviceResponsePath. Returns True only
        ''' when that file exists after writing. Returns False when the folder is missing, no worker
        ''' lacks CSC, the service list is empty, or an exception is caught. Leftover messages in
        ''' CCErrMsg become a CCLog file plus an exception, which this method's own handler catches.
        ''' </summary>
        Protected Overrides Function CaricaFileCarContr(ByVal fileValidato As String, ByRef serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Inizio metodo (fileValidato={0}, serviceResponsePath={1})", fileValidato, serviceResponsePath))

            ' Starts each run with an empty message list, so only failures from this run decide
            ' whether it aborts.
            _ccErrMsg.Clear()

            Dim bOK As Boolean
            Dim myTT As DataTable = Nothing
            Dim xmlDoc As XPathDocument
            Dim myNav As XPathNavigator
            Dim selezString As XPathExpression
            Dim nodes As XPathNodeIterator = Nothing
            Dim AnnoMeseDenuncia As String
            Dim Matricola As String
            Dim AAM As String
            Dim folder As String
            Dim i As Integer
            Dim myReq As GetCaratteristicheContributiveRequest
            Dim myRes As GetCaratteristicheContributiveResponse
            Dim myArr() As CaratteristicheContributiveData
            Dim myData As CaratteristicheContributiveData
            Dim myTBCC As DataTable
            Dim myCol As DataColumn
            Dim myRow As DataRow
            Dim throughDB2 As Boolean = True
            Dim errMsg As String
            Dim errWriter As XmlTextWriter

            Try
                folder = IO.Path.Combine(FilesManager.Folder_AppPath, "CarContr")
                ' The response path is assigned before any check, so the caller receives it even
                ' when the method fails.
                serviceResponsePath = IO.Path.Combine(folder, "CarContr.xml")

                ' The CarContr folder must already exist; when it does not, a message box is shown
                ' and every later step is skipped, so the method returns False.
                If IO.Directory.Exists(folder) Then
                    bOK = True
                Else
                    bOK = False
                    MsgBox("Impossibile creare la cartella di appoggio" & folder, MsgBoxStyle.Critical)
                End If

                If bOK Then

                    ' Carica il file xml in un oggetto XPathDocument.
                    xmlDoc = New XPathDocument(fileValidato)

                    ' Crea un oggetto XPathNavigator in base al documento.
                    myNav = xmlDoc.CreateNavigator

                    'Estrae tutte le matricole prive delle caratteristiche contributive (CSC)
                    selezString = myNav.Compile("*//Azienda/ListaDenunceIndividuali[not(CaratteristicheContributive/CSC)]/Matricola")
                    nodes = myNav.[Select](selezString)

                    If Not (nodes Is Nothing) Then
                        ' bOK is already True when the folder exists, so an empty selection does
                        ' not stop the flow here. It falls through to an empty request table, and
                        ' the row-count test further down makes the method return False.
                        If nodes.Count > 0 Then
                            bOK = True
                        End If
                    End If

                End If

                If bOK Then

                    ' Imposta la tabella delle matricole e dei periodi da richiedere.
                    myTT = ImpostaTabella()

                    ' Count above does not consume the iterator, so MoveNext still starts from the
                    ' first match.
                    While nodes.MoveNext

                        Matricola = nodes.Current.ToString
                        ' From Matricola, ../.. reaches the Azienda element, whose
                        ' AnnoMeseDenuncia child gives the period. A missing child throws on
                        ' ToString, and the outer handler catches it.
                        AnnoMeseDenuncia = nodes.Current.SelectSingleNode("../../AnnoMeseDenuncia").ToString

                        If Not Matricola = "" And Not AnnoMeseDenuncia = "" Then
                            ' A YYYY-MM period becomes YYYYMM01, the first day of that month;
                            ' CType to Integer throws on non-digit text, caught by the outer
                            ' handler.
                            AAM = Mid(AnnoMeseDenuncia, 1, 4) + Mid(AnnoMeseDenuncia, 6, 2) + "01"
                            ' The integer lands in a string column and is read back with
                            ' Int32.Parse when the request array is built.
                            RiempiTabella(myTT, Matricola, CType(AAM, Integer))
                        End If
                    End While

                End If

                If bOK AndAlso Not myTT Is Nothing Then
                    If myTT.Rows.Count > 0 Then
                        bOK = True
                    End If
                End If

                If bOK Then


                    ' Estrae le CC 

                    ' Imposta la richiesta in base alla tabella myTT
                    bOK = False

                    ' bOK has just been reset, so only a non-empty request table can lead to True.
                    If myTT.Rows.Count > 0 Then

                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("{0} CC da richiedere", myTT.Rows.Count))

                        myReq = New GetCaratteristicheContributiveRequest

                        throughDB2 = True

                        ' One request entry per table row, all marked Source.DB2 at first; the
                        ' same array is overwritten entry by entry for the SQL retries.
                        ReDim myArr(myTT.Rows.Count - 1)
                        For i = 0 To myTT.Rows.Count - 1
                            myData = New CaratteristicheContributiveData

                            myData.Matricola = CType(myTT.Rows(i).Item("Matricola"), String)
                            myData.AnnoMeseGiorno = Int32.Parse(myTT.Rows(i).Item("AnnoMeseGiorno"))
                            myData.Source = Source.DB2

                            myArr(i) = myData
                        Next i

                        myReq.caratteristicheContributiveDataList = myArr
                        ' outRetry receives from CallCCService the number of attempts made, and
                        ' the error messages quote it.
                        Dim outRetry As Integer = 0
                        Try
                            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Chiamata a CallCCService (DB2)"))
                            ' First attempt against the DB2 source. A Nothing result is recorded
                            ' as a message but does not throw, so it is handled by the SQL retry
                            ' below rather than by the Catch.
                            myRes = CallCCService(myReq, outRetry)

                            If myRes Is Nothing Then
                                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, String.Format("CallCCService ha tornato dati nulli dopo {0} tentativi", outRetry))
                                CCErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") + "/" + New StackFrame().GetMethod().Name + " -- " + "La chiamata al metodo WS_CC.GetCaratteristicheContributiveList ha tornato dati nulli (dopo " + outRetry.ToString() + " tentativi).")
                            End If

                        Catch ex As Exception
                            ' An exception escaping CallCCService, including one raised inside its
                            ' proxy-free loop, is recorded, and the request is resent at once with
                            ' Source.SQL. A non-null SQL answer clears every earlier message, so
                            ' the DB2 failure does not abort the run.
                            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                            CCErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") + "/" + New StackFrame().GetMethod().Name + " -- " + ex.Message + " (dopo " + outRetry.ToString() + " tentativi)")
                            ' Resets the Visual Basic Err object filled by the caught exception
                            ' before the SQL attempt.
                            Err.Clear()

                            For i = 0 To (myTT.Rows.Count - 1)
                                myData = New CaratteristicheContributiveData

                                myData.Matricola = CType(myTT.Rows(i).Item("Matricola"), String)
                                myData.AnnoMeseGiorno = Int32.Parse(myTT.Rows(i).Item("AnnoMeseGiorno"))
                                myData.Source = Source.SQL

                                myArr(i) = myData
                            Next i

                            myReq.caratteristicheContributiveDataList = myArr
                            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Chiamata a CallCCService (SQL Server)"))
                            myRes = CallCCService(myReq, outRetry)

                            If myRes Is Nothing Then
                                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, String.Format("CallCCService ha tornato dati nulli dopo {0} tentativi", outRetry))
                                CCErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") + "/" + New StackFrame().GetMethod().Name + " -- " + "La chiamata al metodo WS_CC.GetCaratteristicheContributiveList ha tornato dati nulli (dopo " + outRetry.ToString() + " tentativi).")
                            Else
                                CCErrMsg.Clear()
                            End If

                            ' Marks that SQL has already been tried, so the block below does not
                            ' send the same SQL request a second time.
                            throughDB2 = False

                        End Try

                        ' Nessuna risposta da DB2: nuova richiesta su SQL Server.
                        If throughDB2 And myRes Is Nothing Then
                            ' Entries are overwritten in place with Source.SQL; a non-null answer
                            ' clears the DB2 message recorded above so the run can continue.
                            For i = 0 To (myTT.Rows.Count - 1)
                                myData = New CaratteristicheContributiveData

                                myData.Matricola = CType(myTT.Rows(i).Item("Matricola"), String)
                                myData.AnnoMeseGiorno = Int32.Parse(myTT.Rows(i).Item("AnnoMeseGiorno"))
                                myData.Source = Source.SQL

                                myArr(i) = myData
                            Next i

                            myReq.caratteristicheContributiveDataList = myArr
                            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Chiamata a CallCCService (SQL Server)"))
                            myRes = CallCCService(myReq, outRetry)

                            If myRes Is Nothing Then
                                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, String.Format("CallCCService ha tornato dati nulli dopo {0} tentativi", outRetry))
                                CCErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") + "/" + New StackFrame().GetMethod().Name + " -- " + "La chiamata al metodo WS_CC.GetCaratteristicheContributiveList ha tornato dati nulli (dopo " + outRetry.ToString() + " tentativi).")
                            Else
                                CCErrMsg.Clear()
                            End If

                        End If

                        ' Only a response with a non-empty carContrUniEmensList produces the file;
                        ' the other two cases are only logged and leave bOK False.
                        If Not myRes Is Nothing Then

                            If Not myRes.carContrUniEmensList Is Nothing Then

                                If myRes.carContrUniEmensList.Count > 0 Then
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("{0} CC ritornate", myRes.carContrUniEmensList.Count))

                                    ' The columns get no DataType, so each defaults to String and
                                    ' every value is stored as text.
                                    myTBCC = New DataTable
                                    myCol = New DataColumn

                                    myCol.ColumnName = "Matricola"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "AnnoMese"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "CSC"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "StringaCA"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "ISTAT"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "SedeZonale"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "SedeCompetente"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "TipoAccentramento"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "DataInizioAttivita"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "DataPrelievoCarContrPC"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "DataVariazioneStato"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "TipoCessazione"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "DataCessazione"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "RaccUL"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "CodiceFiscaleAzienda"
                                    myTBCC.Columns.Add(myCol)

                                    myCol = New DataColumn
                                    myCol.ColumnName = "DataRichiesta"
                                    myTBCC.Columns.Add(myCol)

                                    ' One row per returned item, in service order; the rows are
                                    ' not matched against the request table, so the file holds
                                    ' whatever the service sent.
                                    For i = 0 To (myRes.carContrUniEmensList.Count - 1)
                                        myRow = myTBCC.NewRow
                                        myRow.Item("Matricola") = myRes.carContrUniEmensList(i).Matricola
                                        myRow.Item("AnnoMese") = myRes.carContrUniEmensList(i).AnnoMese
                                        myRow.Item("CSC") = myRes.carContrUniEmensList(i).CSC

                                        ' StringaCA passes through UpdateCA before storage,
                                        ' keeping only well-formed two-character codes.
                                        myRow.Item("StringaCA") = UpdateCA(myRes.carContrUniEmensList(i).StringaCA)
                                        myRow.Item("ISTAT") = myRes.carContrUniEmensList(i).ISTAT
                                        myRow.Item("SedeZonale") = myRes.carContrUniEmensList(i).SedeZonale
                                        myRow.Item("SedeCompetente") = myRes.carContrUniEmensList(i).SedeCompetente
                                        myRow.Item("TipoAccentramento") = myRes.carContrUniEmensList(i).TipoAccentramento
                                        ' Decorrenza goes into the DataVariazioneStato column as
                                        ' dd/MM/yyyy text, and the slash follows the current
                                        ' culture's date separator. DateTime.MinValue, the default
                                        ' for an unset date, becomes an empty string instead.
                                        If myRes.carContrUniEmensList(i).Decorrenza <> DateTime.MinValue Then
                                            myRow.Item("DataVariazioneStato") = myRes.carContrUniEmensList(i).Decorrenza.ToString("dd/MM/yyyy")
                                        Else
                                            myRow.Item("DataVariazioneStato") = String.Empty
                                        End If
                                        myRow.Item("TipoCessazione") = myRes.carContrUniEmensList(i).TipoCessazione
                                        myRow.Item("DataCessazione") = myRes.carContrUniEmensList(i).DataCessazione
                                        myRow.Item("RaccUL") = myRes.carContrUniEmensList(i).RaccUL

                                        myRow.Item("CodiceFiscaleAzienda") = myRes.carContrUniEmensList(i).CodiceFiscaleAzienda
                                        ' DataRichiesta follows the same rule: MinValue becomes an
                                        ' empty string, otherwise dd/MM/yyyy.
                                        If myRes.carContrUniEmensList(i).DataRichiesta <> DateTime.MinValue Then
                                            myRow.Item("DataRichiesta") = myRes.carContrUniEmensList(i).DataRichiesta.ToString("dd/MM/yyyy")
                                        Else
                                            myRow.Item("DataRichiesta") = String.Empty
                                        End If

                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("CC #{0}", (i + 1)))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  Matricola={0}", myRow("Matricola")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  AnnoMese={0}", myRow("AnnoMese")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  CSC={0}", myRow("CSC")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  StringaCA={0}", myRow("StringaCA")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  ISTAT={0}", myRow("ISTAT")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  SedeZonale={0}", myRow("SedeZonale")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  SedeCompetente={0}", myRow("SedeCompetente")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  TipoAccentramento={0}", myRow("TipoAccentramento")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  DataVariazioneStato={0}", myRow("DataVariazioneStato")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  TipoCessazione={0}", myRow("TipoCessazione")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  DataCessazione={0}", myRow("DataCessazione")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  RaccUL={0}", myRow("RaccUL")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  CodiceFiscaleAzienda={0}", myRow("CodiceFiscaleAzienda")))
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("  DataRichiesta={0}", myRow("DataRichiesta")))

                                        myTBCC.Rows.Add(myRow)
                                    Next i

                                    ' scrive il dataset sul file fisico
                                    myTBCC.TableName = "PosContributiva"
                                    ' The table name becomes the element name of each row in the
                                    ' XML. WriteXml overwrites serviceResponsePath, and success is
                                    ' simply whether that file now exists.
                                    myTBCC.WriteXml(serviceResponsePath)
                                    bOK = IO.File.Exists(serviceResponsePath)

                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Dataset con i risultati scritto sul file {0}", serviceResponsePath))

                                Else
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, String.Format("Il web service ha risposto correttamente, ma nessuna CC è stata trovata a fronte dei dati forniti"))
                                End If

                            Else
                                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, String.Format("Il web service ha tornato una response, ma la relativa struttura CC è nulla"))
                            End If

                        Else

                            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, String.Format("Il web service ha tornato una response nulla"))
                        End If

                        ' Messages still present here mean that no source gave a usable answer, so
                        ' the run is aborted.
                        If CCErrMsg.Count > 0 Then
                            errMsg = "Si è verificato un problema nel recupero delle Caratteristiche Contributive. L'elaborazione non può continuare. Si prega di ripetere l'operazione."

                            Try
                                ' The CCLog file at FilesManager.File_CCLOGPath gets a CCLog root
                                ' carrying this method's name as CCSource, the user-facing text as
                                ' ErrorDescription and one TechnicalErrorDescription per collected
                                ' message. A failure while writing it is only logged, and the
                                ' exception below is still thrown.
                                errWriter = New XmlTextWriter(FilesManager.File_CCLOGPath, Encoding.UTF8)
                                errWriter.WriteStartDocument()
                                errWriter.WriteStartElement("CCLog")
                                errWriter.WriteAttributeString("CCSource", New StackFrame().GetMethod().Name)
                                errWriter.WriteElementString("ErrorDescription", errMsg)
                                For Each msg As String In CCErrMsg
                                    errWriter.WriteElementString("TechnicalErrorDescription", msg)
                                Next
                                errWriter.WriteEndElement()
                                errWriter.WriteEndDocument()
                                errWriter.Flush()
                                errWriter.Close()
                            Catch ex As Exception
                                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                            End Try

                            ' Caught by the handler at the end of this method, which logs it and
                            ' sets the result to False before calling ErrorHandler.Handler.Raise.
                            Throw New Exception(errMsg)
                        End If

                    End If

                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                bOK = False
                ErrorHandler.Handler.Raise(True, Err.Number, "CaricaFileCarContr-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Finally
            End Try
            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Fine metodo (bContinua={0})", bOK))
            Return bOK
        End Function

        ''' <summary>
        ''' Calls GetCaratteristicheContributiveList up to three times, waiting three seconds
        ''' between attempts, and returns the first non-null response or Nothing. A
        ''' ProtocolException on the third attempt starts a second loop of up to three attempts with
        ''' the default web proxy replaced by an empty WebProxy. outcRetry reports the attempts of
        ''' the last loop that ran.
        ''' </summary>
        Private Function CallCCService(ByVal request As GetCaratteristicheContributiveRequest, ByRef outcRetry As Integer) As GetCaratteristicheContributiveResponse
            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Inizio metodo"))
            Dim bInvocaWS As Boolean
            Dim retry As Integer, bindError As Integer
            Dim response As GetCaratteristicheContributiveResponse = Nothing
            Dim rc As New ResponseCert

            'Proviamo un po' di tentativi
            outcRetry = 0
            Dim MAXTRIES As Integer = 3
            retry = 0
            bindError = 0
            bInvocaWS = True
            ' bInvocaWS turns False once a response arrives or the third attempt finishes without
            ' an exception; after an exception it stays True and only the counter ends the loop.
            While bInvocaWS And retry < MAXTRIES
                Try
                    retry += 1
                    ' The callback is process-wide for ServicePointManager and is reassigned on
                    ' every attempt; it accepts a server certificate only when there are no SSL
                    ' policy errors.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback = New Net.Security.RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)
                    ' A new client is built per attempt from the endpoint configuration named in
                    ' the BindingWCF app setting, and Using disposes it even when the call throws.
                    Using servClient As CaratteristicheContributiveClient = New CaratteristicheContributiveClient(ConfigurationManager.AppSettings.Get("BindingWCF"))
                        ' The client certificate comes from ResponseCert.Response() and is fetched
                        ' again for each new client.
                        servClient.ClientCredentials.ClientCertificate.Certificate = rc.Response()
                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Chiamata #{0} a GetCaratteristicheContributiveList", retry))
                        response = servClient.GetCaratteristicheContributiveList(request)
                        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "Chiamata a GetCaratteristicheContributiveList effettuata")
                    End Using
                    ' Stops on a response, or after the third call even when it returned Nothing.
                    If Not response Is Nothing Or (response Is Nothing And retry = MAXTRIES) Then bInvocaWS = False
                Catch bindEx As ProtocolException
                    ' A ProtocolException on the first or second attempt just moves on to the next
                    ' attempt; only the third one starts the proxy-free loop.
                    PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, bindEx)
                    If retry = MAXTRIES Then
                        bindError = 0
                        Dim bInvBindWS As Boolean = True
                        While bInvBindWS And bindError < MAXTRIES
                            bindError += 1
                            Using servClient As CaratteristicheContributiveClient = New CaratteristicheContributiveClient(ConfigurationManager.AppSettings.Get("BindingWCF"))
                                ' The current default proxy is saved so the Finally block can
                                ' restore it. WebRequest.DefaultWebProxy is process-wide, so other
                                ' requests made during this call also go without a proxy.
                                Dim OldProxyWS As System.Net.IWebProxy = System.Net.WebRequest.DefaultWebProxy
                                Try
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "Impostazione proxy di default")
                                    System.Net.WebRequest.DefaultWebProxy = New System.Net.WebProxy
                                    servClient.ClientCredentials.ClientCertificate.Certificate = rc.Response()
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Chiamata #{0} a GetCaratteristicheContributiveList", bindError))
                                    response = servClient.GetCaratteristicheContributiveList(request)
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "Chiamata a GetCaratteristicheContributiveList effettuata")
                                    ' Same stop rule as the outer loop: a response, or the third
                                    ' proxy-free call.
                                    If Not response Is Nothing Or (response Is Nothing And bindError = MAXTRIES) Then bInvBindWS = False
                                Finally
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "Ripristino proxy precedente")
                                    ' Restored even when the call throws; such an exception then
                                    ' leaves this Catch block and CallCCService, and the caller's
                                    ' Catch receives it.
                                    System.Net.WebRequest.DefaultWebProxy = OldProxyWS
                                End Try
                            End Using
                            ' Pauses three seconds only when another proxy-free attempt will
                            ' follow.
                            If bInvBindWS And bindError < MAXTRIES Then
                                System.Threading.Thread.Sleep(3000)
                            End If
                        End While
                    End If
                Catch ex As Exception
                    PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                    ' Other exceptions are logged on every attempt, but only the final attempt's
                    ' message goes into _ccErrMsg. That message makes CaricaFileCarContr abort
                    ' unless a later SQL call succeeds and clears it.
                    If retry = MAXTRIES Then
                        _ccErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") + "/" + New StackFrame().GetMethod().Name + " -- " + ex.Message)
                    End If
                End Try
                ' No pause after a response or after the last attempt.
                If bInvocaWS And retry < MAXTRIES Then
                    PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "Attesa di 3 secondi prima del prossimo tentativo")
                    System.Threading.Thread.Sleep(3000)
                End If
            End While
            ' Example: attempts 1-3 all raise ProtocolException and the second proxy-free call
            ' succeeds, so retry=3, bindError=2 and outcRetry=2. Without a ProtocolException on
            ' the third attempt, bindError stays 0 and outcRetry equals retry.
            outcRetry = IIf(bindError > 0, bindError, retry)
            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Fine metodo (outcRetry={0})", outcRetry))
            Return response
        End Function

        ''' <summary>
        ''' Certificate check for HTTPS calls: the server certificate is accepted only when the
        ''' platform reported no chain, name-mismatch or not-available error.
        ''' </summary>
        Private Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As Net.Security.SslPolicyErrors) As Boolean
            Return sslPolicyErrors = Net.Security.SslPolicyErrors.None
        End Function

        ''' <summary>
        ''' Adds one Matricola/AnnoMeseGiorno row to tab and returns True. Any exception while
        ''' adding is logged as a warning that a duplicate request was avoided, and the method
        ''' returns False without rethrowing, so CaricaFileCarContr keeps looping over the remaining
        ''' workers.
        ''' </summary>
        Private Function RiempiTabella(ByRef tab As DataTable, ByVal matricola As String, ByVal annoMeseGiorno As Integer) As Boolean
            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Inizio metodo (matricola={0}, annoMeseGiorno={1})", matricola, annoMeseGiorno))

            Dim newRow As DataRow
            Dim bEsito As Boolean

            Try
                newRow = tab.NewRow

                newRow.Item("Matricola") = matricola
                newRow.Item("AnnoMeseGiorno") = annoMeseGiorno
                tab.Rows.Add(newRow)
                bEsito = True
            Catch ex As Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.WARN, String.Format("Si è evitata una richiesta duplicata al servizio delle Caratteristiche Contributive per matricola {0} e periodo {1}", matricola, annoMeseGiorno))
            End Try

            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, String.Format("Fine metodo (bEsito={0})", bEsito))
            Return bEsito
        End Function
    End Class
End Namespace
