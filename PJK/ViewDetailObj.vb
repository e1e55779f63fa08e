''' <summary>
''' Nemodální okno s položkami jedné objednávky z data\pol_obj.txt. Zavřením se jen skryje
''' (vyvolá CloseForm), takže jde otevřít znovu.
''' </summary>
Public Class ViewDetailObj
    Inherits Form

    Public Event CloseForm()

    Private ReadOnly fileWork As New FileWork
    Friend ReadOnly GVPol As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersWidth = 15,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .BackgroundColor = Color.White}

    Public Sub New()
        Text = "Detail objednávky"
        ClientSize = New Size(760, 300)
        StartPosition = FormStartPosition.CenterScreen
        ' The six columns are filled, in this order, by the six fields that ShowIn takes from each
        ' matching line.
        For Each sloupec In {"Id zásoby", "Text", "Cena celkem", "Množství", "Jednotka", "Typ karty"}
            GVPol.Columns.Add(sloupec, sloupec)
        Next
        GVPol.Columns(1).Width = 250
        Controls.Add(GVPol)
    End Sub

    ''' <summary>Ukáže položky objednávky s daným id (řádky pol_obj.txt, jejichž první pole je idObj).</summary>
    Public Sub ShowIn(idObj As String)
        ' Clearing first keeps the previous order's rows out, because closing only hides the
        ' window and the same instance comes back here.
        GVPol.Rows.Clear()
        Text = "Detail objednávky " & idObj
        Dim soubor = IO.Directory.GetCurrentDirectory & "\data\pol_obj.txt"
        If IO.File.Exists(soubor) Then
            For Each radek In IO.File.ReadAllLines(soubor)
                Dim p = fileWork.Get_pole(radek, ";")
                If fileWork.Dej_pole(p, 0) = idObj Then GVPol.Rows.Add(Enumerable.Range(2, 6).Select(Function(i) fileWork.Dej_pole(p, i)).ToArray())
            Next
        End If
        Show()
        Activate()
    End Sub

    Private Sub ViewDetailObj_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A user close is cancelled and the form only hidden, so its grid and columns survive.
        ' Other close reasons let it close, and CloseForm is raised either way.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        RaiseEvent CloseForm()
    End Sub
End Class
