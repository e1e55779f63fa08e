''' <summary>
''' Modální okno tabulky nastavení podle typu objednávky (id sestavy, DIČ pro EU, nezaokrouhlovat,
''' bankovní účet číslo/banka). Bankovní účty účetní jednotky načte ze SW Pohoda do data\BankUcty.txt.
''' </summary>
Public Class CisSestavy
    Inherits Form

    ''' <summary>
    ''' Set by ShowIn and read by BNactiUcty_Click to call Pohoda.
    ''' </summary>
    Private pohoda As Konstanty.RowPohoda
    Private ReadOnly funkce As New CisSestavyFunkce
    Private ReadOnly kontrXml As New KontrolaXml
    Private ReadOnly messPJ As New MessagePJ
    Friend ReadOnly GVSest As New DataGridView With {.Location = New Point(8, 8), .Size = New Size(744, 260), .RowHeadersWidth = 15, .BackgroundColor = Color.White,
        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    ''' <summary>
    ''' A combo column only accepts cell values that appear in its Items, otherwise the grid raises
    ''' DataError. That is why NaplnUcty always adds the accounts the rows already use.
    ''' </summary>
    Private ReadOnly Ucty As New DataGridViewComboBoxColumn With {.HeaderText = "Bankovní účet (číslo/banka)", .Width = 220}
    Friend WithEvents BNactiUcty As New PJControls.PJButton With {.Text = "Načíst účty z Pohody", .Location = New Point(8, 280), .Size = New Size(180, 36), .BackColor = Color.LightGoldenrodYellow}
    Friend WithEvents BUlozit As New PJControls.PJButton With {.Text = "Uložit", .Location = New Point(510, 280), .Size = New Size(116, 36), .BackColor = Color.GreenYellow}
    Private ReadOnly BZrusit As New PJControls.PJButton With {.Text = "Zrušit", .Location = New Point(636, 280), .Size = New Size(116, 36), .BackColor = Color.Tomato, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Sestavy podle typu objednávky"
        ClientSize = New Size(760, 326)
        StartPosition = FormStartPosition.CenterScreen
        BackColor = SystemColors.ActiveCaption
        GVSest.Columns.Add("TypDokl", "Typ objednávky")
        GVSest.Columns.Add("IdSest", "Id sestavy")
        GVSest.Columns.Add("DicEu", "DIČ pro EU")
        ' The columns sit at indexes 0 to 4 (type, id, DIČ, checkbox, account), and BUlozit_Click
        ' reads the cells by these indexes, so the order must stay as it is.
        GVSest.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = "Nezaokrouhlovat"})
        GVSest.Columns.Add(Ucty)
        For Each b As Control In {BNactiUcty, BUlozit, BZrusit}
            b.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Next
        Controls.AddRange(New Control() {GVSest, BNactiUcty, BUlozit, BZrusit})
        ' Esc or Zrušit closes the form through the button's DialogResult.Cancel without writing
        ' anything.
        CancelButton = BZrusit
    End Sub

    Private Function SouborUctu() As String
        ' The path is relative to the current working directory, not to the program's folder.
        Return IO.Directory.GetCurrentDirectory & "\data\BankUcty.txt"
    End Function

    ''' <summary>Nabídka účtů z data\BankUcty.txt (a účtů, které už tabulka používá).</summary>
    Private Sub NaplnUcty(pouzite As IEnumerable(Of String))
        Dim dBanka As New DataBankUctu
        ' The leading "" lets an account cell be left empty.
        Dim seznam As New List(Of String) From {""}
        ' Each file line Id;CisloUctu;Banka becomes "CisloUctu/Banka", e.g. "1;123456;0800" gives
        ' "123456/0800".
        If IO.File.Exists(SouborUctu()) Then seznam.AddRange(IO.File.ReadAllLines(SouborUctu()).Select(Function(r) dBanka.GetRow(r)).Select(Function(r) r.CisloUctu & "/" & r.Banka))
        Ucty.Items.Clear()
        ' Union drops duplicates and keeps accounts still used by rows even if they are no longer
        ' in the file.
        Ucty.Items.AddRange(seznam.Union(pouzite).ToArray())
    End Sub

    ''' <summary>Ukáže tabulku modálně; pohoda je spojení pro načtení bankovních účtů.</summary>
    Public Sub ShowIn(pohoda As Konstanty.RowPohoda)
        Me.pohoda = pohoda
        Dim list = funkce.Dej_list_sestav()
        ' The items are filled before the rows are added, so every account value already exists in
        ' the combo when its cell is set.
        NaplnUcty(list.Select(Function(s) s.CisloBankUctu))
        GVSest.Rows.Clear()
        For Each s In list
            Dim nezaokr As Boolean = False
            ' Anything other than "True" or "False" (any case), including "", leaves the box
            ' unchecked.
            Boolean.TryParse(s.Nezaokr, nezaokr)
            GVSest.Rows.Add(s.TypDokl, s.IdSest, s.DicEu, nezaokr, s.CisloBankUctu)
        Next
        ShowDialog()
    End Sub

    Private Sub BUlozit_Click(sender As Object, e As EventArgs) Handles BUlozit.Click
        ' Commits the cell still being edited, so its value is part of the save.
        GVSest.EndEdit()
        ' Skips the new row and rows with an empty type. An unset checkbox is saved as "False".
        ' The whole file is replaced by these rows.
        funkce.Uloz_list_sestav(From r In GVSest.Rows.Cast(Of DataGridViewRow)
                                Where Not r.IsNewRow AndAlso "" & r.Cells(0).Value <> ""
                                Select New Konstanty.RowSestav With {.TypDokl = r.Cells(0).Value, .IdSest = "" & r.Cells(1).Value, .DicEu = "" & r.Cells(2).Value,
                                    .Nezaokr = CBool(If(r.Cells(3).Value, False)).ToString, .CisloBankUctu = "" & r.Cells(4).Value})
        DialogResult = DialogResult.OK
    End Sub

    Private Sub BNactiUcty_Click(sender As Object, e As EventArgs) Handles BNactiUcty.Click
        Dim chyba = ""
        ' Lists the BankAccount agenda with no type, date or store filter. On failure the result
        ' is Nothing and chyba holds the message.
        Dim zaznamy = kontrXml.Seznam("ucty", pohoda.Cesta, pohoda.Ico, pohoda.Databaze, pohoda.Uzivatel, pohoda.Heslo, "BankAccount", "", "", Nothing, Nothing, "", chyba)
        If zaznamy Is Nothing Then
            messPJ.ShowIn("Chyba", chyba)
            Return
        End If
        ' Overwrites BankUcty.txt with lines id;numberAccount;codeBank, the order that
        ' DataBankUctu.GetRow reads.
        IO.File.WriteAllLines(SouborUctu(), zaznamy.Select(Function(z) String.Join(";", KontrolaXml.Hodnota(z, "id"), KontrolaXml.Hodnota(z, "numberAccount"), KontrolaXml.Hodnota(z, "codeBank"))))
        ' Refills the offer from the new file, keeping the accounts used by the current rows,
        ' including unsaved edits.
        NaplnUcty(GVSest.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr("" & r.Cells(4).Value)))
        messPJ.ShowIn("Info", "Načteno bankovních účtů: " & zaznamy.Count)
    End Sub
End Class
