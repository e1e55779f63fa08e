''' <summary>
''' Okno nastavení programu. Upravuje nastav.txt (cesta k Pohodě, SQL server, databáze, jméno
''' správce, jméno uživatele, NotMicrosoftPass, BezZalohy) a z nastav.ini IČO, heslo správce a heslo
''' uživatele; ostatní hodnoty nastav.ini zůstávají, jak byly načteny. SkrytSQL skryje pole SQL.
''' </summary>
Public Class Nastaveni
    Inherits Form

    ''' <summary>Vyvolá se po zavření okna; program si pak nastavení načte znovu.</summary>
    Public Event CloseForm()

    Private ReadOnly zn As New ZpracNast
    Private ReadOnly messPJ As New MessagePJ
    Private ini As String()
    Private povolitGenerovani As Boolean
    Private ulozitIni As Boolean
    Private ReadOnly LText As New Label With {.Location = New Point(10, 8), .Size = New Size(440, 20), .ForeColor = Color.DarkRed}
    Private WithEvents BUlozit As New PJControls.PJButton With {.Text = "Uložit", .Size = New Size(116, 36), .BackColor = Color.GreenYellow}
    Private ReadOnly BZrusit As New PJControls.PJButton With {.Text = "Zrušit", .Size = New Size(116, 36), .BackColor = Color.Tomato, .DialogResult = DialogResult.Cancel}
    ' Pole v pořadí nastav.txt, pak pole z nastav.ini (IČO, heslo správce, heslo uživatele).
    Friend ReadOnly Pole As Control() = {
        New PJControls.PJTextBox With {.Name = "PathPohoda"}, New PJControls.PJTextBox With {.Name = "ServerName"},
        New PJControls.PJTextBox With {.Name = "Database"}, New PJControls.PJTextBox With {.Name = "NameAdmin"},
        New PJControls.PJTextBox With {.Name = "NameUziv"}, New CheckBox With {.Name = "NotMicrosoftPass"},
        New CheckBox With {.Name = "BezZalohy"}, New PJControls.PJTextBox With {.Name = "IcZak"},
        New PJControls.PJTextBox With {.Name = "PassAdmin", .UseSystemPasswordChar = True},
        New PJControls.PJTextBox With {.Name = "PassUziv", .UseSystemPasswordChar = True}}
    Private ReadOnly Popisy As String() = {"Adresář SW Pohoda", "SQL server", "Databáze", "Jméno správce databáze", "Jméno uživatele Pohody",
        "Přihlášení jménem a heslem SQL", "Bez zálohy", "IČO účetní jednotky", "Heslo správce databáze", "Heslo uživatele Pohody"}
    ' Pole SQL, která SkrytSQL skryje.
    Private ReadOnly PoleSQL As Integer() = {1, 3, 5, 8}

    Public Sub New()
        Text = "Nastavení"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        BackColor = SystemColors.ActiveCaption
        ClientSize = New Size(460, 90 + Pole.Length * 32)
        Controls.Add(LText)
        For i = 0 To Pole.Length - 1
            Controls.Add(New Label With {.Name = "L" & Pole(i).Name, .Text = Popisy(i), .Location = New Point(10, 40 + i * 32), .Size = New Size(200, 20)})
            Pole(i).Location = New Point(215, 36 + i * 32)
            Pole(i).Width = 230
            Controls.Add(Pole(i))
        Next
        BUlozit.Location = New Point(205, ClientSize.Height - 46)
        BZrusit.Location = New Point(330, ClientSize.Height - 46)
        Controls.AddRange(New Control() {BUlozit, BZrusit})
        CancelButton = BZrusit
    End Sub

    ''' <summary>
    ''' Ukáže okno modálně. jenCteni: pole nelze měnit a nic se neuloží. povolitGenerovani: chybějící
    ''' soubory nastavení se při uložení vytvoří, jinak se uložení odmítne. ulozitIni: zobrazí a uloží
    ''' i hodnoty z nastav.ini. text: poznámka zobrazená v okně.
    ''' </summary>
    Public Sub ShowIn(jenCteni As Boolean, povolitGenerovani As Boolean, ulozitIni As Boolean, Optional text As String = "")
        Me.povolitGenerovani = povolitGenerovani
        Me.ulozitIni = ulozitIni
        LText.Text = text
        Dim nast = Nacti(ZpracNast.SouborNast, {"", "", "", "", "", "False", "False"})
        ini = Nacti(ZpracNast.SouborIni, ZpracNast.VychoziIni)
        Dim hodnoty = nast.Take(7).Concat(ini.Take(3)).ToArray()
        Dim skrytSQL As Boolean = False
        Boolean.TryParse(ini(6), skrytSQL)
        For i = 0 To Pole.Length - 1
            If TypeOf Pole(i) Is CheckBox Then
                Dim b As Boolean = False
                Boolean.TryParse(hodnoty(i), b)
                CType(Pole(i), CheckBox).Checked = b
            Else
                Pole(i).Text = hodnoty(i)
            End If
            Pole(i).Enabled = Not jenCteni
            Dim viditelne = Not (skrytSQL And PoleSQL.Contains(i)) And (ulozitIni Or i < 7)
            Pole(i).Visible = viditelne
            Controls("L" & Pole(i).Name).Visible = viditelne
        Next
        BUlozit.Enabled = Not jenCteni
        ShowDialog()
    End Sub

    ''' <summary>Hodnoty souboru doplněné výchozími; chybějící soubor dává výchozí hodnoty.</summary>
    Private Function Nacti(soubor As String, vychozi As String()) As String()
        Dim pole = CType(vychozi.Clone, String())
        Try
            Dim radky = zn.LoadNast(soubor)
            For i = 0 To Math.Min(radky.Length, pole.Length) - 1
                pole(i) = radky(i)
            Next
        Catch ex As IO.IOException
        End Try
        Return pole
    End Function

    Private Sub BUlozit_Click(sender As Object, e As EventArgs) Handles BUlozit.Click
        Dim soubory = If(ulozitIni, {ZpracNast.SouborNast, ZpracNast.SouborIni}, {ZpracNast.SouborNast})
        If Not povolitGenerovani Then
            For Each s In soubory
                If Not IO.File.Exists(IO.Directory.GetCurrentDirectory & "\" & s) Then
                    messPJ.ShowIn("Chyba", "Soubor " & s & " neexistuje a jeho vytvoření není povoleno.")
                    Return
                End If
            Next
        End If
        Dim hodnoty = Pole.Select(Function(c) If(TypeOf c Is CheckBox, CType(c, CheckBox).Checked.ToString, c.Text)).ToArray()
        zn.SaveNast(ZpracNast.SouborNast, hodnoty.Take(7))
        If ulozitIni Then zn.SaveNast(ZpracNast.SouborIni, hodnoty.Skip(7).Concat(ini.Skip(3)))
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Nastaveni_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RaiseEvent CloseForm()
    End Sub
End Class
