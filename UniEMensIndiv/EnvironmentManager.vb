' Reads the version setting, which is stored encrypted, and decrypts it with Windows DPAPI; the
' marker "<non valida>" is returned whenever reading, decoding or decrypting fails.
Imports System.Configuration
Imports System.Security.Cryptography

Public Class EnvironmentManager

    ''' <summary>
    ''' Builds the entropy bytes for Unprotect, which must match the bytes used when the setting was
    ''' encrypted.
    ''' </summary>
    Private Shared Function GetEntropy() As Byte()
        Dim result As Byte() = New Byte(8) {}
        result(0) = CType(0, Byte)
        result(1) = CType(0, Byte)
        result(2) = CType(0, Byte)
        result(3) = CType(0, Byte)
        result(4) = CType(0, Byte)
        result(5) = CType(0, Byte)
        result(6) = CType(0, Byte)
        result(7) = CType(0, Byte)
        result(8) = CType(0, Byte)
        Return result
    End Function

    Public Shared Function GetConfiguredVersion() As String
        Dim value As String = String.Empty
        Try
            value = ConfigurationManager.AppSettings.Get("versione")
        Catch ex As Exception
            value = "<non valida>"
        End Try
        Dim result As String = String.Empty
        ' A missing key gives Nothing, which passes this test and then fails in FromBase64String,
        ' so it also ends as the marker.
        If Not (value = "<non valida>") Then
            result = value
            Try
                Dim b64encrypted As Byte() = Convert.FromBase64String(value)
                ' LocalMachine scope ties the ciphertext to this machine, not to one user account.
                Dim decryptedData As Byte() = ProtectedData.Unprotect(b64encrypted, EnvironmentManager.GetEntropy(), DataProtectionScope.LocalMachine)
                Dim decrypted As String = System.Text.Encoding.[Default].GetString(decryptedData)
                result = decrypted
            Catch ex As Exception
                result = "<non valida>"
            End Try
        End If
        Return result
    End Function
End Class
