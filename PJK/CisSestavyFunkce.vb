''' <summary>
''' Tabulka nastavení podle typu objednávky v data\sestavy.txt, řádek
''' TypDokl;IdSest;DicEu;Nezaokr;CisloBankUctu.
''' </summary>
Public Class CisSestavyFunkce
    Private ReadOnly fileWork As New FileWork

    Private Function Soubor() As String
        ' The path depends on the current working directory.
        Return IO.Directory.GetCurrentDirectory & "\data\sestavy.txt"
    End Function

    ''' <summary>Řádky tabulky; bez souboru prázdný seznam.</summary>
    Public Function Dej_list_sestav() As List(Of Konstanty.RowSestav)
        Dim list As New List(Of Konstanty.RowSestav)
        If IO.File.Exists(Soubor()) Then
            For Each radek In IO.File.ReadAllLines(Soubor())
                ' Blank lines are skipped. Short lines give "" for their missing fields through
                ' Dej_pole.
                If radek.Trim = "" Then Continue For
                Dim p = fileWork.Get_pole(radek, ";")
                list.Add(New Konstanty.RowSestav With {.TypDokl = fileWork.Dej_pole(p, 0), .IdSest = fileWork.Dej_pole(p, 1), .DicEu = fileWork.Dej_pole(p, 2),
                         .Nezaokr = fileWork.Dej_pole(p, 3), .CisloBankUctu = fileWork.Dej_pole(p, 4)})
            Next
        End If
        Return list
    End Function

    Public Sub Uloz_list_sestav(list As IEnumerable(Of Konstanty.RowSestav))
        ' Fields are written in the same order Dej_list_sestav reads them. The whole file is
        ' replaced.
        IO.File.WriteAllLines(Soubor(), list.Select(Function(s) String.Join(";", s.TypDokl, s.IdSest, s.DicEu, s.Nezaokr, s.CisloBankUctu)))
    End Sub
End Class
