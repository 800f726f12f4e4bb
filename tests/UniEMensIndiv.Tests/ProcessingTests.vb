Imports System.IO
Imports System.Reflection
Imports Xunit
Imports UniEMensIndiv
Imports WinForms = System.Windows.Forms

' "Prova di validazione" behind the gate, phases 0-4 in the program's window, with the Esito screens
' (Log, LogGravita, GestGravita) clicked as a user clicks them.
<Collection("Programma")>
Public Class ProcessingTests

    ''' <summary>
    ''' Runs inside the program's domain (see Runs). Each Run is a whole session of the main window,
    ''' and its results come back as a dictionary of strings.
    ''' </summary>
    Public Class ProcessingRunner
        Inherits GestAmbienteTests.ProgramRunner
        ''' <summary>An element that Run removes from the fetched Index.xml before the window opens.</summary>
        Public DropFromIndex As String

        ''' <summary>
        ''' Fetches the collections, opens the window on the file in Prova mode and clicks the given buttons of
        ''' the main window in turn. A dialog that opens is noted with the report it shows and left with the button
        ''' named for its type (e.g. "GestGravita=btnAnnulla"). Returns the window's texts and what was seen.
        ''' </summary>
        Public Function Run(ByVal inputFile As String, ByVal buttons As String(), ByVal dialogButtons As String()) As Dictionary(Of String, String)
            ' dialogs starts empty so that each dialog seen can be appended as name; and a run
            ' with no dialogs compares equal to an empty string.
            Dim r As New Dictionary(Of String, String) From {{"dialogs", ""}}
            Dim ga As New GestAmbiente()
            ' Init fetches the collections, and ComponentiInizializzati is reported as init.
            ga.Init(Nothing)
            r("init") = ga.ComponentiInizializzati.ToString()
            If DropFromIndex IsNot Nothing Then
                ' Removed after Init, so the window opens on a fetched Index.xml that lacks the
                ' element, e.g. VersProt.
                Dim index = XDocument.Load(FilesManager.File_IndexPath)
                index.Descendants(DropFromIndex).Remove()
                index.Save(FilesManager.File_IndexPath)
            End If
            ' Each answer is split at =, so GestGravita=btnAnnulla maps GestGravita to btnAnnulla.
            ' Two answers for one type would make ToDictionary throw.
            Dim answers = dialogButtons.ToDictionary(Function(s) s.Split("="c)(0), Function(s) s.Split("="c)(1))
            Dim seen As New List(Of WinForms.Form)
            ' A WinForms timer ticks on the UI thread even while a modal dialog runs its own loop,
            ' so it can find and answer the dialogs that the clicks open.
            Dim timer As New WinForms.Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       ' Copied with ToList because closing a form changes
                                       ' OpenForms during the loop.
                                       For Each f In WinForms.Application.OpenForms.Cast(Of WinForms.Form)().Where(Function(x) x.Visible).ToList()
                                           Dim name = f.GetType().Name
                                           ' Message boxes are noted by type name and closed
                                           ' without an answer.
                                           If name.Contains("MessageBox") Then
                                               r("dialogs") &= name & ";"
                                               f.Close()
                                           ElseIf answers.ContainsKey(name) Then
                                               ' A dialog is noted, and its report read, only once,
                                               ' although its button is clicked on every tick until
                                               ' it is gone.
                                               If Not seen.Contains(f) Then
                                                   seen.Add(f)
                                                   r("dialogs") &= name & ";"
                                                   ' GestGravita shows LogErrForzati.html and the other
                                                   ' dialogs show LogControlli.html; the report is read
                                                   ' when the dialog appears.
                                                   r(name) = File.ReadAllText(Path.Combine(FilesManager.Folder_TempPath, If(name = "GestGravita", "LogErrForzati.html", "LogControlli.html")))
                                               End If
                                               CType(Find(f, answers(name)), WinForms.Button).PerformClick()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            FilesManager.IsTestRun = True
            Dim g As GestUniEMensIndiv = GestUniEMensIndiv.InitForm(ModalitaEsecuzioneEnum.PROVA, Nothing)
            ' The clicks are posted with BeginInvoke, so they run after Shown returns, inside the
            ' loop of Display. Closing the window there ends Display.
            AddHandler g.Shown, Sub() g.BeginInvoke(New Action(
                Sub()
                    For Each b In buttons
                        CType(Find(g, b), WinForms.Button).PerformClick()
                    Next
                    ' Labels and button visibility are read before Close, while the controls still
                    ' exist.
                    For Each l In {"lblProva", "lblValida", "lblControllo", "lblZippatura", "lblMSG"}
                        r(l) = Find(g, l).Text
                    Next
                    For Each b In {"btn_V", "btn_ctrl", "btn_ctrl1"}
                        r(b) = Find(g, b).Visible.ToString()
                    Next
                    ' The grade is a private field, read by reflection. CStr turns it into the 1,
                    ' 2 or 3 that the grading test compares.
                    r("gravita") = CStr(GetType(GestUniEMensIndiv).GetField("m_Gravita", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(g))
                    r("emens") = g.IsEMens.ToString()
                    g.Close()
                End Sub))
            g.Display(inputFile, Nothing)
            ' Display has returned, so the timer is stopped and the window disposed before the
            ' files are read.
            timer.Stop()
            g.Dispose()
            r("temp") = String.Join(";", Directory.GetFiles(FilesManager.Folder_TempPath).Select(AddressOf Path.GetFileName))
            ' Only the first *_Forz.xml is reported, as name:content; the value is empty when none
            ' was written.
            Dim forz = Directory.GetFiles(FilesManager.Folder_TempPath, "*_Forz.xml")
            r("forz") = If(forz.Any(), Path.GetFileName(forz(0)) & ":" & File.ReadAllText(forz(0)), "")
            ' Counts the .UniEM files in the output folder; in Prova mode the tests expect none.
            r("uniem") = Directory.GetFiles(FilesManager.Folder_OutputPath, "*.UniEM").Length.ToString()
            Return r
        End Function
    End Class

    ''' <summary>Runs each file in one program domain against the stand-in on a free port.</summary>
    Private Shared Function Runs(ParamArray files As Tuple(Of String, String(), String())()) As List(Of Dictionary(Of String, String))
        ' The tuples run in order in one domain, so each list element matches the file at the same
        ' position.
        Return GestAmbienteTests.WithProgram(Function(runner As ProcessingRunner) files.Select(Function(t) runner.Run(GestAmbienteTests.Esempio(t.Item1), t.Item2, t.Item3)).ToList())
    End Function

    Private Shared Function Ok(ByVal file As String, ParamArray buttons As String()) As Tuple(Of String, String(), String())
        ' btnOK starts phases 0-4 before the extra buttons are clicked. The default answers go
        ' back from Log and LogGravita and continue from GestGravita.
        Return Tuple.Create(file, {"btnOK"}.Concat(buttons).ToArray(), {"Log=btnTorna", "LogGravita=btnTorna", "GestGravita=btnContinua"})
    End Function

    <Fact>
    Public Sub ProvaRunsPhases0To4AndMakesNoFile()
        Dim r = Runs(Ok("Esempio_Valido.xml"))(0)
        Assert.Equal("True", r("init"))
        Assert.Equal({"PROVA DI VALIDAZIONE FLUSSO UNIEMENS", " completata con successo.", " esito positivo ", " non previste."},
                     {r("lblProva"), r("lblValida"), r("lblControllo"), r("lblZippatura")})
        Assert.Equal("Validazione file completata con successo ", r("lblMSG"))
        Assert.Equal({"0", ""}, {r("uniem"), r("dialogs")})
    End Sub

    <Fact>
    Public Sub AnIndexWithoutVersProtStopsAtPhase0()
        Dim r = GestAmbienteTests.WithProgram(Function(runner As ProcessingRunner)
                                                  ' Set before Run, so Run strips VersProt from
                                                  ' Index.xml after Init; no dialog answers are
                                                  ' needed.
                                                  runner.DropFromIndex = "VersProt"
                                                  Return runner.Run(GestAmbienteTests.Esempio("Esempio_Valido.xml"), {"btnOK"}, {})
                                              End Function)
        Assert.Equal("Elaborazione terminata per presenza errori ", r("lblMSG"))
        ' lblControllo stays empty because the run stopped before the controls.
        Assert.Equal("", r("lblControllo"))
    End Sub

    <Fact>
    Public Sub EMensFileGoesThroughThePhasesWithItsOwnCollection()
        Dim r = Runs(Ok("Esempio_EMens.xml"))(0)
        Assert.Equal({"PROVA DI VALIDAZIONE FLUSSO EMENS", "True"}, {r("lblProva"), r("emens")})
        ' Phase 2 asked the service for the position (CarContrEMens2) and merged it; phase 3 ran EMens.xslt.
        Assert.Contains("Esempio_EMens_CC.xml", r("temp"))
        Assert.Equal("Validazione file completata con successo ", r("lblMSG"))
    End Sub

    <Fact>
    Public Sub Gravity2_LogGravitaThenGestGravitaForcesWritesForzAndGoesOn()
        ' btn_ctrl1 opens LogGravita and btn_Gest1 opens GestGravita. GestGravita is answered with
        ' btnContinua, so the errors are forced.
        Dim r = Runs(Ok("Esempio_Gravita2.xml", "btn_ctrl1", "btn_Gest1"))(0)
        Assert.Equal("LogGravita;GestGravita;", r("dialogs"))
        Assert.Contains("E204", r("LogGravita"))
        Assert.Contains("W101", r("LogGravita"))
        Assert.Contains("E204", r("GestGravita"))
        ' Both declarations in error are marked Forzato, with the codes forced, in the copy of the checked file.
        Assert.StartsWith("Esempio_Gravita2_UNIEMensTCTL_Forz.xml:", r("forz"))
        Assert.Contains("<DenunciaIndividuale Forzato=""1"">", r("forz"))
        Assert.Contains("<Forzatura>E201</Forzatura>", r("forz"))
        Assert.Contains("<Forzatura>E204</Forzatura>", r("forz"))
        Assert.Equal("Validazione file completata con successo ", r("lblMSG"))
    End Sub

    <Fact>
    Public Sub XsdErrorStopsAtPhase1AndEsitoListsTheErrors()
        ' btn_V opens the Log dialog with the XSD errors, which include the AnnoMeseDenuncia
        ' element.
        Dim r = Runs(Ok("Esempio_ErroreXSD.xml", "btn_V"))(0)
        Assert.Equal({" non effettuata: presenti errori.", "", "Elaborazione terminata per presenza errori "}, {r("lblValida"), r("lblControllo"), r("lblMSG")})
        Assert.Equal("Log;", r("dialogs"))
        Assert.Contains("AnnoMeseDenuncia", r("Log"))
    End Sub

    <Fact>
    Public Sub ExtendedChecksAreGradedByTheWorstError()
        ' Three runs in one domain, one per grade sample; the results are read in the same order.
        Dim r = Runs(Ok("Esempio_Gravita1.xml"), Ok("Esempio_Gravita2.xml"), Ok("Esempio_Gravita3.xml"))
        Assert.Equal({"1", "2", "3"}, r.Select(Function(x) x("gravita")).ToArray())
        ' 1 and 2 suspend and offer LogGravita and forcing; 3 stops and offers only the Log.
        Assert.Equal({"True", "True", "False"}, r.Select(Function(x) x("btn_ctrl1")).ToArray())
        Assert.Equal({"False", "False", "True"}, r.Select(Function(x) x("btn_ctrl")).ToArray())
    End Sub

    <Fact>
    Public Sub Gravity1GoesOnWithoutForcing_AnnullaStopsWithoutForcedFile()
        ' The same clicks, but GestGravita is answered with btnAnnulla, so the run stops and no
        ' forced file is written.
        Dim r = Runs(Ok("Esempio_Gravita1.xml", "btn_ctrl1", "btn_Gest1"),
                     Tuple.Create("Esempio_Gravita2.xml", {"btnOK", "btn_ctrl1", "btn_Gest1"}, {"LogGravita=btnTorna", "GestGravita=btnAnnulla"}))
        Assert.Equal({"LogGravita;", "Validazione file completata con successo "}, {r(0)("dialogs"), r(0)("lblMSG")})
        Assert.Equal("", r(0)("forz"))
        Assert.Equal({"LogGravita;GestGravita;", "Elaborazione terminata per presenza errori "}, {r(1)("dialogs"), r(1)("lblMSG")})
        Assert.Equal("", r(1)("forz"))
    End Sub

End Class
