''' <summary>
''' Okno pro zadání množství k objednání. OK zapíše množství do sloupce "Objednat" aktuálního řádku
''' a přes LVWork.LVSaveChange do GVData.txt.
''' </summary>
Public Class DejMnozstvi
    Inherits Form

    ''' <summary>
    ''' The box allows 0 to 1 000 000 000 with two decimal places. NumericUpDown's minimum stays at
    ''' its default of 0, so negative quantities cannot be entered.
    ''' </summary>
    Friend ReadOnly NUDMn As New NumericUpDown With {.Location = New Point(12, 14), .Size = New Size(150, 24), .DecimalPlaces = 2, .Maximum = 1000000000,
        .Font = New Font(FontFamily.GenericSansSerif, 10), .TextAlign = HorizontalAlignment.Right}
    Friend WithEvents BOk As New PJControls.PJButton With {.Text = "OK", .Location = New Point(176, 8), .Size = New Size(90, 36), .BackColor = Color.GreenYellow}

    Public Sub New()
        Text = "Množství k objednání"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        BackColor = SystemColors.ActiveCaption
        ClientSize = New Size(280, 54)
        Controls.AddRange(New Control() {NUDMn, BOk})
        ' Enter in the number box triggers BOk_Click, so the quantity can be confirmed without the
        ' mouse.
        AcceptButton = BOk
    End Sub

    Public Sub ShowIn()
        ' Selects the whole text so that typing replaces the shown value instead of appending to
        ' it.
        NUDMn.Select(0, NUDMn.Text.Length)
        ShowDialog()
    End Sub

    Private Sub BOk_Click(sender As Object, e As EventArgs) Handles BOk.Click
        With Hlavni
            ' Writes to the grid's current row, so GVData must have a current row when OK is
            ' pressed. The value is stored as text in the current culture, e.g. 2.50 becomes "2,5"
            ' under cs-CZ.
            .GVData.Rows(.GVData.CurrentRow.Index).Cells(.Objednat).Value = CDbl(NUDMn.Value).ToString
            Dim lv As New LVWork
            ' The cell is set first, so the save sees the new quantity.
            lv.LVSaveChange(.GVData, .Objednat)
        End With
        ' Setting DialogResult closes the modal dialog opened by ShowIn.
        DialogResult = DialogResult.OK
    End Sub
End Class
