Imports Xunit
Imports BRANEBEX

' The BRANEBEX classes FenviRio rests on (CodiceFiscale, Matricola).
Public Class BraneBexTests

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

    <Fact>
    Public Sub ShortOrWrongCodesAreRefused()
        Dim cf As New CodiceFiscale With {.CodiceFiscale = "RSSMRA85T10"}
        Assert.True(cf.Inaccettabile)
        Assert.False(cf.Esatto)
        Assert.Equal("", cf.CodiceFiscaleValidato)
        cf.CodiceFiscale = "00000000000"
        Assert.False(cf.Esatto)
        cf.CodiceFiscale = "00000000001"
        Assert.True(cf.Vaticano)
        Dim m As New Matricola
        Assert.False(m.MatricolaEsatta("96345678XX"))
        Assert.Equal("", m.MatricolaValidata)
    End Sub
End Class
