''' <summary>Pravidla knihovny PJK, na kterých stojí úlohy obou programů.</summary>
Public Class PJKTests

    <Fact>
    Public Sub DejDatum_FormatyUzivateleAChybneDatum()
        Dim dw As New PJK.DateWork
        ' DD, MM and RRRR mark day, month and year with any separator or none, and the result is
        ' always "dd.MM.yyyy"; "2/1/2020" shows single-digit parts are padded.
        Assert.Equal("01.02.2020", dw.DejDatum("01-02-2020", "DD-MM-RRRR"))
        Assert.Equal("01.02.2020", dw.DejDatum("2020.02.01", "RRRR.MM.DD"))
        Assert.Equal("01.02.2020", dw.DejDatum("2/1/2020", "MM/DD/RRRR"))
        Assert.Equal("01.02.2020", dw.DejDatum("20200201", "RRRRMMDD"))
        ' An impossible date and non-date text both give an empty string, not an exception.
        Assert.Equal("", dw.DejDatum("30.02.2020", "DD.MM.RRRR"))
        Assert.Equal("", dw.DejDatum("zítra", "DD.MM.RRRR"))
        ' Řazení dat v čase: číslo roste s datem přes přelom roku.
        Assert.True(dw.Dej_dat_cis("31.12.2019") < dw.Dej_dat_cis("01.01.2020"))
        Assert.Equal(0, dw.Dej_dat_cis(""))
    End Sub

    <Fact>
    Public Sub Cisla_PohodaAKulturaObemaSmery()
        Dim c As New PJK.Cisla
        Dim oddel = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' Either a dot or a comma is read as the decimal point, and the result uses the current
        ' culture's separator, so CDbl parses it.
        Assert.Equal("12" & oddel & "5", c.DejCisloVypocet("12.5"))
        Assert.Equal(12.5, CDbl(c.DejCisloVypocet("12,5")))
        ' The input carries the current culture's N1 grouping; the result has no grouping and a
        ' dot decimal.
        Assert.Equal("1234.5", c.DejCisloPohoda((1234.5).ToString("N1")))
    End Sub

    <Fact>
    Public Sub FileWork_PoleCsvAPoleZaKoncem()
        Dim fw As New PJK.FileWork
        ' The quotes around the first field are removed.
        Dim pole = fw.Get_pole("""OBJ1"";01.02.2020;CZ", ";")
        Assert.Equal({"OBJ1", "01.02.2020", "CZ"}, pole)
        ' Index 3 is past the last field (0 to 2), and gives "" rather than throwing.
        Assert.Equal("", fw.Dej_pole(pole, 3))
    End Sub
End Class
