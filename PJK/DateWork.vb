''' <summary>
''' Data zapsaná ve formátu uživatele (DD, MM a RRRR v libovolném pořadí a s libovolným
''' oddělovačem, např. DD-MM-RRRR nebo RRRR.MM.DD).
''' </summary>
Public Class DateWork
    ''' <summary>Datum ve tvaru dd.MM.yyyy, "" když datum formátu neodpovídá nebo neexistuje.</summary>
    Public Function DejDatum(datum As String, format As String) As String
        Dim f = format.ToUpper
        Dim casti = {"DD", "MM", "RRRR"}.OrderBy(Function(c) f.IndexOf(c)).ToList()
        If casti.Any(Function(c) f.IndexOf(c) < 0) Then Return ""
        Dim cisla = Text.RegularExpressions.Regex.Matches(Trim(datum), "\d+").Cast(Of Text.RegularExpressions.Match).Select(Function(x) x.Value).ToList()
        If cisla.Count < 3 Then
            ' Bez oddělovačů se části berou podle pozic ve formátu (např. RRRRMMDD).
            If Trim(datum).Length < f.Length Then Return ""
            cisla = casti.Select(Function(c) Trim(datum).Substring(f.IndexOf(c), c.Length)).ToList()
        End If
        Dim d, m, r As Integer
        If Not (Integer.TryParse(cisla(casti.IndexOf("DD")), d) And Integer.TryParse(cisla(casti.IndexOf("MM")), m) And Integer.TryParse(cisla(casti.IndexOf("RRRR")), r)) Then Return ""
        If r < 1 Or r > 9999 Or m < 1 Or m > 12 Then Return ""
        If d < 1 Or d > Date.DaysInMonth(r, m) Then Return ""
        Return New Date(r, m, d).ToString("dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Datum dd.MM.yyyy jako číslo yyyyMMdd, které řadí data v čase; jiný text dává 0.</summary>
    Public Function Dej_dat_cis(datum As String) As Long
        Dim d As Date
        If Date.TryParseExact(Trim(datum), "dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then
            Return CLng(d.ToString("yyyyMMdd"))
        End If
        Return 0
    End Function
End Class
