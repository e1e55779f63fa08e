''' <summary>
''' Barvy řádků tabulky objednávek podle zadaných sloupců.
''' </summary>
Public Class LVColor
    ''' <summary>
    ''' Vyřízené objednávky (sloupec vyr "Ano") šedě, objednávky k fakturaci (sloupec kFak
    ''' vyplněn) zeleně, ostatní bíle; řádek bez id objednávky se nebarví.
    ''' </summary>
    Public Sub LVColor(grid As DataGridView, idObj As Integer, kFak As Integer, vyr As Integer)
        For Each r As DataGridViewRow In grid.Rows
            If "" & r.Cells(idObj).Value = "" Then Continue For
            If "" & r.Cells(vyr).Value = "Ano" Then
                r.DefaultCellStyle.BackColor = Color.LightGray
            ElseIf "" & r.Cells(kFak).Value <> "" Then
                r.DefaultCellStyle.BackColor = Color.LightGreen
            Else
                r.DefaultCellStyle.BackColor = Color.White
            End If
        Next
    End Sub
End Class
