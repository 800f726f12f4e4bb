Imports System.Text
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Encrypts and decrypts files, streams and strings with one RC2 cipher. RSA only wraps the RC2 key
''' inside a CipherMessage, so output holds only RC2 ciphertext, and decrypting it needs the same
''' RC2 key and IV.
''' </summary>
Public Class CryptClass

   ''' <summary>
   ''' Created once in New and shared by every method; all encrypt and decrypt paths use the Key and
   ''' IV set on rc2 there.
   ''' </summary>
   Dim rsa As RSACryptoServiceProvider
   Dim rc2 As RC2CryptoServiceProvider

    ''' <summary>
    ''' Dash-separated hex pairs in the format StringToBytes parses: 16 pairs give a 16-byte key and
    ''' 8 pairs an 8-byte IV, the size of one RC2 block.
    ''' </summary>
    Dim m_key As String = "00-00-00-00-00-00-00-00-00-00-00-00-00-00-00-00"
    Dim m_IV As String = "00-00-00-00-00-00-00-00"

    Public Sub New()

        Dim cspParams As New CspParameters
        ' Keeps the RSA key container in the machine key store rather than the current user's
        ' store.
        cspParams.Flags = CspProviderFlags.UseMachineKeyStore

        rsa = New RSACryptoServiceProvider(cspParams)
        rc2 = New RC2CryptoServiceProvider()

        ' The fixed key and IV replace the random ones the provider generated, so any instance can
        ' decrypt what another instance encrypted.
        rc2.Key = StringToBytes(m_key)
        rc2.IV = StringToBytes(m_IV)

    End Sub

    ''' <summary>
    ''' The source is opened before the Try, so a missing source throws before any destination file
    ''' exists. Finally closes both files, and a failure reaches the caller as a raised error rather
    ''' than as False.
    ''' </summary>
    Public Function ExecuteCrypt(ByVal NameFileSrc As String, ByVal NameFileDest As String) As Boolean
        Dim strmInput As Stream = File.OpenRead(NameFileSrc)
        Dim strmOutput As Stream = Nothing

        Try
            strmOutput = File.Create(NameFileDest)
            ExecuteCrypt = ExecuteCrypt(strmInput, strmOutput)

        Catch
            ExecuteCrypt = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
            If strmOutput IsNot Nothing Then strmOutput.Close()
            strmInput.Close()
        End Try
    End Function

    ''' <summary>
    ''' Encrypts all of strmInput from position 0 and writes it to strmOutput starting at its
    ''' beginning. Returns True on success and re-raises any error.
    ''' </summary>
    Public Function ExecuteCrypt(ByVal strmInput As Stream, ByRef strmOutput As Stream) As Boolean

        If Not strmInput Is Nothing Then
            strmInput.Seek(0, SeekOrigin.Begin)
        End If

        If Not strmOutput Is Nothing Then
            strmOutput.Seek(0, SeekOrigin.Begin)
        End If

        Try
            Dim cs1 As Stream = Crypta(strmInput)

            ' Copies the ciphertext across in chunks of at most 2048 bytes until Read returns 0.
            Dim chunkLength As Integer = 2048
            Dim buff(chunkLength) As Byte
            Dim bytesRead As Integer

            ' Crypta returns its stream positioned after the bytes it wrote; without this rewind
            ' the first Read would return 0 and nothing would be copied.
            cs1.Seek(0, SeekOrigin.Begin)
            Do
                bytesRead = cs1.Read(buff, 0, chunkLength)
                If bytesRead <= 0 Then
                    Exit Do
                End If
                strmOutput.Write(buff, 0, bytesRead)
            Loop
            strmOutput.Flush()
            ExecuteCrypt = True

        Catch
            ExecuteCrypt = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    ''' <summary>
    ''' Mirrors the ExecuteCrypt file wrapper, with the same open, close and re-raise behaviour, but
    ''' through the decrypting stream overload.
    ''' </summary>
    Public Function ExecuteDecrypt(ByVal NameFileSrc As String, ByVal NameFileDest As String) As Boolean

        Dim strmInput As Stream = File.OpenRead(NameFileSrc)
        Dim strmOutput As Stream = Nothing

        Try
            strmOutput = File.Create(NameFileDest)
            ExecuteDecrypt = ExecuteDecrypt(strmInput, strmOutput)

        Catch
            ExecuteDecrypt = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
            If strmOutput IsNot Nothing Then strmOutput.Close()
            strmInput.Close()
        End Try
    End Function

    ''' <summary>
    ''' Input must be ExecuteCrypt output made with the same key and IV; otherwise the padding check
    ''' in Decrypta raises an error that is passed on here.
    ''' </summary>
    Public Function ExecuteDecrypt(ByVal strmInput As Stream, ByRef strmOutput As Stream) As Boolean

        If Not strmInput Is Nothing Then
            strmInput.Seek(0, SeekOrigin.Begin)
        End If

        If Not strmOutput Is Nothing Then
            strmOutput.Seek(0, SeekOrigin.Begin)
        End If

        Try
            Dim cs1 As Stream = Decrypta(strmInput)

            Dim buffLen As Integer = 2048
            Dim buff(buffLen) As Byte
            Dim bytesRead As Integer

            ' Decrypta's CopyTo leaves the stream at its end, so this rewind is needed, just as in
            ' ExecuteCrypt.
            cs1.Seek(0, SeekOrigin.Begin)
            Do
                bytesRead = cs1.Read(buff, 0, buffLen)
                If bytesRead <= 0 Then
                    Exit Do
                End If
                strmOutput.Write(buff, 0, bytesRead)
            Loop
            strmOutput.Flush()
            ExecuteDecrypt = True
        Catch
            ExecuteDecrypt = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    ''' <summary>
    ''' Text is encoded as UTF-16, 2 bytes per character: 3 characters give 6 bytes, padded with
    ''' PKCS7 to one 8-byte block, and returned as 8 hex pairs totalling 23 characters.
    ''' </summary>
    Public Function EncryptMessage(ByVal text As String) As String
        ' Create a new instance of the Message class to hold the
        ' details of the encrypted message.
        Dim message As New CipherMessage

        ' Encrypt the plain text into a byte array.
        Dim clearBytes() As Byte = Encoding.Unicode.GetBytes(text.ToCharArray())

        ' Encrypt the key and IV using the RSA provider.
        message.rc2IV = rc2.IV
        Try
            ' RSA with PKCS#1 v1.5 padding (False means no OAEP) wraps only the RC2 key; the
            ' result stays inside message.
            message.rc2Key = rsa.Encrypt(rc2.Key, False)
        Catch ee As CryptographicException
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Console.WriteLine("Encryption Failed. Ensure that the High Encryption Pack is installed.")
            Console.WriteLine("Error Message: " + ee.Message)
            Environment.Exit(0)
        End Try

        ' Create the encryptor and a stream to hold the encrypted data.
        Dim encryptor As ICryptoTransform = rc2.CreateEncryptor()
        Dim encStream As New MemoryStream

        ' Create a new cryptographic stream to write the encrypted data to.
        Dim cs As New CryptoStream(encStream, encryptor, CryptoStreamMode.Write)

        Try
            ' Write the encrypted data to the stream.
            cs.Write(clearBytes, 0, clearBytes.Length)
            ' Flush the data through the buffer.
            cs.FlushFinalBlock()

            ' Set the ciphered data in the message.
            message.cipherBytes = encStream.ToArray

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Console.WriteLine(ex.Message)
        Finally
            encStream.Close()
            cs.Close()
        End Try

        ' Return the cipher data.
        Return BitConverter.ToString(message.cipherBytes)
    End Function

    ''' <summary>
    ''' Reverses EncryptMessage, so text must be hex pairs covering whole 8-byte blocks. An empty
    ''' string fails inside StringToBytes, which needs at least one pair.
    ''' </summary>
    Public Function DecryptMessage(ByVal text As String) As String

        ' Create the decryptor and streams.
        Dim decryptor As ICryptoTransform = rc2.CreateDecryptor()

        Dim encStream As New MemoryStream(StringToBytes(text))
        Dim cs1 As New CryptoStream(encStream, decryptor, CryptoStreamMode.Read)

        Dim ms As New MemoryStream
        Try
            ' Read the decrypted information from the stream.
            cs1.CopyTo(ms)

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Console.WriteLine(ex.Message)
        Finally
            encStream.Close()
            cs1.Close()
        End Try

        ' Return the decrypted value.
        Return Encoding.Unicode.GetString(ms.ToArray())
    End Function

    ''' <summary>
    ''' Reads two hex digits every three characters and skips the separator. For "1A-2B", i=0 gives
    ''' 0x1A and i=3 gives 0x2B; then i=6 is at least 5, which ends the loop with two bytes.
    ''' </summary>
    Private Function StringToBytes(ByVal s As String) As Byte()

        Dim outBytes() As Byte
        Dim i As Integer = 0, k As Integer = -1

        Do
            k += 1
            ' Grows the array by one element per pair, so its length always equals the number of
            ' pairs read.
            ReDim Preserve outBytes(k)
            ' Val with the &H prefix reads the pair as hexadecimal; two hex digits always fit the
            ' 0–255 range of CByte.
            outBytes(k) = CByte(Val("&H" & s.Substring(i, 2)))
            i += 3
        Loop Until i >= s.Length

        Return outBytes
    End Function

    ''' <summary>
    ''' Reads the whole input into one array sized from Length and encrypts it in a single pass,
    ''' returning only the ciphertext. An empty input gives upper bound -1, a zero-length array, and
    ''' one 8-byte padding block.
    ''' </summary>
    Private Function Crypta(ByVal InputStream As Stream) As Stream
        ' Create a instance of the Message.CS class to
        'holds the enrypted session key and encrypted data.
        Dim message As New CipherMessage

        ' Create the streams used for encryption.
        Dim buff(CInt(InputStream.Length - 1)) As Byte
        Dim encStream As MemoryStream

        ' Rewinds so the read starts at byte 0 even if the stream's position was moved.
        InputStream.Seek(0, SeekOrigin.Begin)
        InputStream.Read(buff, 0, buff.Length)

        ' Set the public class variables.
        'Encrypt the session key and assign it
        ' to the Message.cs object.
        message.rc2IV = rc2.IV
        Try
            message.rc2Key = rsa.Encrypt(rc2.Key, False)

        Catch ee As CryptographicException
            Err.Raise(Err.Number, Err.Source, Err.Description & vbCrLf & "Assicurarsi che High Encryption Pack sia installato", Err.HelpFile, Err.HelpContext)
            Environment.Exit(0)
        End Try

        Dim encryptor As ICryptoTransform = rc2.CreateEncryptor()
        encStream = New MemoryStream()
        Dim cs As New CryptoStream(encStream, encryptor, CryptoStreamMode.Write)
        Try
            cs.Write(buff, 0, buff.Length)
            ' Writes the final padded block; without it encStream.ToArray would lack the last
            ' block.
            cs.FlushFinalBlock()

            ' Set the cipher text of the message to the encrypted data.
            message.cipherBytes = encStream.ToArray

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
            encStream.Close()
            cs.Close()
        End Try

        Dim OutputStream As MemoryStream

        ' encStream is closed by the Finally above, so the ciphertext is copied into a new stream,
        ' which is returned positioned at its end.
        OutputStream = New MemoryStream
        OutputStream.Write(message.cipherBytes, 0, message.cipherBytes.Length)
        OutputStream.Flush()
        Return OutputStream
    End Function

    ''' <summary>
    ''' Reads the whole input, decrypts it through a read-mode CryptoStream into a new MemoryStream,
    ''' and returns that stream at its end position. A wrong key or bad padding raises the error
    ''' from CopyTo.
    ''' </summary>
    Private Function Decrypta(ByVal InputStream As Stream) As Stream
        ' Create a new memory stream to hold the decrypted data.
        Dim decryptor As ICryptoTransform = rc2.CreateDecryptor()

        Dim buff2(CInt(InputStream.Length - 1)) As Byte
        Dim encStream As MemoryStream

        InputStream.Seek(0, SeekOrigin.Begin)
        InputStream.Read(buff2, 0, buff2.Length)

        encStream = New MemoryStream(buff2)
        Dim cs2 As New CryptoStream(encStream, decryptor, CryptoStreamMode.Read)
        Dim ms As New MemoryStream
        Try
            ' Read the decrypted data out of the crypto stream and write it to the memory stream.
            cs2.CopyTo(ms)

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Console.WriteLine(ex.Message)
        Finally
            cs2.Close()
        End Try

        ms.Flush()
        Return ms
    End Function

    ''' <summary>
    ''' Groups the ciphertext with the RSA-wrapped RC2 key and the IV; the methods above pass on
    ''' only cipherBytes.
    ''' </summary>
    Protected Class CipherMessage
        Public cipherBytes() As Byte
        Public rc2Key() As Byte
        Public rc2IV() As Byte
    End Class
 End Class
