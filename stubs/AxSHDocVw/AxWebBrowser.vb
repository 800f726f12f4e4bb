' Stand-in for AxSHDocVw.AxWebBrowser, the ActiveX web browser control, which has no package here.
' It is a plain read-only text box: Navigate(path) shows the text of the navigated file, with HTML
' tags turned into line breaks and tabs so that a report page stays readable.
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Namespace AxSHDocVw

    Public Class AxWebBrowser
        Inherits TextBox
        Implements ISupportInitialize

        Public Sub New()
            Me.Multiline = True
            Me.ReadOnly = True
            Me.ScrollBars = ScrollBars.Both
            Me.WordWrap = False
            Me.BackColor = System.Drawing.Color.White
        End Sub

        ''' <summary>Stato dell'ActiveX: il sostituto non ne ha bisogno e lo conserva soltanto.</summary>
        Public Property OcxState As AxHost.State

        Public Sub Navigate(ByVal url As String)
            Dim content As String = IO.File.ReadAllText(url)
            If Regex.IsMatch(content, "<\s*(html|body|table|div|p|br)\b", RegexOptions.IgnoreCase) Then
                content = Regex.Replace(content, "<(script|style)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                content = Regex.Replace(content, "<\s*(br|/p|/div|/tr|/h\d|/li|/table)\b[^>]*>", vbCrLf, RegexOptions.IgnoreCase)
                content = Regex.Replace(content, "<\s*/t[dh]\s*>", vbTab, RegexOptions.IgnoreCase)
                content = Regex.Replace(content, "<[^>]*>", "")
                content = Regex.Replace(System.Net.WebUtility.HtmlDecode(content), "(\r?\n[ \t]*){3,}", vbCrLf & vbCrLf)
            End If
            Me.Text = content.Trim()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
