' Main form that builds supplier orders from stock movements. On load it reads the settings,
' creates the xml, xml\response and data working folders, defines the seven grid columns and
' stores their indexes in properties, then fills the warehouse combo from the address and
' warehouse arrays. Loading runs as a two-stage event chain: BLoadFile asks DejZas for stock
' items, its DejData event passes them to DejPoh with the checked document types and date range,
' and EndDejPohyby fills the grid. The form disables itself while a stage runs, and the handler
' that ends the chain re-enables it. Checked suppliers filter the grid rows through LVWork, and
' ordering is handed to ExportObj.
Imports System.Xml
Imports System.IO
Imports PJK
Public Class Hlavni
    Property IcZak As String = ""
    Property PassAdmin As String = ""
    Property PassUziv As String = ""
    Property EditSabl As Boolean = False
    Property DatPlatnosti As String = ""
    Property PlatNeomezovat As Boolean = False
    Property SkrytSQL As Boolean = False
    Property BezZalohy As Boolean = False
    Property PathPohoda As String = ""
    Property ServerName As String = ""
    Property Database As String = ""
    Property NameAdmin As String = ""
    Property NameUziv As String = ""
    Property NotMicrosoftPass As Boolean = False

    Property PoleIni
    Property PoleNast
    ''' <summary>
    ''' Column indexes assigned in Hlavni_Load. Every handler reads grid cells through them, so each
    ''' value must equal the position at which its column is added.
    ''' </summary>
    Property KodZas As Integer
    Property Skladem As Integer
    Property Prodano As Integer
    Property Objednat As Integer
    Property Nazev As Integer
    Property Dod As Integer
    Property CisDod As Integer

    'třídy
    Private p2dAdresa
    ''' <summary>
    ''' Two-dimensional arrays returned by NactiAdrSkl. DejAdrSkl reads row 1 of p2dSklad as
    ''' warehouse names. Both are replaced only when a reload succeeds.
    ''' </summary>
    Private p2dSklad
    Dim progress As New Progress
    Dim messPJ As New MessagePJ
    ''' <summary>
    ''' Each of these is created once with the form, and the Handles clauses below subscribe to its
    ''' events.
    ''' </summary>
    Private WithEvents Nastaveni As New Nastaveni
    Private WithEvents DejPoh As New DejPohyby
    Private WithEvents DejZas As New NactiZasoby
    Private WithEvents NactiAdrSkl As New NactiAdrSkl
    Private WithEvents ViewSklady As New ViewSklady
    Private WithEvents ViewAdresy As New ViewAdresa

    'Na zacatku
    Private Sub Hlavni_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'načtení ini a nastavení
        Dim ObsNast As New ObsluhaNastaveni
        ObsNast.NactiNast()
        ObsNast.LoadNastOstatni()

        'kontrola složek
        If Not System.IO.Directory.Exists("xml") Then
            System.IO.Directory.CreateDirectory("xml")
        End If
        If Not System.IO.Directory.Exists("xml\response") Then
            System.IO.Directory.CreateDirectory("xml\response")
        End If
        If Not IO.Directory.Exists("data") Then
            System.IO.Directory.CreateDirectory("data")
        End If

        ' There are no rows yet, so ordering stays disabled until End_DejPohyby loads movements.
        LPolozek.Text = "0"
        BObjednej.Enabled = False

        'GridView
        With GVData
            ' Each Add must stay in step with the index assigned after it.
            .Columns.Add("kodZas", "Kód zásoby")
            .Columns(0).Width = 150
            .Columns(0).ReadOnly = True
            KodZas = 0
            .Columns.Add("skladem", "Skladem")
            .Columns(1).Width = 100
            .Columns(1).ReadOnly = True
            Skladem = 1
            .Columns.Add("prodano", "Prodáno")
            .Columns(2).Width = 100
            .Columns(2).ReadOnly = True
            Prodano = 2
            .Columns.Add("objednat", "Objednat")
            .Columns(3).Width = 100
            .Columns(3).ReadOnly = True
            Objednat = 3
            .Columns.Add("naz", "Název")
            .Columns(4).Width = 180
            .Columns(4).ReadOnly = True
            Nazev = 4
            .Columns.Add("dod", "Dodavatel")
            .Columns(5).Width = 180
            .Columns(5).ReadOnly = True
            Dod = 5
            .Columns.Add("cisDod", "Číslo dod.")
            .Columns(6).Width = 150
            .Columns(6).ReadOnly = True
            CisDod = 6

            .RowHeadersWidth = 15
            .RowTemplate.Height = 19
            .CellBorderStyle = DataGridViewCellBorderStyle.SunkenHorizontal
            .ColumnHeadersHeight = 20
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.White
            .GridColor = Color.Black
            ' The grid itself is editable but every column is read-only, so cells cannot be typed
            ' into. Quantities change only through DejMnoz or ChBObjMn.
            .ReadOnly = False
        End With

        'papiry
        Dim objHelp As New Help
        objHelp.Napoveda()

        'adresy a sklady
        p2dAdresa = NactiAdrSkl.NactiAdresy(IcZak)
        ' Startup uses the same readers as BNacti, but synchronously, and fills the warehouse
        ' combo from the result.
        p2dSklad = NactiAdrSkl.NactiSklady(IcZak)
        DejAdrSkl(p2dAdresa, p2dSklad)
    End Sub

    ''' <summary> Ukládání po zavření
    ''' </summary>
    Private Sub Hlavni_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim ObsNast As New ObsluhaNastaveni
        ObsNast.SaveNastOstatni()

        ' Removes the GVData.txt file from the working folder so it does not carry over to the
        ' next run.
        If File.Exists("GVData.txt") Then
            File.Delete("GVData.txt")
        End If
    End Sub

    ''' <summary> Konec nastavení
    ''' </summary>
    Private Sub Konec_nastaveni() Handles Nastaveni.CloseForm
        Dim ObsNast As New ObsluhaNastaveni
        ' Settings are read again after the settings dialog closes so that changed values take
        ' effect here.
        ObsNast.NactiNast()
    End Sub

    ''' <summary> Button Nastavení
    ''' </summary>
    Private Sub BNastav_Click(sender As Object, e As EventArgs) Handles BNastav.Click
        Enabled = False
        Nastaveni.ShowIn(False, True, True, "")
        Enabled = True
        ' Activate returns focus to this form after it is re-enabled.
        Activate()
    End Sub

    ''' <summary> Button Konec
    ''' </summary>
    Private Sub BKonec_Click(sender As Object, e As EventArgs) Handles BKonec.Click
        Me.Close()
    End Sub

    ''' <summary> Odkaz na logo
    ''' </summary>
    Private Sub Logo_Click(sender As Object, e As EventArgs) Handles Logo.Click
        Process.Start("https://www.vendor.example/")
    End Sub

    ''' <summary> Export do xml a načtení pohybů 
    ''' </summary>
    Private Sub DejZas_EndDejZas(zasoby As List(Of NactiZasoby.DataZasoby), chyba As String, loadZas As String) Handles DejZas.DejData
        ' On error the chain stops here, so the form must be re-enabled in this branch.
        If chyba <> "" Then
            messPJ.ShowIn("Chyba", chyba)
            Enabled = True
            Activate()
        Else
            ' Builds a semicolon-separated list of document codes. For example, checking Výdejka
            ' and Pokladna gives "VYD" at i=0, then ";POK" at i=1, so the result is "VYD;POK". A
            ' checked item with none of these four labels still adds a separator.
            Dim doklady As String = ""
            For i As Integer = 0 To ChLBDokl.CheckedItems.Count - 1
                If i > 0 Then
                    doklady += ";"
                End If

                If ChLBDokl.CheckedItems.Item(i) = "Výdejka" Then
                    doklady += "VYD"
                End If

                If ChLBDokl.CheckedItems.Item(i) = "Faktura vydaná" Then
                    doklady += "FAV"
                End If

                If ChLBDokl.CheckedItems.Item(i) = "Pokladna" Then
                    doklady += "POK"
                End If

                If ChLBDokl.CheckedItems.Item(i) = "Prodejka" Then
                    doklady += "PRO"
                End If

            Next
            ' The number of checked types is passed with the string, so it counts every checked
            ' item, including any not mapped to a code.
            Dim pocPolDokl As Integer = ChLBDokl.CheckedItems.Count

            ' With no document type checked, no movements are requested. The form is re-enabled
            ' and the grid stays empty.
            If pocPolDokl > 0 Then
                DejPoh.DejPohyby(PathPohoda, IcZak, Database, NameUziv, PassUziv, CBSklad.Text, doklady, pocPolDokl, DTOd.Value, DTDo.Value, zasoby, p2dAdresa)
            Else
                Enabled = True
                Activate()
            End If

        End If
    End Sub

    ''' <summary> 'načitání pohybů 
    ''' </summary>
    Private Sub End_DejPohyby(pohyby As List(Of DataPohybu), chyba As String) Handles DejPoh.EndDejPohyby
        ' On success the grid is filled and saved through LVSave so that LVLoad can restore it
        ' later, and ordering becomes available. The form is re-enabled on both outcomes.
        If chyba <> "" Then
            messPJ.ShowIn("Chyba", chyba)
        Else
            Dim naplnLV As New LVWork
            naplnLV.NaplnGVData(pohyby)
            naplnLV.LVSave(GVData)
            LPolozek.Text = GVData.Rows.Count
            BObjednej.Enabled = True
            GVData.Select()
        End If
        Enabled = True
        Activate()
    End Sub

    ''' <summary> Button pro načtení pohybů 
    ''' </summary>
    Private Sub BLoadFile_Click(sender As Object, e As EventArgs) Handles BLoadFile.Click
        Dim chyba As String = ""
        Dim Kontrola As New KontrNastaveni

        LPolozek.Text = "0"

        ' Clears the grid, the supplier list and both filter checkboxes so that nothing from the
        ' previous load filters the new data.
        GVData.Rows.Clear()
        CHLBDod.Items.Clear()
        ChbOnly.Checked = False
        ChBVse.Checked = False
        ' Mode 1 checks the settings needed for loading movements (BNacti uses mode 2). The two
        ' Nothing arguments leave the stock request unrestricted beyond the warehouse.
        If Kontrola.KontrolaNastaveni(chyba, 1) Then
            Enabled = False
            DejZas.DejZasoby(PathPohoda, IcZak, Database, NameUziv, PassUziv, CBSklad.Text, Nothing, Nothing)
        Else
            messPJ.ShowIn("Chyba", chyba)
        End If
    End Sub

    ''' <summary> Button pro export
    ''' </summary>
    Private Sub BObjednej_Click(sender As Object, e As EventArgs) Handles BObjednej.Click
        ' At least one supplier must be checked before an order can be exported.
        If CHLBDod.CheckedItems.Count > 0 Then
            Dim Objednav As New ExportObj
            Objednav.OdesliObj()
        Else
            messPJ.ShowIn("Chyba", "Je nutné mít vybraného alespoň jednoho dodavatele!")
        End If
    End Sub

    ''' <summary> Combobox Sklad
    ''' </summary>
    Private Sub CBSklad_KeyUp(sender As Object, e As KeyEventArgs) Handles CBSklad.KeyUp
        ' Enter selects the first item that starts with the typed text. FindString returns -1 when
        ' nothing matches, and SelectedIndex -1 leaves no item selected.
        If e.KeyCode = Keys.Enter Then
            Dim i As Integer = CBSklad.FindString(CBSklad.Text)
            CBSklad.Text = ""
            CBSklad.SelectedIndex = i
        End If
    End Sub

    ''' <summary>
    ''' Re-enables the form that BDetail_Click disabled.
    ''' </summary>
    Private Sub ZavriSkladDetail() Handles ViewSklady.CloseForm
        Enabled = True
    End Sub

    Private Sub DejSkladOk(sklad As String) Handles ViewSklady.CloseFormOk
        ' An empty result leaves the current warehouse text unchanged.
        If sklad <> "" Then
            CBSklad.Text = sklad
        End If
    End Sub

    ''' <summary> Button pro detail skladu
    ''' </summary>
    Private Sub BDetail_Click(sender As Object, e As EventArgs) Handles BDetail.Click
        ' The form stays disabled until ViewSklady raises CloseForm.
        Enabled = False
        ViewSklady.ShowIn(p2dSklad)
    End Sub

    ''' <summary> Button pro načtení zásob
    ''' </summary> 
    Private Sub BNacti_Click(sender As Object, e As EventArgs) Handles BNacti.Click
        Dim Kontrola As New KontrNastaveni
        Dim chyba As String = ""

        ' On success the marquee progress dialog stays open until NactiAdrSkl_DejData hides it.
        If Kontrola.KontrolaNastaveni(chyba, 2) Then
            Enabled = False
            progress.ShowIn(ProgressBarStyle.Marquee, "Načtení dat", "Načtení Adres a Skladů", "", "")
            NactiAdrSkl.NactiAdrSkl(PathPohoda, IcZak, Database, NameUziv, PassUziv, True, True, True, False)
        Else
            messPJ.ShowIn("Chyba", chyba)
        End If
    End Sub

    ''' <summary> Výběr dodavatele 
    ''' </summary>
    Private Sub CHLBDod_SelectedValueChanged(sender As Object, e As EventArgs)
        Dim lv As New LVWork
        GVData = lv.LVVyber(GVData, Dod, CHLBDod)
    End Sub

    ''' <summary> Výběr dodavatele 2
    ''' </summary>
    Private Sub CHLBDod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CHLBDod.SelectedIndexChanged
        ' Supplier filtering applies only while the "only" checkbox is ticked. Otherwise a check
        ' change does not alter the grid.
        If ChbOnly.Checked Then
            Dim lv As New LVWork
            lv.LVVyber(GVData, Dod, CHLBDod)
        End If
    End Sub

    ''' <summary> Zaškrtnout všechny dodavatele 
    ''' </summary>
    Private Sub ChBVse_MouseClick(sender As Object, e As MouseEventArgs) Handles ChBVse.MouseClick
        ' Checks or unchecks every supplier to match ChBVse, then re-runs the filter. ChBVse_KeyUp
        ' repeats this for keyboard toggling.
        Dim lv As New LVWork
        If ChBVse.Checked Then
            For i As Integer = 0 To CHLBDod.Items.Count - 1
                CHLBDod.SetItemChecked(i, True)
            Next

            lv.LVVyber(GVData, Dod, CHLBDod)
            Return
        End If

        For i As Integer = 0 To CHLBDod.Items.Count - 1
            CHLBDod.SetItemChecked(i, False)
        Next

        lv.LVVyber(GVData, Dod, CHLBDod)
    End Sub

    ''' <summary> Zaškrtnout všechny dodavatele 2
    ''' </summary>
    Private Sub ChBVse_KeyUp(sender As Object, e As KeyEventArgs) Handles ChBVse.KeyUp
        Dim lv As New LVWork
        If ChBVse.Checked Then
            For i As Integer = 0 To CHLBDod.Items.Count - 1
                CHLBDod.SetItemChecked(i, True)
            Next

            lv.LVVyber(GVData, Dod, CHLBDod)
            Return
        End If

        For i As Integer = 0 To CHLBDod.Items.Count - 1
            CHLBDod.SetItemChecked(i, False)
        Next

        lv.LVVyber(GVData, Dod, CHLBDod)
    End Sub

    ''' <summary> Reset výběru dodavatele 
    ''' </summary>
    Private Sub ChbOnly_KeyUp(sender As Object, e As KeyEventArgs) Handles ChbOnly.KeyUp
        Dim lv As New LVWork
        ' Ticked, the grid is filtered to checked suppliers. Unticked, LVLoad restores the full
        ' grid saved after loading. ChbOnly_MouseClick repeats this for mouse clicks.
        If ChbOnly.Checked Then
            lv.LVVyber(GVData, Dod, CHLBDod)
        Else
            lv.LVLoad(GVData)
        End If
    End Sub

    ''' <summary> Reset výběru dodavatele 2
    ''' </summary>
    Private Sub ChbOnly_MouseClick(sender As Object, e As MouseEventArgs) Handles ChbOnly.MouseClick
        Dim lv As New LVWork
        If ChbOnly.Checked Then
            lv.LVVyber(GVData, Dod, CHLBDod)
        Else
            lv.LVLoad(GVData)
        End If
    End Sub

    Private Sub GVData_KeyDown(sender As Object, e As KeyEventArgs) Handles GVData.KeyDown
        If e.KeyCode = Keys.Enter Then
            DejMnoz()
        End If
    End Sub

    Private Sub DejMnoz()
        ' With no current row (for example an empty grid), no quantity dialog opens.
        If GVData.CurrentRow Is Nothing Then
            Return
        End If
        Dim NacMnoz As New DejMnozstvi
        Dim mnoz As Double = 0
        ' The dialog is prefilled with the Objednat quantity. If that is zero or not numeric,
        ' TryParse leaves 0 and Prodano is used instead. For example, Objednat 0 and Prodano 12
        ' gives 12.
        Double.TryParse(GVData.Rows(GVData.CurrentRow.Index).Cells(Objednat).Value, mnoz)
        If mnoz = 0 Then
            Double.TryParse(GVData.Rows(GVData.CurrentRow.Index).Cells(Prodano).Value, mnoz)
        End If
        ' NumericUpDown throws if the value lies outside its Minimum and Maximum.
        NacMnoz.NUDMn.Value = mnoz
        NacMnoz.ShowIn()
    End Sub

    ''' <summary> Dvojklick pro načtení formu s množstvím ke zpětnému načtení do tabulky
    ''' </summary>
    Private Sub GVData_DoubleClick(sender As Object, e As EventArgs) Handles GVData.DoubleClick
        DejMnoz()
    End Sub

    ''' <summary> Převede prodané na objednané
    ''' </summary>
    Private Sub ChBObjMn_CheckedChanged(sender As Object, e As EventArgs) Handles ChBObjMn.CheckedChanged
        ' Checking copies Prodano into Objednat for every row. Unchecking sets every row to 0,
        ' which also discards quantities entered through DejMnoz.
        For i As Integer = 0 To GVData.Rows.Count - 1
            If ChBObjMn.Checked Then
                GVData.Rows(i).Cells(Objednat).Value = GVData.Rows(i).Cells(Prodano).Value
            Else
                GVData.Rows(i).Cells(Objednat).Value = 0
            End If
        Next
    End Sub

    ''' <summary> Dej adresy a sklady
    ''' </summary>
    Private Sub NactiAdrSkl_DejData(p2dAdr As Object, p2dSkl As Object, p2dCle As Object, chyba As String) Handles NactiAdrSkl.DejData
        ' The combo is cleared on both outcomes. After an error it stays empty while the previous
        ' arrays are kept.
        CBSklad.Items.Clear()
        If chyba = "" Then
            p2dAdresa = p2dAdr
            p2dSklad = p2dSkl
            DejAdrSkl(p2dAdresa, p2dSklad)
        End If
        ' Closes the progress dialog opened in BNacti_Click before the result message is shown.
        progress.Hide()
        Activate()
        If chyba = "" Then
            messPJ.ShowIn("Info", "Načtení dokončeno.")
        Else
            messPJ.ShowIn("Chyba", chyba)
        End If
        Enabled = True
    End Sub

    'Načtení
    Private Sub DejAdrSkl(p2dAdr As Object, p2dSkl As Object)
        ' The late-bound array is indexed as (row, item). Dimension 1 counts warehouses and row 1
        ' holds their names, and empty names are skipped. A zero-length array adds nothing.
        If p2dSkl.GetLength(1) > 0 Then
            For i As Integer = 0 To p2dSkl.GetLength(1) - 1
                If p2dSkl(1, i) <> "" Then
                    CBSklad.Items.Add(p2dSkl(1, i))
                End If
            Next
        End If
    End Sub

    Private Sub CHLBDod_DoubleClick(sender As Object, e As EventArgs) Handles CHLBDod.DoubleClick
        ' Double-clicking the supplier list only shows a warning, because double-click toggling
        ' can load the selection incorrectly.
        messPJ.ShowIn("Chyba", "Nepoužívejte pro zaškrtávání dvojitý klik, může dojít k nesprávnému načtení.")
    End Sub
End Class
