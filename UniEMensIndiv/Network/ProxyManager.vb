' Exposes the system default web proxy through a shared method; its private constructor prevents
' creating instances.
Namespace Network
Public Class ProxyManager

    Private Sub New()
    End Sub


    Public Shared Function GetProxy() As System.Net.IWebProxy

        Return System.Net.WebRequest.DefaultWebProxy

    End Function

    Public Shared Sub SetProxy(ByVal oldProxy As System.Net.IWebProxy)


    End Sub
End Class
End Namespace
