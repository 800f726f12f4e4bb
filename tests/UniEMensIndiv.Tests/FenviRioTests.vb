Imports System.IO
Imports Xunit

' FENVIRIO.FenviRio's code and date/week functions, as the stylesheets call them, and a CC node read from CarContr.xml.
<Collection("Programma")>
Public Class FenviRioTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets a fresh FenviRio.
    ''' </summary>
    Private ReadOnly F As New FENVIRIO.FenviRio

    <Fact>
    Public Sub CodeChecksReturnTheCodeOrEmpty()
        ' Lowercase input comes back uppercase, so the result is the normalised code, not the
        ' input as given.
        Assert.Equal("RSSMRA85T10A562S", F.CodiceFiscaleEsatto("rssmra85t10a562s"))
        Assert.Equal("", F.CodiceFiscaleEsatto("RSSMRA85T10A562X"))
        ' The two 11-digit codes differ only in their last digit: the one ending in 3 is returned,
        ' the one ending in 4 gives empty.
        Assert.Equal("12345678903", F.CodiceFiscaleEsatto("12345678903"))
        Assert.Equal("", F.CodiceFiscaleEsatto("12345678904"))
        ' A 10-character mix of letters and digits is returned unchanged.
        Assert.Equal("MATRINPS12", F.CodiceFiscaleEsatto("MATRINPS12"))
        ' The accepted and the refused matricola differ only in the last digit; ten zeros are
        ' refused as well.
        Assert.Equal("1234567860", F.MatricolaEsatta("1234567860"))
        Assert.Equal("", F.MatricolaEsatta("1234567861"))
        Assert.Equal("", F.MatricolaEsatta("0000000000"))
    End Sub

    <Fact>
    Public Sub WeeksCountFromSundayInTheYear()
        ' 1 January 2016 is a Friday: week 1 is 1-2 January, week 2 runs from Sunday 3 to Saturday 9.
        Assert.Equal(2, F.GetSettimanabyGiorno("20160103"))
        Assert.Equal(1, F.GetSettimanabyGiorno("20160102"))
        ' The result is the first and last day of the week, two digits each: week 2 of 2016 runs
        ' from the 3rd to the 9th, so "0309".
        Assert.Equal("0309", F.InizioFineSettimana(2, "2016"))
        Assert.Equal("0102", F.InizioFineSettimana(1, "2016", 1))
        ' January 2016 touches six weeks: 1-2, 3-9, 10-16, 17-23, 24-30 and Sunday 31 on its own.
        Assert.Equal({1, 2, 3, 4, 5, 6}, CType(F.SettimaneDelMese("2016-01"), Integer()))
        Assert.True(F.SettimanaMese(6, "2016-01"))
        Assert.False(F.SettimanaMese(7, "2016-01"))
        ' 1 February 2024 is a Thursday, so the month spans five weeks: 1-3, 4-10, 11-17, 18-24
        ' and 25-29.
        Assert.Equal(5, F.QuanteSettimaneMese("2024-02"))
        ' 4 February 2024 is a Sunday and the 10th is a Saturday, so the span is exactly one week.
        Assert.Equal(1, F.QuanteSettimane("2024-02-04", "2024-02-10"))
        ' Both ends are counted: 1 to 31 January gives 31 days, not the 30 of a plain difference.
        Assert.Equal(31, F.QuantiGiorni("2024-01-01", "2024-01-31"))
    End Sub

    <Fact>
    Public Sub MonthFunctionsWrapTheYear()
        Assert.Equal("2004-12", F.AnnoMesePrecedente("2005-01"))
        Assert.Equal("2006-01", F.AnnoMeseSuccessivo("2005-12"))
        ' Without the dash no previous month is computed and the result is empty.
        Assert.Equal("", F.AnnoMesePrecedente("200501"))
        ' 2004 is a leap year, so February has 29 days.
        Assert.Equal(29, F.GiorniMese("2004-02"))
        Assert.Equal("200503", F.AnnoMese("2005-03"))
        Assert.Equal(20050315, F.AnnoMeseGiorno("2005-03-15"))
        Assert.Equal(2005, F.AnnoDenuncia("2005-03"))
        Assert.Equal(3, F.MeseDenuncia("2005-03"))
    End Sub

    <Fact>
    Public Sub NodoUniEMensCCGivesEachCodeOfTheCommaList()
        ' a row of CarContr.xml as CarContrEmens writes it, StringaCA made by its UpdateCA
        Dim carContr As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CarContr", "CarContr.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(carContr))
        ' The file is written into the shared base folder. The Programma collection keeps this
        ' test from running alongside the other tests of that collection.
        File.WriteAllText(carContr, "<NewDataSet><PosContributiva><Matricola>5501234514</Matricola><AnnoMese>2024-03</AnnoMese><CSC>11301</CSC>" &
                          "<StringaCA>2B,5J</StringaCA><ISTAT>501</ISTAT><SedeZonale>5</SedeZonale><TipoCessazione>1</TipoCessazione></PosContributiva></NewDataSet>")
        Try
            ' The comma list in StringaCA becomes one CA element per code, in order.
            ' TipoCessazione gives no element in the expected result.
            Assert.Equal("<PRE>S</PRE><CSC>11301</CSC><CA>2B</CA><CA>5J</CA><ISTAT>501</ISTAT><SedeComp>5505</SedeComp>",
                         F.NodoUniEMensCC("5501234514", "2024-03").InnerXml)
        Finally
            ' Deleting in Finally removes the file even when the assertion fails, so later tests
            ' never read it.
            File.Delete(carContr)
        End Try
    End Sub
End Class
