Imports Xunit
Imports BRANEBEX

' The BRANEBEX classes FenviRio rests on (CodiceFiscale, Matricola).
Public Class BraneBexTests

    ''' <summary>
    ''' A valid code for a natural person. The test expects sex M and birth date 10 December 1985
    ''' from it. The surname and name checks must accept the names the code's letters come from and
    ''' reject another surname.
    ''' </summary>
    <Fact>
    Public Sub PersonCodeDecodesSexAndBirthDate()
        Dim cf As New CodiceFiscale With {.CodiceFiscale = "RSSMRA85T10A562S"}
        Assert.True(cf.Esatto)
        Assert.True(cf.PersonaFisica)
        Assert.Equal("M", cf.Sesso)
        Assert.Equal(New Date(1985, 12, 10), cf.DataNascita)
        Assert.True(cf.CorrispondeCognome("Rossi"))
        Assert.True(cf.CorrispondeNome("Mario"))
        Assert.False(cf.CorrispondeCognome("Bianchi"))
    End Sub

    <Fact>
    Public Sub OmocodeIsAcceptedAndDecodedLikeItsBase()
        ' the last digit 2 of the base code replaced by its letter N, with the check letter recomputed
        Dim cf As New CodiceFiscale With {.CodiceFiscale = "RSSMRA85T10A56NH"}
        Assert.True(cf.Esatto)
        Assert.Equal(New Date(1985, 12, 10), cf.DataNascita)
    End Sub

    ''' <summary>The code with its check letter, computed as the tax code's rule says.</summary>
    Private Shared Function ConControllo(codice As String) As String
        ' The argument needs at least 15 characters, all uppercase letters or digits. A lowercase
        ' letter at an even index gives an index past the end of this 26-entry table and throws.
        Dim dispari = {1, 0, 5, 7, 9, 13, 15, 17, 19, 21, 2, 4, 18, 20, 11, 3, 6, 8, 12, 14, 16, 10, 22, 25, 24, 23}
        Dim somma = 0
        For i = 0 To 14
            ' Digits count 0 to 9 and letters A to Z count 0 to 25, so '7' gives 7 and 'C' gives
            ' 2.
            Dim v = If(Char.IsDigit(codice(i)), AscW(codice(i)) - 48, AscW(codice(i)) - 65)
            ' Even indices (the first, third, fifth… characters) go through the table; the other
            ' characters add their own value.
            somma += If(i Mod 2 = 0, dispari(v), v)
        Next
        ' The remainder picks the check letter. For example, a sum of 53 gives 53 Mod 26 = 1, so
        ' ChrW(66), which is "B".
        Return codice & ChrW(65 + somma Mod 26)
    End Function

    <Fact>
    Public Sub BirthThisYearAndImpossibleOmocodeDates()
        ' The last two digits of the current year make a code for someone born on 1 January of
        ' this year. The test expects that year, not the same two digits a century earlier.
        Dim anno = Date.Now.Year
        Dim cf As New CodiceFiscale With {.CodiceFiscale = ConControllo("RSSMRA" & (anno Mod 100).ToString("00") & "A01H501")}
        Assert.True(cf.Esatto)
        Assert.Equal(New Date(anno, 1, 1), cf.DataNascita)
        ' an omocode whose rebuilt day is 32
        cf.CodiceFiscale = ConControllo("RSSMRA85T32A56N")
        ' The check letter is correct by construction, so the refusal can only come from the
        ' impossible day.
        Assert.False(cf.Esatto)
    End Sub

    <Fact>
    Public Sub ShortOrWrongCodesAreRefused()
        Dim cf As New CodiceFiscale With {.CodiceFiscale = "RSSMRA85T10"}
        ' Eleven characters mixing letters and digits are refused as Inaccettabile and leave the
        ' validated code empty.
        Assert.True(cf.Inaccettabile)
        Assert.False(cf.Esatto)
        Assert.Equal("", cf.CodiceFiscaleValidato)
        cf.CodiceFiscale = "00000000000"
        Assert.False(cf.Esatto)
        cf.CodiceFiscale = "00000000001"
        Assert.True(cf.Vaticano)
        Dim m As New Matricola
        ' A 10-character Matricola ending in letters is refused and leaves MatricolaValidata
        ' empty.
        Assert.False(m.MatricolaEsatta("96345678XX"))
        Assert.Equal("", m.MatricolaValidata)
    End Sub
End Class
