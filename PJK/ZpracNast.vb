''' <summary>
''' Čtení a zápis nastavení programu: nastav.txt (PathPohoda, ServerName, Database, NameAdmin,
''' NameUziv, NotMicrosoftPass, BezZalohy) a nastav.ini (IcZak, PassAdmin, PassUziv, EditSabl,
''' DatPlatnosti, PlatNeomezovat, SkrytSQL), v obou souborech jedna hodnota na řádek v tomto pořadí.
''' </summary>
Public Class ZpracNast
    Public Const SouborIni As String = "nastav.ini"
    Public Const SouborNast As String = "nastav.txt"
    ''' <summary>Výchozí hodnoty nastav.ini: prázdné texty a False.</summary>
    Public Shared ReadOnly VychoziIni As String() = {"", "", "", "False", "", "False", "False"}

    Private Function Cesta(soubor As String) As String
        Return IO.Directory.GetCurrentDirectory & "\" & soubor
    End Function

    ''' <summary>
    ''' Hodnoty souboru po řádcích. Chybějící soubor vyhodí výjimku, kterou volající hlásí.
    ''' </summary>
    Public Function LoadNast(soubor As String) As String()
        Return IO.File.ReadAllLines(Cesta(soubor))
    End Function

    ''' <summary>
    ''' Hodnoty nastav.ini. vytvorit: chybějící soubor se založí s výchozími hodnotami.
    ''' doplnit: kratší soubor se doplní výchozími hodnotami do plného počtu.
    ''' </summary>
    Public Function LoadIni(vytvorit As Boolean, Optional doplnit As Boolean = False) As String()
        If vytvorit And Not IO.File.Exists(Cesta(SouborIni)) Then SaveNast(SouborIni, VychoziIni)
        Dim pole = LoadNast(SouborIni)
        If doplnit Then
            For i = pole.Length To VychoziIni.Length - 1
                ReDim Preserve pole(i)
                pole(i) = VychoziIni(i)
            Next
        End If
        Return pole
    End Function

    Public Sub SaveNast(soubor As String, hodnoty As IEnumerable(Of String))
        IO.File.WriteAllLines(Cesta(soubor), hodnoty)
    End Sub
End Class
