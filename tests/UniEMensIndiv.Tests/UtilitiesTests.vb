Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Xml.Xsl
Imports Xunit
Imports Utilities

' CryptoHelper and the Utilities helpers the program calls: SignHelper, SerializationHelper, XsltHelper; the program's older CryptClass.
Public Class UtilitiesTests

    ''' <summary>
    ''' The same bytes feed the encryption, signature and serialization tests below, so each test
    ''' compares a result against a known input rather than against another helper's output.
    ''' </summary>
    Private Shared ReadOnly Plain As Byte() = Text.Encoding.UTF8.GetBytes("<UniemensEnvelope><UniemensBody>ricevuta</UniemensBody></UniemensEnvelope>")

    <Fact>
    Public Sub CryptoHelperEncryptsAndDecryptsBackToTheSameBytes()
        ' Encrypt and Decrypt fill their last argument with the produced bytes, so both start as
        ' Nothing and are only read after the calls.
        Dim cipher As Byte() = Nothing, back As Byte() = Nothing
        Using c As New CryptoHelper()
            c.Encrypt(New MemoryStream(Plain), cipher)
            ' Only the first Plain.Length bytes are compared, because the cipher may be longer
            ' than the input once padding is added.
            Assert.NotEqual(Plain, cipher.Take(Plain.Length).ToArray())
            ' Decrypt fills back and also returns a stream, and both must hold the original bytes.
            Dim s = c.Decrypt(New MemoryStream(cipher), back)
            Assert.Equal(Plain, back)
            Assert.Equal(Plain, CType(s, MemoryStream).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub CryptClassDecryptsBackToTheSameBytes()
        Dim cipher As Stream = New MemoryStream(), back As Stream = New MemoryStream()
        Dim c As New UniEMensIndiv.CryptClass()
        ' CryptClass takes output streams rather than byte arrays and reports success with True.
        ' The same cipher stream is then read back, so ExecuteCrypt must leave it readable from
        ' the start.
        Assert.True(c.ExecuteCrypt(New MemoryStream(Plain), cipher))
        Assert.True(c.ExecuteDecrypt(cipher, back))
        Assert.Equal(Plain, CType(back, MemoryStream).ToArray())
    End Sub

    <Fact>
    Public Sub CryptoHelperDoesNotDecryptDataEncryptedWithAnotherKey()
        ' A separate RC2 provider with its own key and an 8-byte IV, matching RC2's block size,
        ' produces a cipher that CryptoHelper's own key did not make.
        Dim other As New RC2CryptoServiceProvider With {.Key = Text.Encoding.ASCII.GetBytes("another-key-1234"), .IV = Text.Encoding.ASCII.GetBytes("other-iv")}
        Dim cipher = other.CreateEncryptor().TransformFinalBlock(Plain, 0, Plain.Length)
        Dim back As Byte() = Nothing
        Using c As New CryptoHelper()
            ' A wrong key may fail on padding and throw, or may decrypt to other bytes. Either way
            ' back must not equal Plain, and when the call throws, back stays Nothing.
            Try
                c.Decrypt(cipher, back)
            Catch ex As CryptographicException
            End Try
            Assert.NotEqual(Plain, back)
        End Using
    End Sub

    <Fact>
    Public Sub SignatureIsAcceptedForItsStreamOnly()
        Dim cry As New MemoryStream(Plain)
        Dim sgn = SignHelper.ExecuteSign(cry)
        ' The signature stream comes back rewound, so Verify can read it without seeking first.
        Assert.Equal(0, sgn.Position)
        Assert.True(SignHelper.Verify(New MemoryStream(Plain), sgn))
        Dim altered = CType(Plain.Clone(), Byte())
        ' Flipping the lowest bit of a single byte is enough to make the stored signature fail.
        altered(5) = altered(5) Xor CByte(1)
        Assert.False(SignHelper.Verify(New MemoryStream(altered), sgn))
        ' A three-byte signature is refused with False rather than an exception.
        Assert.False(SignHelper.Verify(New MemoryStream(Plain), New MemoryStream(New Byte() {1, 2, 3})))
    End Sub

    Public Class Voce
        Public Nome As String
        Public Importo As Integer
    End Class

    <Fact>
    Public Sub SerializationRoundTripsObjectsAndArrays()
        ' A non-ASCII name and a negative amount check that the text encoding and signed integers
        ' survive the round trip.
        Dim voci = {New Voce With {.Nome = "à é", .Importo = 12}, New Voce With {.Nome = "b", .Importo = -3}}
        Dim xml = SerializationHelper.XmlSerialize(voci)
        Assert.Contains("<Voce>", xml)
        Dim back = SerializationHelper.XmlDeserialize(Of Voce())(xml)
        Assert.Equal({"à é", "b"}, back.Select(Function(v) v.Nome).ToArray())
        Assert.Equal(-3, back(1).Importo)
    End Sub

    <Fact>
    Public Sub XsltHelperTransformsWithExtensionObjectAndReportsBadStylesheet()
        Dim tmp = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "xh_" & Guid.NewGuid().ToString("N"))).FullName
        Try
            Dim xslt = Path.Combine(tmp, "t.xslt")
            ' The stylesheet reaches FenviRio through the urn:INPSExtObjects namespace.
            ' AnnoMesePrecedente must turn 2005-01 into 2004-12, crossing the year boundary, while
            ' /D/@i * 2 gives 21 × 2 = 42.
            File.WriteAllText(xslt, "<xsl:stylesheet version='1.0' xmlns:xsl='http://www.w3.org/1999/XSL/Transform' xmlns:ext='urn:INPSExtObjects'>" &
                "<xsl:template match='/'><Root><Voce><Nome><xsl:value-of select='ext:AnnoMesePrecedente(/D/@m)'/></Nome>" &
                "<Importo><xsl:value-of select='/D/@i * 2'/></Importo></Voce></Root></xsl:template></xsl:stylesheet>")
            Dim args As New XsltArgumentList
            args.AddExtensionObject("urn:INPSExtObjects", New FENVIRIO.FenviRio)
            Using input As New MemoryStream(Text.Encoding.UTF8.GetBytes("<D m='2005-01' i='21'/>")),
                  result = XsltHelper.TransformXML(input, xslt, New XmlUrlResolver, New XsltSettings(True, True), args),
                  reader As New XmlTextReader(result)
                reader.MoveToContent()
                ' ReadInnerXml of the Root element yields the Voce element, which is then
                ' deserialized like any serialized Voce.
                Dim v = SerializationHelper.XmlDeserialize(Of Voce)(reader.ReadInnerXml.Trim)
                Assert.Equal("2004-12", v.Nome)
                Assert.Equal(42, v.Importo)
            End Using
            ' The select expression '((' is not valid XPath, so compiling the stylesheet fails.
            File.WriteAllText(xslt, "<xsl:stylesheet version='1.0' xmlns:xsl='http://www.w3.org/1999/XSL/Transform'><xsl:template match='/'><xsl:value-of select='(('/></xsl:template></xsl:stylesheet>")
            ' TransformXML lets the XslCompilerException through instead of returning an empty
            ' result.
            Assert.Throws(Of XslCompilerException)(Function() XsltHelper.TransformXML(New MemoryStream(Text.Encoding.UTF8.GetBytes("<D/>")), xslt, New XmlUrlResolver, New XsltSettings(True, True), Nothing))
        Finally
            Directory.Delete(tmp, True)
        End Try
    End Sub
End Class
