Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports ICSharpCode.SharpZipLib.Zip
Imports Xunit
Imports UniEMensIndiv

' The start and the utilities through the program's own windows: Index, and Utility with its GestConn, message boxes and
' file dialog, driven as a user would by a timer while each window is modal.
<Collection("Programma")>
Public Class StartAndUtilityTests

    ''' <summary>
    ''' Runs show, which opens a modal window, while a timer tries the steps in order on the open windows: a step that
    ''' returns False is tried again at the next tick.
    ''' </summary>
    Private Shared Sub Drive(ByVal show As Action, ParamArray steps As Func(Of Boolean)())
        Dim current As Integer = 0
        Dim timer As New Timer With {.Interval = 250}
        Dim clock As Stopwatch = Stopwatch.StartNew()
        AddHandler timer.Tick, Sub()
                                   If current < steps.Length AndAlso steps(current)() Then current += 1
                                   ' A step that never succeeds must not leave the modal windows open.
                                   If clock.Elapsed.TotalSeconds > 30 Then
                                       For Each f In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                                           f.Close()
                                       Next
                                   End If
                               End Sub
        timer.Start()
        Try
            show()
        Finally
            timer.Dispose()
        End Try
        Assert.Equal(steps.Length, current)
    End Sub

    ''' <summary>The control with this name on the last visible window that has one.</summary>
    Private Shared Function Find(Of T As Control)(ByVal name As String) As T
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse()
            Dim found As Control() = f.Controls.Find(name, True)
            If found.Length > 0 AndAlso f.Visible Then Return CType(found(0), T)
        Next
        Return Nothing
    End Function

    ''' <summary>Clicks the visible button with this text on the last window opened (a message box, a dialog).</summary>
    Private Shared Function Press(ByVal text As String) As Boolean
        Dim forms As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
        If forms.Count = 0 Then Return False
        Dim button As Button = Descendants(forms.Last()).OfType(Of Button)().FirstOrDefault(Function(b) b.Visible AndAlso b.Text.Replace("&", "") = text)
        If button Is Nothing Then Return False
        Later(button)
        Return True
    End Function

    Private Shared Iterator Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        For Each child As Control In c.Controls
            Yield child
            For Each d In Descendants(child)
                Yield d
            Next
        Next
    End Function

    Private Shared Function Click(ByVal name As String) As Boolean
        Dim b As Button = Find(Of Button)(name)
        If b Is Nothing OrElse Not b.Visible Then Return False
        Later(b)
        Return True
    End Function

    ''' <summary>
    ''' Clicks after the timer's tick has returned: a click that opens another modal window would otherwise hold the
    ''' tick, and Mono's timer does not tick again while it is busy.
    ''' </summary>
    Private Shared Sub Later(ByVal b As Button)
        b.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick))
    End Sub

    <Fact>
    Public Sub Start_IndexShowsItsVersionLineAndButtons_AndTheLogIsWritten()
        Using index As New Index()
            index.Show()
            Application.DoEvents()
            Assert.StartsWith("Software di Controllo Versione", index.Controls.Find("lblVers", True)(0).Text)
            For Each name In {"btnElabora", "btn_util", "btnEsc"}
                Assert.True(index.Controls.Find(name, True)(0).Visible, name)
            Next
            Assert.Contains("Inizio esecuzione applicazione", File.ReadAllText(PlainLogger.PlainLogger.FileName))
        End Using
    End Sub

    <Fact>
    Public Sub ConnectionSettings_SavedWithTheValuesTyped_ConnessioneDirettaDeletesThem_RitornoGoesBack()
        File.Delete(FilesManager.File_ConnPath)
        Dim typed As New Dictionary(Of String, String) From {{"txtServer", "proxy.local"}, {"txtPorta", "3128"}, {"txtUtente", "mario"}, {"txtDominio", "UFFICIO"}}
        Dim utility As New Utility()
        Drive(Sub() utility.Display(True),
              Function() Click("btnConn"),
              Function()
                  If Find(Of TextBox)("txtServer") Is Nothing Then Return False
                  For Each kv In typed
                      Find(Of TextBox)(kv.Key).Text = kv.Value
                  Next
                  Return Click("btnOK")
              End Function,
              Function() Find(Of TextBox)("txtServer") Is Nothing AndAlso File.Exists(FilesManager.File_ConnPath) AndAlso Click("btnConn"),
              Function()
                  ' Opened again, the window shows the saved values and offers the direct connection.
                  Dim server As TextBox = Find(Of TextBox)("txtServer")
                  If server Is Nothing OrElse Not Find(Of Button)("btnRipristina").Visible Then Return False
                  Assert.Equal("proxy.local", server.Text)
                  Assert.Equal("mario", Find(Of TextBox)("txtUtente").Text)
                  Return Click("btnRipristina")
              End Function,
              Function() Find(Of TextBox)("txtServer") Is Nothing AndAlso Click("btnTorna"))
        utility.Dispose()

        Assert.False(File.Exists(FilesManager.File_ConnPath))
    End Sub

    <Fact>
    Public Sub ConnectionSettings_SaveWritesTheFourValuesInTheirOrder()
        File.Delete(FilesManager.File_ConnPath)
        Dim gc As New GestConn()
        Drive(Sub() gc.Display(FilesManager.File_ConnPath, True),
              Function()
                  If Not gc.Visible Then Return False
                  Find(Of TextBox)("txtServer").Text = "proxy.local"
                  Find(Of TextBox)("txtPorta").Text = "3128"
                  Find(Of TextBox)("txtDominio").Text = "UFFICIO"
                  Return Click("btnOK")
              End Function)
        Assert.True(gc.Continua)
        Dim saved As XElement = XElement.Load(FilesManager.File_ConnPath)
        Assert.Equal({"Utente", "Dominio", "NomeServer", "NumeroPorta"}, saved.Elements().Select(Function(e) e.Name.LocalName).ToArray())
        Assert.Equal({"", "UFFICIO", "proxy.local", "3128"}, saved.Elements().Select(Function(e) e.Value.Trim()).ToArray())
        File.Delete(FilesManager.File_ConnPath)
    End Sub

    <Fact>
    Public Sub ConnectionSettings_AllFieldsEmptyIsRefusedAndNothingIsSaved()
        File.Delete(FilesManager.File_ConnPath)
        Dim gc As New GestConn()
        Drive(Sub() gc.Display(FilesManager.File_ConnPath, True),
              Function() gc.Visible AndAlso Click("btnOK"),
              Function() Press("OK"),
              Function() gc.Visible AndAlso Click("btnTorna"))
        Assert.False(gc.Continua)
        Assert.False(File.Exists(FilesManager.File_ConnPath))
    End Sub

    <Fact>
    Public Sub PreparaLog_ZipsTheLogsTheOldArchivesAndTheRunLogs()
        Dim target As String = Path.Combine(Path.GetTempPath(), "PreparaLog_" & Guid.NewGuid().ToString("N") & ".zip")
        ' Named as Utility names it (the application folder ends with a separator when the program runs).
        Dim oldLogs As String = FilesManager.Folder_AppPath & "OldLogs"
        Directory.CreateDirectory(oldLogs)
        Dim made As String() = {Path.Combine(FilesManager.Folder_AppPath, "prova.log"), Path.Combine(oldLogs, "vecchi.zip"),
                                FilesManager.File_LOGPath, FilesManager.File_CCLOGPath}
        For Each f In made
            File.WriteAllText(f, "contenuto di " & Path.GetFileName(f))
        Next
        File.WriteAllText(Path.Combine(FilesManager.Folder_AppPath, "nota.txt"), "non un log")

        Dim utility As New Utility()
        Drive(Sub() utility.Display(True),
              Function() Click("btnPreparaLOG"),
              Function() Press("OK"),
              Function()
                  ' The file dialog: its file name box, then Save.
                  Dim forms As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                  Dim name As ComboBox = Descendants(forms.Last()).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                  If name Is Nothing Then Return False
                  name.Text = target
                  Return Press("Save")
              End Function,
              Function() Press("No"),
              Function() Click("btnTorna"))
        utility.Dispose()

        Dim names As New List(Of String)
        Using zf As New ICSharpCode.SharpZipLib.Zip.ZipFile(target)
            For Each entry As ZipEntry In zf
                names.Add(Path.GetFileName(entry.Name))
            Next
        End Using
        For Each f In made
            Assert.True(names.Contains(Path.GetFileName(f)), Path.GetFileName(f) & " not in " & String.Join(", ", names))
            File.Delete(f)
        Next
        Assert.DoesNotContain("nota.txt", names)
        ' the archive ends with its end-of-central-directory record: no byte follows it
        Dim zip As Byte() = File.ReadAllBytes(target)
        Assert.Equal(New Byte() {&H50, &H4B, 5, 6}, zip.Skip(zip.Length - 22).Take(4).ToArray())
        File.Delete(target)
    End Sub
End Class
