Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq
Imports Xunit
Imports UniEMensIndiv
Imports WinForms = System.Windows.Forms

' Phase 4 in "Valida File e genera Flusso" mode makes the .UniEM (behind the gate), and Utility's
' distinta verifies, decrypts and decodes it; an altered file is refused. restart.dat is replayed. Ritorno warns while the file is unsaved.
<Collection("Programma")>
Public Class TransmissionTests

    Public Class TransmissionRunner
        Inherits GestAmbienteTests.ProgramRunner
        Public Messages As New List(Of String)

        ''' <summary>Closes modal message boxes as a user would, keeping their text (Mono's message box form).</summary>
        Private Function Closer() As WinForms.Timer
            Dim t As New WinForms.Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   For Each f In WinForms.Application.OpenForms.Cast(Of WinForms.Form)().ToList()
                                       If f.GetType().Name.Contains("MessageBox") Then
                                           Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                           f.Close()
                                       End If
                                   Next
                               End Sub
            t.Start()
            Return t
        End Function

        Private Shared Function Invoke(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
            Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
        End Function

        ''' <summary>Fetches the collections, then runs phases 1-4 in Validazione mode on the file; returns the .UniEM files made.</summary>
        Public Function Valida(ByVal inputFile As String) As String()
            Dim ga As New GestAmbiente()
            ga.Init(Nothing)
            If Not ga.ComponentiInizializzati Then Return {}
            Dim timer = Closer()
            FilesManager.IsTestRun = False
            Dim g As GestUniEMensIndiv = GestUniEMensIndiv.InitForm(ModalitaEsecuzioneEnum.VALIDAZIONE, Nothing)
            ' The user's click on OK, then the window is left as Ritorno leaves it.
            AddHandler g.Shown, Sub() g.BeginInvoke(New Action(Sub()
                                                                   Invoke(g, "btnOK_Click", g, EventArgs.Empty)
                                                                   g.Dispose()
                                                               End Sub))
            g.Display(inputFile, Nothing)
            timer.Stop()
            Return Directory.GetFiles(FilesManager.Folder_OutputPath, "*.UniEM").Concat(Directory.GetFiles(FilesManager.Folder_BackupPath, "*.UniEM")).ToArray()
        End Function

        ''' <summary>
        ''' After phase 4 in Validazione mode, without "Salva file...", Ritorno asks first. Answers "No" (the
        ''' window stays), then Ritorno again and "Yes" (the window goes back). Returns the questions asked and whether
        ''' the window was still open after "No".
        ''' </summary>
        Public Function RitornoSenzaSalvare(ByVal inputFile As String) As String()
            Dim ga As New GestAmbiente()
            ga.Init(Nothing)
            Dim asked As New List(Of String)
            Dim openAfterNo As Boolean = False
            FilesManager.IsTestRun = False
            Dim g As GestUniEMensIndiv = GestUniEMensIndiv.InitForm(ModalitaEsecuzioneEnum.VALIDAZIONE, Nothing)
            Dim ritorno = CType(g.Controls.Find("btnContinua", True)(0), WinForms.Button)
            Dim answers As New WinForms.Timer With {.Interval = 300}
            AddHandler answers.Tick, Sub()
                                         For Each f In WinForms.Application.OpenForms.Cast(Of WinForms.Form)().Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                                             asked.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                             Dim answer = If(asked.Count = 1, "No", "Yes")
                                             Dim b = f.Controls.OfType(Of WinForms.Button)().First(Function(x) x.Text.Replace("&", "") = answer)
                                             b.BeginInvoke(New WinForms.MethodInvoker(AddressOf b.PerformClick))
                                             If asked.Count = 1 Then ritorno.BeginInvoke(New Action(Sub()
                                                                                                     openAfterNo = g.Visible
                                                                                                     ritorno.PerformClick()
                                                                                                 End Sub))
                                         Next
                                     End Sub
            answers.Start()
            AddHandler g.Shown, Sub() g.BeginInvoke(New Action(Sub()
                                                                   Invoke(g, "btnOK_Click", g, EventArgs.Empty)
                                                                   ritorno.PerformClick()
                                                               End Sub))
            g.Display(inputFile, Nothing)
            answers.Stop()
            Return {String.Join(" | ", asked), openAfterNo.ToString(), g.Visible.ToString()}
        End Function

        ''' <summary>
        ''' Loads the program's main window with restart.dat in the working folder; the processing window that the
        ''' replay opens is run (OK) and left. Returns whether restart.dat is still there, the file taken up and the
        ''' .UniEM files made.
        ''' </summary>
        Public Function Restart(ByVal inputFile As String, ByVal isTestRun As Integer) As String()
            File.WriteAllText("restart.dat", String.Format("<restartdata><userFileName>{0}</userFileName><isTestRun>{1}</isTestRun></restartdata>", inputFile, isTestRun))
            Dim timer = Closer()
            Dim runs As New WinForms.Timer With {.Interval = 300}
            AddHandler runs.Tick, Sub()
                                      For Each g In WinForms.Application.OpenForms.OfType(Of GestUniEMensIndiv)().ToList()
                                          Invoke(g, "btnOK_Click", g, EventArgs.Empty)
                                          g.Dispose()
                                      Next
                                  End Sub
            runs.Start()
            ' the main window's Load, as at the program's start
            Dim idx As New Index()
            Invoke(idx, "Index_Load", idx, EventArgs.Empty)
            runs.Stop()
            idx.Dispose()
            timer.Stop()
            Return {File.Exists("restart.dat").ToString(), FilesManager.File_UNIEMENSInputFilePath, FilesManager.IsTestRun.ToString(),
                    String.Join(";", Directory.GetFiles(FilesManager.Folder_OutputPath, "*_Ricevuta_OK_*.UniEM"))}
        End Function

        ''' <summary>
        ''' Utility's distinta (MostraDistinta, as its OK button runs it) on a .UniEM, with or without the old-format box;
        ''' returns the page shown in the Log window ("" when none) and the messages.
        ''' </summary>
        Public Function Distinta(ByVal uniem As String, ByVal oldFormat As Boolean) As String()
            Dim page As String = ""
            Messages.Clear()
            Dim timer = Closer()
            Dim logCloser As New WinForms.Timer With {.Interval = 300}
            AddHandler logCloser.Tick, Sub()
                                           For Each f In WinForms.Application.OpenForms.OfType(Of UniEMensIndiv.Log)().ToList()
                                               page = File.ReadAllText(Path.Combine(FilesManager.Folder_TempPath, "LogControlli.html"), Text.Encoding.Unicode)
                                               f.Dispose()
                                           Next
                                       End Sub
            logCloser.Start()
            Dim u As New Utility()
            CType(u.GetType().GetProperty("chkOldUniemFormat", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(u), WinForms.CheckBox).Checked = oldFormat
            Invoke(u, "MostraDistinta", uniem)
            logCloser.Stop()
            timer.Stop()
            u.Dispose()
            Return {page, String.Join(" | ", Messages)}
        End Function
    End Class

    <Fact>
    Public Sub RitornoWarnsWhileTheUniEMIsUnsaved_NoStays_YesGoesBack()
        Dim r = GestAmbienteTests.WithProgram(Function(runner As TransmissionRunner) runner.RitornoSenzaSalvare(GestAmbienteTests.Esempio("Esempio_Valido.xml")))
        Assert.Contains("non è stato ancora salvato", r(0))
        Assert.Equal(2, r(0).Split("|"c).Length)
        Assert.Equal({"True", "False"}, {r(1), r(2)})
    End Sub

    <Fact>
    Public Sub RestartDatIsTakenUpWithItsFileAndModeAndDeleted()
        Dim input = Path.Combine(Path.GetTempPath(), "Riavvio" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".xml")
        File.Copy(GestAmbienteTests.Esempio("Esempio_Valido.xml"), input)
        Try
            Dim r = GestAmbienteTests.WithProgram(Function(runner As TransmissionRunner) runner.Restart(input, 0))
            Assert.Equal({"False", input, "False"}, r.Take(3).ToArray())
            ' The version gate stays closed here (no protected version is configured): the replay stops at it.
            Assert.Equal("", r(3))
        Finally
            File.Delete("restart.dat")
        End Try
    End Sub

    <Fact>
    Public Sub ValidaMakesTheUniEMThatTheDistintaVerifiesAndDecodes()
        GestAmbienteTests.WithProgram(
            Function(r As TransmissionRunner)
                Dim input = Path.Combine(Path.GetTempPath(), "Denuncia" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".xml")
                File.Copy(GestAmbienteTests.Esempio("Esempio_Valido.xml"), input)
                Dim made = r.Valida(input)
                Dim uniem = made.Single(Function(f) f.Contains("output") AndAlso f.Contains("_Ricevuta_OK_"))
                Assert.Contains(made, Function(f) f.Contains("backup") AndAlso Path.GetFileName(f) = Path.GetFileName(uniem))
                ' the archive ends with its end-of-central-directory record: no byte follows it
                Dim zip = File.ReadAllBytes(uniem)
                Assert.Equal(New Byte() {&H50, &H4B, 5, 6}, zip.Skip(zip.Length - 22).Take(4).ToArray())

                ' the distinta opens it: signature verified, body decrypted and decoded, LogDistinta page shown
                Dim shown = r.Distinta(uniem, False)
                Assert.Contains("Alfa Meccanica srl", shown(0))
                Assert.Contains("BNCLRA85M41F205C", shown(0))

                ' one byte of the encrypted entry changed: the signature no longer matches and the file is refused
                Dim entries = PlainLogger.ZipHelper.Unzip(uniem)
                Dim cry = entries.Single(Function(e) e.FileName.EndsWith("cry")).Stream
                Dim bytes = CType(cry, MemoryStream).ToArray()
                bytes(bytes.Length \ 2) = bytes(bytes.Length \ 2) Xor CByte(1)
                entries.Single(Function(e) e.FileName.EndsWith("cry")).Stream = New MemoryStream(bytes)
                Dim altered = Path.Combine(Path.GetTempPath(), Path.GetFileName(uniem))
                File.WriteAllBytes(altered, PlainLogger.ZipHelper.Zip(entries).ToArray())
                Dim refused = r.Distinta(altered, False)
                Assert.Equal("", refused(0))
                Assert.Contains("File non prodotto con il software di controllo", refused(1))

                ' with the old-format box the file goes the SignClass/CryptClass way, whose signature it does not carry
                Dim oldWay = r.Distinta(uniem, True)
                Assert.Equal("", oldWay(0))
                Assert.Contains("File non prodotto con il software di controllo", oldWay(1))
                Return True
            End Function)
    End Sub

End Class
