Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Signature check of the older .UniEM format: the "sgn" entry is the RSA signature (SHA1) of the
''' "cry" entry, the stream CryptClass produced. Like CryptClass, the RSA provider is opened in the
''' machine key store, on the program's signing key container.
''' </summary>
Public Class SignClass

    Private Const KeyContainerName As String = "UniEMensIndiv.SignHelper"

    Dim rsa As RSACryptoServiceProvider

    Public Sub New()

        Dim cspParams As New CspParameters
        cspParams.Flags = CspProviderFlags.UseMachineKeyStore
        cspParams.KeyContainerName = KeyContainerName

        rsa = New RSACryptoServiceProvider(cspParams)

    End Sub

    ''' <summary>
    ''' True when sgn is the signature of the whole cry stream (both read from the start); a
    ''' signature that does not match, or cannot be read, gives False.
    ''' </summary>
    Public Function VerifySign(ByVal cry As Stream, ByVal sgn As Stream) As Boolean
        Try
            VerifySign = rsa.VerifyData(ReadAll(cry), New SHA1CryptoServiceProvider(), ReadAll(sgn))
        Catch ex As CryptographicException
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
            VerifySign = False
        End Try
    End Function

    Private Function ReadAll(ByVal strm As Stream) As Byte()
        Dim ms As New MemoryStream
        strm.Seek(0, SeekOrigin.Begin)
        strm.CopyTo(ms)
        strm.Seek(0, SeekOrigin.Begin)
        Return ms.ToArray()
    End Function

End Class
