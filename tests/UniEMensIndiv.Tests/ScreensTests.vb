Imports System.IO
Imports System.Xml.Linq
Imports Xunit
Imports UniEMensIndiv
Imports WinForms = System.Windows.Forms

' The phase-2 error screens (AzSenzaCC, ErroriListaPosPA, ErroriEnpals) shown by the window's Esito button, with
' "Continua l'elaborazione" going on to phase 3 and "Termina" stopping. "Mostra dati aziendali", the viewers and
' their CSV export, and CCViewerEnforcerer before saving. Everything is clicked in the program's own windows.
<Collection("Programma")>
Public Class ScreensTests

    Public Class ScreensRunner
        Inherits GestAmbienteTests.ProgramRunner

        Private Shared Sub Click(ByVal f As WinForms.Control, ByVal name As String)
            CType(Find(f, name), WinForms.Button).PerformClick()
        End Sub

        ''' <summary>
        ''' Runs phases 1-4 on the file (OK), then clicks the main window's buttons in turn. Each modal window that
        ''' opens is noted in "seen" with what it shows, and left with the buttons given for its type (e.g.
        ''' "AzSenzaCC=btnContinua", "CCViewerSelector=btnPosDMAG,btnTorna"); a file dialog is cancelled after the
        ''' export's CSV is read. Returns what was seen and whether phase 3 ran.
        ''' </summary>
        Public Function Run(ByVal inputFile As String, ByVal validazione As Boolean, ByVal buttons As String(), ByVal dialogButtons As String()) As Dictionary(Of String, String)
            Dim r As New Dictionary(Of String, String) From {{"seen", ""}}
            Dim ga As New GestAmbiente()
            ga.Init(Nothing)
            Dim answers = dialogButtons.ToDictionary(Function(s) s.Split("="c)(0), Function(s) s.Split("="c)(1).Split(","c))
            Dim handled As New List(Of WinForms.Form)
            Dim pending As New List(Of WinForms.Form)
            Dim timer As New WinForms.Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       For Each f In WinForms.Application.OpenForms.Cast(Of WinForms.Form)().Where(Function(x) x.Visible AndAlso x.Modal).ToList()
                                           Dim name = f.GetType().Name
                                           ' a window is answered on the tick after it appears, once its Shown handler ran
                                           If Not pending.Contains(f) Then
                                               pending.Add(f)
                                           ElseIf answers.ContainsKey(name) Then
                                               If handled.Contains(f) Then Continue For
                                               handled.Add(f)
                                               r("seen") &= name & ";"
                                               If TypeOf f Is DisplayErrori.AzSenzaCC OrElse TypeOf f Is DisplayErrori.ErroriListaPosPA OrElse TypeOf f Is DisplayErrori.ErroriEnpals Then
                                                   Dim list = CType(Find(f, "List"), WinForms.ListView)
                                                   r(name) = String.Join("|", list.Items.Cast(Of WinForms.ListViewItem)().Select(Function(i) String.Join(" ", i.SubItems.Cast(Of WinForms.ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))))
                                               ElseIf TypeOf f Is CCViewerSelector Then
                                                   r(name) = String.Join(" ", {"btnPosContributiva", "btnPosPA", "btnPosSportSpett", "btnPosDMAG"}.Select(Function(b) Find(f, b).Enabled.ToString()))
                                               ElseIf TypeOf f Is CCViewer Then
                                                   r(name) = Find(f, "txtMsg").Text & ": " & File.ReadAllText(FilesManager.File_CCViewerLoadTempFile)
                                               End If
                                               ' clicked after the tick, so that the timer goes on answering the windows these open
                                               f.BeginInvoke(New Action(Sub()
                                                                            For Each b In answers(name)
                                                                                Click(f, b)
                                                                            Next
                                                                        End Sub))
                                           ElseIf Not f.GetType().Namespace.StartsWith("UniEMensIndiv") Then
                                               ' Mono's message box or file dialog
                                               r("seen") &= name & ";"
                                               If File.Exists(FilesManager.File_CCViewerExportTempFile) Then r("csv") = File.ReadAllText(FilesManager.File_CCViewerExportTempFile)
                                               f.Close()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            FilesManager.IsTestRun = Not validazione
            Dim g As GestUniEMensIndiv = GestUniEMensIndiv.InitForm(If(validazione, ModalitaEsecuzioneEnum.VALIDAZIONE, ModalitaEsecuzioneEnum.PROVA), Nothing)
            AddHandler g.Shown, Sub() g.BeginInvoke(New Action(
                Sub()
                    For Each b In {"btnOK"}.Concat(buttons)
                        Click(g, b)
                    Next
                    Find(g, "btnSaveUniEMAs").Visible = False
                    g.Close()
                End Sub))
            g.Display(inputFile, Nothing)
            timer.Stop()
            g.Dispose()
            r("fase3") = (XElement.Load(FilesManager.File_LOGPath).Name.LocalName = "EsitoControlli").ToString()
            Return r
        End Function
    End Class

    ''' <summary>The sample that calls all four services, with the given text replaced, in a file of its own.</summary>
    Private Shared Function Denuncia(ByVal name As String, ByVal sostituzioni As String()) As String
        Dim testo = File.ReadAllText(GestAmbienteTests.Esempio("Esempio_Valido.xml"))
        For i As Integer = 0 To sostituzioni.Length - 1 Step 2
            testo = testo.Replace(sostituzioni(i), sostituzioni(i + 1))
        Next
        Dim uscita = Path.Combine(Path.GetTempPath(), name & ".xml")
        File.WriteAllText(uscita, testo)
        Return uscita
    End Function

    Private Shared Function Run(ByVal inputFile As String, ByVal validazione As Boolean, ByVal buttons As String(), ParamArray dialogButtons As String()) As Dictionary(Of String, String)
        Return GestAmbienteTests.WithProgram(Function(runner As ScreensRunner) runner.Run(inputFile, validazione, buttons, dialogButtons))
    End Function

    ' a second position, whose Matricola the service does not know
    Private Shared ReadOnly PosizioneIgnota As String() = {"<ListaPosPA>", "<PosContributiva><Matricola>5509999990</Matricola></PosContributiva><ListaPosPA>"}

    <Fact>
    Public Sub AzSenzaCCListsTheUnknownPositionAndContinuaGoesOnToPhase3()
        Dim r = Run(Denuncia("ScreensAzSenzaCC", PosizioneIgnota), False, {"btn_CC"}, "AzSenzaCC=btnContinua")

        Assert.Equal("AzSenzaCC;", r("seen"))
        Assert.Equal("5509999990 2024 03", r("AzSenzaCC"))
        Assert.Equal("True", r("fase3"))
    End Sub

    <Fact>
    Public Sub TerminaOnErroriListaPosPAStopsBeforePhase3()
        Dim r = Run(Denuncia("ScreensPosPA", {"<CFAzienda>80012345678</CFAzienda>", "<CFAzienda>80099999999</CFAzienda>"}), False, {"btn_CC"}, "ErroriListaPosPA=btnEsc")

        Assert.Equal("ErroriListaPosPA;", r("seen"))
        Assert.StartsWith("01234567890 00001 80099999999 00002 2024-03", r("ErroriListaPosPA"))
        Assert.Equal("False", r("fase3"))
    End Sub

    <Fact>
    Public Sub SportSpetGroupTheServiceDoesNotKnowGoesToErroriEnpals()
        Dim r = Run(Denuncia("ScreensEnpals", {"<CodiceGruppo>123456</CodiceGruppo>", "<CodiceGruppo>654321</CodiceGruppo>"}), False, {"btn_CC"}, "ErroriEnpals=btnContinua")

        Assert.Equal("ErroriEnpals;", r("seen"))
        Assert.Equal("654321 001 2024-03", r("ErroriEnpals"))
        Assert.Equal("True", r("fase3"))
    End Sub

    <Fact>
    Public Sub MostraDatiAziendaliShowsEachSectionAndExportsItsCSV()
        Dim r = Run(Denuncia("ScreensDati", {}), False, {"btnMostraCC"}, "CCViewerSelector=btnPosDMAG,btnTorna", "CCViewer=btnEsporta,btnTorna")

        Assert.Equal("True True True True", r("CCViewerSelector"))
        Assert.StartsWith("Dati aziendali: PosAgri: ", r("CCViewer"))
        Assert.Contains("058091", r("CCViewer"))
        Assert.Equal({"CIDA,AnnoMeseDenuncia,Esito,MotivoErrore,CodiceFiscale,CodiceISTATAzienda,CodiceProgressivoAzienda,TipoDitta1,TipoDitta2",
                      """12345678"",""202403"",""0"","""",""01234567890"",""058091"",""001"",""1"",""0"""},
                     r("csv").Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub SavingAsksToViewTheDMAGDataFirstAndSavesOnceSeen()
        Dim r = Run(Denuncia("ScreensSalva", {}), True, {"btnSaveUniEMAs", "btnSaveUniEMAs"},
                    "CCViewerEnforcerer=ctnVisualizza", "CCViewerSelector=btnPosDMAG,btnTorna", "CCViewer=btnTorna")

        ' first click: the warning, then the data; second click: the save dialog (cancelled)
        Assert.StartsWith("CCViewerEnforcerer;CCViewerSelector;CCViewer;", r("seen"))
        Dim dopo = r("seen").Substring("CCViewerEnforcerer;CCViewerSelector;CCViewer;".Length)
        Assert.NotEqual("", dopo)
        Assert.DoesNotContain("CCViewer", dopo)
    End Sub

End Class
