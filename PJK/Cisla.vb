''' <summary>
''' Převody čísel mezi zápisem Pohody (desetinná tečka) a aktuální kulturou.
''' </summary>
Public Class Cisla
    ''' <summary>Číslo s desetinným oddělovačem aktuální kultury, např. "12.5" je pod cs-CZ "12,5".</summary>
    Public Function DejCisloVypocet(cislo As String) As String
        Dim oddel = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Return Trim(cislo).Replace(" ", "").Replace(ChrW(160), "").Replace(".", oddel).Replace(",", oddel)
    End Function

    ''' <summary>Číslo tak, jak ho chce XML Pohody: bez mezer, s desetinnou tečkou.</summary>
    Public Function DejCisloPohoda(cislo As String) As String
        Return Trim(cislo).Replace(" ", "").Replace(ChrW(160), "").Replace(",", ".")
    End Function
End Class
