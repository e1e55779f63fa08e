''' <summary>
''' Nemodální seznam skladů. Vybraný sklad vrací událostí CloseFormOk(kód), každé zavření vyvolá
''' CloseForm; okno se jen skryje, takže jde otevřít znovu.
''' </summary>
Public Class ViewSklady
    Inherits Form

    Public Event CloseForm()
    Public Event CloseFormOk(sklad As String)

    ''' <summary>
    ''' With MultiSelect off, CurrentRow is the one chosen warehouse that Vybrat reports.
    ''' </summary>
    Friend WithEvents GVSklady As New DataGridView With {.Location = New Point(8, 8), .Size = New Size(384, 220), .ReadOnly = True, .AllowUserToAddRows = False,
        .RowHeadersWidth = 15, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .BackgroundColor = Color.White}
    Friend WithEvents BOk As New PJControls.PJButton With {.Text = "Vybrat", .Location = New Point(276, 236), .Size = New Size(116, 36), .BackColor = Color.GreenYellow}

    Public Sub New()
        Text = "Sklady"
        ClientSize = New Size(400, 282)
        StartPosition = FormStartPosition.CenterScreen
        BackColor = SystemColors.ActiveCaption
        GVSklady.Columns.Add("kod", "Kód skladu")
        GVSklady.Columns.Add("nazev", "Název")
        GVSklady.Columns(1).Width = 220
        Controls.AddRange(New Control() {GVSklady, BOk})
        ' Enter triggers BOk, so it makes the same selection as a click on the button or a
        ' double-click on the grid.
        AcceptButton = BOk
    End Sub

    ''' <summary>Ukáže sklady z pole (pole, řádek): kód (1, r) a název (2, r).</summary>
    Public Sub ShowIn(sklady As Object)
        GVSklady.Rows.Clear()
        If sklady IsNot Nothing Then
            ' The array is read late-bound: fields are in dimension 0 and rows in dimension 1. The
            ' empty array that NactiAdrSkl returns without a cache has GetLength(1) = 0, so no
            ' rows are added.
            For r = 0 To sklady.GetLength(1) - 1
                GVSklady.Rows.Add(sklady(1, r), sklady(2, r))
            Next
        End If
        Show()
        Activate()
    End Sub

    Private Sub Vybrat(sender As Object, e As EventArgs) Handles BOk.Click, GVSklady.DoubleClick
        ' With no current row nothing is reported, but the form still closes. Joining with ""
        ' turns an empty (Nothing) cell into "". Close runs FormClosing, so CloseFormOk always
        ' comes before CloseForm.
        If GVSklady.CurrentRow IsNot Nothing Then RaiseEvent CloseFormOk("" & GVSklady.CurrentRow.Cells(0).Value)
        Close()
    End Sub

    Private Sub ViewSklady_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A user close is cancelled and the form hidden, which keeps the instance for the next
        ' ShowIn. CloseForm follows on every close, including one after a selection.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        RaiseEvent CloseForm()
    End Sub
End Class
