Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' The client certificate the service calls present (ClientCredentials.ClientCertificate). It is
''' the PKCS#12 resource named by My.Settings.CertName, opened with My.Settings.Key; it is read on
''' the first call of Response and kept for the later ones.
''' </summary>
Public Class ResponseCert
    Private _certificate As X509Certificate2

    Public Sub New()
    End Sub

    Public Function Response() As X509Certificate2
        If _certificate Is Nothing Then
            Dim data As Byte() = CType(My.Resources.ResourceManager.GetObject(My.Settings.CertName), Byte())
            If data Is Nothing Then
                Throw New InvalidOperationException(String.Format("Certificato client ""{0}"" non trovato nelle risorse", My.Settings.CertName))
            End If
            _certificate = New X509Certificate2(data, My.Settings.Key)
        End If
        Return _certificate
    End Function
End Class
