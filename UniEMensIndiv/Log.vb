Imports Validatore
Imports PlainLogger.PlainLogger
Imports System.Xml
Imports System.Xml.Xsl

Public Class Log

    ''' <summary>
    ''' The three phase constants are the idFase values Display recognises; Display also treats 99
    ''' as a request to show NomeFile as it is, with no transform, while any other value leaves
    ''' Path_XSL empty.
    ''' </summary>
    Const cstFaseValidazione As Integer = 1
    Const cstFaseDistinta As Integer = 2
    Const cstFaseControlli As Integer = 3
    ''' <summary>
    ''' Source XML path stored by Display so that the old-format save handler can transform the same
    ''' file after the dialog is shown.
    ''' </summary>
    Dim _fileName As String


    ''' <summary>
    ''' Points the browser at an existing log page, keeping the wait cursor only around the Navigate
    ''' call, then blocks in ShowDialog until the form closes.
    ''' </summary>
    Function Display_CC(ByVal fileLog As String) As Boolean
        Cursor.Current = Cursors.WaitCursor
        wbLog.Navigate(fileLog)
        Cursor.Current = Cursors.Default
        Me.ShowDialog()
    End Function

    ''' <summary>
    ''' Transforms NomeFile with the stylesheet for the chosen phase into Temp\LogControlli.html
    ''' under the application folder, shows that page in wbLog and blocks in ShowDialog; it returns
    ''' True after the dialog closes and False if loading, transforming or showing fails, with
    ''' isEmens choosing the ControlliEMens or Controlli stylesheet folder.
    ''' </summary>
    Function Display(ByVal NomeFile As String, ByVal idFase As Integer, ByVal oldFormat As Boolean, ByVal isEmens As Boolean, Optional ByVal NomeFileZippato As String = "") As Boolean
        Dim result As Boolean
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo (NomeFile={0}, idFase={1}, oldFormat={2}, NomeFileZippato={3})", _
                                          NomeFile, idFase, oldFormat, NomeFileZippato))
        Dim arg As XSLTArgument, Path_XSL As String
        Path_XSL = ""

        Dim encod As New Text.UnicodeEncoding
        Dim Path_Log As String = IO.Path.Combine(FilesManager.Folder_AppPath, "Temp\LogControlli.html")
        Dim FileXSLT_LogValidazione As String = IO.Path.Combine(FilesManager.Folder_AppPath, IIf(isEmens, "ControlliEMens\XSLT\LogVal.xslt", "Controlli\XSLT\LogVal.xslt"))
        Dim FileXSLT_LogControlli As String = IO.Path.Combine(FilesManager.Folder_AppPath, IIf(isEmens, "ControlliEMens\XSLT\LogControlli.xslt", "Controlli\XSLT\LogControlli.xslt"))
        Dim FileXSLT_LogDistinta As String = IO.Path.Combine(FilesManager.Folder_AppPath, IIf(isEmens, "ControlliEMens\XSLT\LogDistinta.xslt", "Controlli\XSLT\LogDistinta.xslt"))
        Dim xsltArgList As New Xsl.XsltArgumentList
        Dim xslX1 As New Xsl.XslCompiledTransform


        ' The constructor arguments disable document() and enable script, then the next line
        ' switches document() on too, so the compiled stylesheet may both run script and read
        ' other documents through the resolver passed to Load and Transform.
        Dim xsltSettings As New Xsl.XsltSettings(False, True)
        xsltSettings.EnableDocumentFunction = True
        Dim xReadSettings As New Xml.XmlReaderSettings
        ' With no resolver on the input reader, external resources referenced by NomeFile are not
        ' fetched while it is read.
        xReadSettings.XmlResolver = Nothing
        xsltSettings.EnableScript = True


        _fileName = NomeFile
        ' The NomeFile parameter holds the zip name when one is given, otherwise the XML name,
        ' without folder in both cases: "C:\in\a.zip" becomes "a.zip".
        With arg
            .Name = "NomeFile"
            If NomeFileZippato = "" Then
                .Value = System.IO.Path.GetFileName(NomeFile)
            Else
                .Value = System.IO.Path.GetFileName(NomeFileZippato)
            End If

            xsltArgList.AddParam(.Name, "", .Value)
        End With


        Cursor.Current = Cursors.WaitCursor
        btnSalvaXMLVecchioFormato.Visible = False
        ' Only the Distinta phase adds PercorsoFileXML, which is the local XML folder for EMens or
        ' non-EMens, and only that phase can show the save button, which becomes visible when
        ' oldFormat is True and isEmens is False.
        Select Case idFase

            Case cstFaseValidazione
                Path_XSL = FileXSLT_LogValidazione
            Case cstFaseControlli
                Path_XSL = FileXSLT_LogControlli
            Case cstFaseDistinta
                With arg
                    .Name = "PercorsoFileXML"
                    .Value = IIf(isEmens, FilesManager.Folder_XMLLocalEMensPath, FilesManager.Folder_XMLLocalPath)
                    xsltArgList.AddParam(.Name, "", .Value)
                End With
                Path_XSL = FileXSLT_LogDistinta
                btnSalvaXMLVecchioFormato.Visible = oldFormat And Not isEmens

        End Select

        Try
            If idFase <> 99 Then
                Dim resolver As New XmlUrlResolver

                xslX1.Load(Path_XSL, xsltSettings, resolver)
                ' The Using blocks close the reader and writer before Navigate, so the browser
                ' opens a fully written HTML file.
                Using xReader1 As XmlReader = System.Xml.XmlReader.Create(NomeFile, xReadSettings)
                    Using xWriter As New XmlTextWriter(Path_Log, encod)

                        ' Only this phase passes xsltArgList, so the validation and controls
                        ' stylesheets never receive NomeFile or PercorsoFileXML.
                        If idFase = cstFaseDistinta Then
                            xslX1.Transform(xReader1, xsltArgList, xWriter, resolver)
                        Else
                            xslX1.Transform(xReader1, Nothing, xWriter, resolver)

                        End If
                    End Using
                End Using
                wbLog.Navigate(Path_Log)
                ' Centres the header and the button panel and fits the browser into the remaining
                ' area; for example, Width 800 and picTesta.Width 300 give Left 250.
                picTesta.Left = (Me.Width - picTesta.Width) / 2
                wbLog.Width = Me.Width - 22
                wbLog.Height = Me.Height - pnlBTN.Height - picTesta.Height - 50

                pnlBTN.Left = (Me.Width - pnlBTN.Width) / 2


            Else
                wbLog.Navigate(NomeFile)
                picTesta.Left = (Me.Width - picTesta.Width) / 2
                wbLog.Width = Me.Width - 22
                wbLog.Height = Me.Height - pnlBTN.Height - picTesta.Height - 50

                pnlBTN.Left = (Me.Width - pnlBTN.Width) / 2

            End If

            Cursor.Current = Cursors.Default

            Me.ShowDialog()

            ' The browser control is released only after the modal dialog has returned.
            wbLog.Dispose()
            result = True

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            result = False

            ' Inside Catch, Err mirrors the caught exception, so the box shows its number,
            ' description, source and help file.
            MsgBox("errore n." & Err.Number & "Err.Description: " & Err.Description & _
                  "Err.Source : " & Err.Source & _
                  "Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical)
        End Try
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Fine metodo")
        Return result

    End Function

    ''' <summary>
    ''' Repeats the layout from Display, so the header, browser and buttons follow every resize.
    ''' </summary>
    Private Sub Log_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        picTesta.Left = (Me.Width - picTesta.Width) / 2
        wbLog.Width = Me.Width - 22
        wbLog.Height = Me.Height - pnlBTN.Height - picTesta.Height - 50

        pnlBTN.Left = (Me.Width - pnlBTN.Width) / 2
    End Sub

    Private Sub btnTorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTorna.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' End stops the whole application at once, not just this dialog.
    ''' </summary>
    Private Sub btnEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        End
    End Sub

    ''' <summary>
    ''' Converts the file stored by Display with UniEMens_Input.xslt, always taken from the
    ''' Controlli folder, into the XML file the user picks.
    ''' </summary>
    Private Sub btnSalvaXMLVecchioFormato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalvaXMLVecchioFormato.Click
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo"))
        Dim res As DialogResult
        Dim fd As New SaveFileDialog
        fd.Title = "Salva XML da formato UniEM precedente"
        fd.Filter = "File XML (*.xml)|*.xml"
        fd.CheckPathExists = True
        fd.DefaultExt = "xml"
        fd.OverwritePrompt = True
        Dim fileXsltTrans As String = IO.Path.Combine(FilesManager.Folder_AppPath, "Controlli\XSLT\UniEMens_Input.xslt")

        fd.ShowHelp = False

        res = fd.ShowDialog()
        If res = Windows.Forms.DialogResult.OK Then
            Dim xmlReader As IO.TextReader = Nothing
            Dim xmlWriter As IO.TextWriter = Nothing
            Try
                xmlReader = New IO.StreamReader(_fileName)
                ' Opening and then closing this writer creates or truncates the target file before
                ' the real output is written through the FileStream below.
                xmlWriter = New IO.StreamWriter(fd.FileName)
                Dim x1 As New System.Xml.Xsl.XslTransform

                x1.Load(fileXsltTrans)
                xmlWriter.Flush()
                xmlWriter.Close()
                Dim inputSettings As New System.Xml.XmlReaderSettings
                ' DTDs are parsed, but with no resolver external ones are not loaded;
                ' XPathDocument reads the whole input into memory before the transform.
                inputSettings.DtdProcessing = System.Xml.DtdProcessing.Parse
                inputSettings.XmlResolver = Nothing
                Using inputReader As System.Xml.XmlReader = System.Xml.XmlReader.Create(_fileName, inputSettings)
                    Dim inputDoc As New System.Xml.XPath.XPathDocument(inputReader)
                    Using outStream As New IO.FileStream(fd.FileName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
                        ' The XmlUrlResolver lets the stylesheet's document() calls load external
                        ' files during the transform.
                        x1.Transform(inputDoc, Nothing, outStream, New System.Xml.XmlUrlResolver)
                    End Using
                End Using
                xmlReader.Close()
                MsgBox("File XML salvato correttamente.", MsgBoxStyle.Information, "Conferma")
            Catch ex As Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                MsgBox("errore n." & Err.Number & "Err.Description: " & Err.Description & _
                      "Err.Source : " & Err.Source & _
                      "Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical)
            Finally
                ' Closing again here covers the error path; closing an already closed reader or
                ' writer has no further effect.
                If xmlWriter IsNot Nothing Then xmlWriter.Close()
                If xmlReader IsNot Nothing Then xmlReader.Close()
            End Try

        End If

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Fine metodo")

    End Sub

End Class
