Imports System.IO
Imports System.Xml
Imports System.Xml.Xsl
Imports Xunit

' The validators New2005.Validatore and Utilities.Validatore and
' the two XSLT transforms, on a small schema made here.
Public Class ValidatoreTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test writes into its own directory, and
    ''' Dispose removes it.
    ''' </summary>
    Private ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "va_" & Guid.NewGuid().ToString("N"))).FullName
    Private ReadOnly Xsd As String = Path.Combine(Dir, "Den.xsd")
    Private ReadOnly Good As String = Path.Combine(Dir, "good.xml")
    Private ReadOnly Bad As String = Path.Combine(Dir, "bad.xml")

    Public Sub New()
        ' The schema requires AnnoMeseDenuncia, CFAzienda and an xs:int Importo, in that order,
        ' inside Azienda.
        File.WriteAllText(Xsd, "<xs:schema xmlns:xs='http://www.w3.org/2001/XMLSchema'><xs:element name='Azienda'><xs:complexType><xs:sequence>" &
            "<xs:element name='AnnoMeseDenuncia' type='xs:string'/><xs:element name='CFAzienda' type='xs:string'/>" &
            "<xs:element name='Importo' type='xs:int'/></xs:sequence></xs:complexType></xs:element></xs:schema>")
        File.WriteAllText(Good, "<Azienda><AnnoMeseDenuncia>2005-01</AnnoMeseDenuncia><CFAzienda>12345678903</CFAzienda><Importo>10</Importo></Azienda>")
        File.WriteAllText(Bad, "<Azienda><AnnoMeseDenuncia>2005-01</AnnoMeseDenuncia><CFAzienda>12345678903</CFAzienda>" & vbLf & "<Importo>abc</Importo></Azienda>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>Validates good and bad with validate(file, writer) and returns the bad file's report.</summary>
    Private Function Check(validate As Func(Of String, XmlTextWriter, Boolean)) As XElement
        ' Only the bad file's report is kept. The good file's writer goes to a StringWriter that
        ' is never read.
        Dim sw As New StringWriter
        Assert.True(validate(Good, New XmlTextWriter(New StringWriter)))
        Assert.False(validate(Bad, New XmlTextWriter(sw)))
        Dim report = XElement.Parse(sw.ToString())
        ' Single requires exactly one Errore. The CFAzienda and AnnoMeseDenuncia attributes come
        ' from the elements read before the failing one, and a Fine element closes the report.
        Dim err = report.Element("Errori").Elements("Errore").Single()
        Assert.Equal("12345678903", CStr(err.Attribute("CFAzienda")))
        Assert.Equal("2005-01", CStr(err.Attribute("AnnoMeseDenuncia")))
        Assert.Equal("2", CStr(err.Attribute("riga")))
        Assert.NotNull(report.Element("Fine"))
        Return err
    End Function

    <Fact>
    Public Sub New2005ValidatoreListsSchemaErrorsWithTheirCompany()
        Dim err = Check(Function(f, w) New Validatore.New2005.Validatore(Xsd).Validate(f, w))
        Assert.Contains("Valore errato: abc", err.Value)
    End Sub

    <Fact>
    Public Sub UtilitiesValidatoreListsSchemaErrorsFromAStream()
        Check(Function(f, w) New Utilities.Validatore(Xsd).Validate(New MemoryStream(File.ReadAllBytes(f)), w))
    End Sub

    <Fact>
    Public Sub ValidatorsGiveTheResultOfAStreamWithoutAReport()
        For Each validate As Func(Of Stream, Boolean) In {
                Function(s) New Validatore.New2005.Validatore(Xsd).Validate(s, Nothing),
                Function(s) New Utilities.Validatore(Xsd).Validate(s, Nothing)}
            ' With Nothing as the writer, both validators still return the outcome, True for good
            ' and False for bad, without writing a report.
            Assert.True(validate(New MemoryStream(File.ReadAllBytes(Good))))
            Assert.False(validate(New MemoryStream(File.ReadAllBytes(Bad))))
        Next
    End Sub

    <Fact>
    Public Sub AnEmptyElementDoesNotTakeTheNextValues()
        ' CFAzienda is empty here. The CFAzienda attribute must then be absent, not filled with a
        ' value read later in the document.
        File.WriteAllText(Bad, "<Azienda><AnnoMeseDenuncia>2005-01</AnnoMeseDenuncia><CFAzienda/>" & vbLf & "<Importo>abc</Importo></Azienda>")
        Dim sw As New StringWriter
        Assert.False(New Validatore.New2005.Validatore(Xsd).Validate(Bad, New XmlTextWriter(sw)))
        Assert.Null(XElement.Parse(sw.ToString()).Element("Errori").Element("Errore").Attribute("CFAzienda"))
    End Sub

    <Fact>
    Public Sub UtilitiesValidatoreRaisesAFileThatIsNotWellFormed()
        File.WriteAllText(Bad, "<Azienda><AnnoMeseDenuncia>2005-01</Azienda>")
        ' A file that is not well-formed raises XmlException from both the path and the stream
        ' overloads, rather than appearing as a report entry.
        Assert.Throws(Of XmlException)(Function() New Utilities.Validatore(Xsd).Validate(Bad, New XmlTextWriter(New StringWriter)))
        Assert.Throws(Of XmlException)(Function() New Utilities.Validatore(Xsd).Validate(New MemoryStream(File.ReadAllBytes(Bad)), New XmlTextWriter(New StringWriter)))
    End Sub

    <Fact>
    Public Sub UtilitiesValidatoreRefusesAMissingSchema()
        ' The constructor loads the schema at once. ThrowsAny accepts any IOException subclass,
        ' for example FileNotFoundException.
        Assert.ThrowsAny(Of IOException)(Function() New Utilities.Validatore(Path.Combine(Dir, "missing.xsd")))
    End Sub

    Private Function Stylesheet(body As String) As String
        Dim p = Path.Combine(Dir, "t.xslt")
        ' exclude-result-prefixes keeps the ext namespace declaration out of the output, so the
        ' result can be compared as an exact string.
        File.WriteAllText(p, "<xsl:stylesheet version='1.0' xmlns:xsl='http://www.w3.org/1999/XSL/Transform' xmlns:ext='urn:INPSExtObjects' exclude-result-prefixes='ext'>" &
            "<xsl:param name='oggi'/><xsl:param name='anno'/><xsl:template match='/'>" & body & "</xsl:template></xsl:stylesheet>")
        Return p
    End Function

    <Fact>
    Public Sub New2005TransformUsesArgumentsAndFenviRio()
        Dim xsl = Stylesheet("<r><xsl:value-of select='$anno'/>|<xsl:value-of select='ext:CodiceFiscaleEsatto(/Azienda/CFAzienda)'/></r>")
        Dim args As New XsltArgumentList
        args.AddParam("anno", "", "2005")
        Dim sw As New StringWriter
        ' Omitting the XML declaration leaves only the r element to compare.
        Dim w As XmlWriter = XmlWriter.Create(sw, New XmlWriterSettings With {.OmitXmlDeclaration = True})
        ' The anno parameter comes from the argument list, and CodiceFiscaleEsatto is expected to
        ' return the 11-digit value unchanged.
        Assert.True(New Validatore.New2005.Transform(xsl).TransformXML(Good, w, args))
        Assert.Equal("<r>2005|12345678903</r>", sw.ToString())
    End Sub

    <Fact>
    Public Sub OlderTransformPassesTodayAndFenviRio()
        ' This older Transform takes no argument list, so it must supply oggi itself. Its first
        ' four characters are expected to be the current year, and AnnoMese must turn 2005-01 into
        ' 200501.
        Dim xsl = Stylesheet("<r><xsl:value-of select='substring($oggi, 1, 4)'/>|<xsl:value-of select='ext:AnnoMese(/Azienda/AnnoMeseDenuncia)'/></r>")
        Dim sw As New StringWriter
        Dim w As New XmlTextWriter(sw)
        Assert.True(New Validatore.Transform(xsl).TransformXML(Good, w))
        Assert.Equal("<r>" & Date.Now.Year & "|200501</r>", sw.ToString())
    End Sub
End Class
