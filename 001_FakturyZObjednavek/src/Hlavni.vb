' Main window for a tool that loads orders into a read-only grid, lets the user mark which ones to
' invoice, and passes them to the invoice export. It can also run unattended when started with an
' "automat" argument. Load reads the settings, builds a 15-column grid and stores each column's
' index in a public property, then reads listObj from the order file. BLoadObj_Click checks the
' settings before LoadObj fills the grid. The select-all box, the due-date picker and
' double-clicks write "Ano" or "Ne" into the Fak column, which PocFak counts and BExpFak_Click
' hands to ExportFaktur together with listObj.
Imports System.IO
Imports PJK

Public Class Hlavni

#Region "Promenne"

    ''' <summary>
    ''' Nothing in this class assigns this property or the four after it. BAddPrint_Click only reads
    ''' IcZak, PathPohoda, Database, NameUziv and PassUziv.
    ''' </summary>
    Public Property IcZak As String = ""
    Public Property PassAdmin As String = ""
    Public Property PassUziv As String = ""
    Public Property EditSabl As Boolean = False
    Public Property DatPlatnosti As String = ""
    Public Property PlatNeomezovat As Boolean = False
    Public Property SkrytSQL As Boolean = False
    Public Property BezZalohy As Boolean = False
    Public Property PathPohoda As String = ""


    Public Property ServerName As String = ""
    Public Property Database As String = ""
    Public Property NameAdmin As String = ""
    Public Property NameUziv As String = ""

    Public Property NotMicrosoftPass As Boolean = False

    ''' <summary>
    ''' Declared without a type, so these two properties hold Object.
    ''' </summary>
    Public Property PoleIni
    Public Property PoleNast

    ''' <summary>
    ''' Grid column indices are set in Hlavni_Load to match the order of Columns.Add, for example
    ''' Fak = 10 for "fakt". They stay 0 until Load runs. Columns 3, 5 and 6 have no index property.
    ''' </summary>
    Public Property Vyr As Integer
    Public Property Fak As Integer
    Public Property KFak As Integer
    Public Property Mena As Integer

    Public Property Cena As Integer
    Public Property VyrDo As Integer

    Public Property IntCObj As Integer
    Public Property IdObj As Integer
    Public Property CisObj As Integer

    Public Property MOSS As Integer
    Public Property MOSSDukazP As Integer
    Public Property PermanentDokl As Integer

    ''' <summary>
    ''' Orders read from the order file. Load, the settings text boxes and BViewObj replace it, and
    ''' BExpFak_Click passes it to the export and to the OSS check.
    ''' </summary>
    Dim listObj As New List(Of RowObj)

    Private WithEvents CisSestavy As New CisSestavy

    Dim fileWork As New FileWork
    ''' <summary>
    ''' Set in Load from the command line. It makes handlers write to the log file and close the
    ''' form instead of showing dialogs, and it stops settings from being saved on close.
    ''' </summary>
    Dim automat As Boolean = False

#End Region


#Region "GVData"


    ''' <summary>
    ''' Counts every row whose Fak cell is "Ano", hidden rows included, and shows the total in
    ''' LPocFak.
    ''' </summary>
    Public Sub PocFak()
        Dim pocl As Integer = 0
        For r As Integer = 0 To GVData.Rows.Count - 1
            If GVData.Item(Fak, r).Value = "Ano" Then pocl += 1
        Next
        LPocFak.Text = pocl.ToString
    End Sub


    ''Pokud se objednávky nenačítaly, nelze kontrolu provádět.
    Public Sub VyridDo()

        ' Runs only with more than one grid row and with the select-all box unchecked. SetVse
        ' calls this while that box is checked, so then the method only refreshes the counter.
        If GVData.Rows.Count > 1 And ChBVse.Checked = False Then
            For r As Integer = 0 To GVData.Rows.Count - 1

                ''Je-li zvolena volba
                If CHBVyridDo.Checked = True Then
                    ' The dates are compared as text, so a match needs the VyrDo cell to hold
                    ' exactly the picker date in the current culture's short date format. When
                    ' this option is on, every other row is set to "Ne", which overwrites marks
                    ' made by double-click.
                    If GVData.Item(VyrDo, r).Value = DTVyridDo.Value.ToShortDateString And GVData.Item(Vyr, r).Value = "Ne" Then
                        GVData.Item(Fak, r).Value = "Ano"
                    Else
                        GVData.Item(Fak, r).Value = "Ne"
                    End If
                Else
                    ''druhá a další větev - pouze shoda v datumu
                    If GVData.Item(VyrDo, r).Value = DTVyridDo.Value.ToShortDateString Then
                        ' This branch only clears marks on rows due on the picked date and leaves
                        ' all other rows as they are.
                        GVData.Item(Fak, r).Value = "Ne"
                    End If
                End If
            Next
        End If
        ' Runs even when the guard above skipped the loop, so the counter stays current.
        PocFak()
    End Sub

#End Region


#Region "Form a nastaveni + tridy"


    Private Sub Hlavni_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ''Detekce automatu
        For Each s As String In My.Application.CommandLineArgs()
            ' The match is case-insensitive and on a substring, so any argument that contains
            ' "automat" turns on unattended mode.
            If s.ToLower.Contains("automat") Then automat = True
        Next

        ' Settings are read before the grid is built and before the order file is read.
        Dim objNast = New ObsluhaNastaveni
        objNast.NactiNast()
        objNast.LoadNastOstatni()


        ''Help pro Editaci
        Dim objHelp = New Help
        objHelp.Napoveda()


        ''Kontrola adresaru
        If Not IO.Directory.Exists("xml") Then IO.Directory.CreateDirectory("xml")
        If Not IO.Directory.Exists("xml\response") Then IO.Directory.CreateDirectory("xml\response")
        If Not IO.Directory.Exists("data") Then IO.Directory.CreateDirectory("data")


        ''Nastaveni labelu
        LPocPol.Text = "0"
        LPocFak.Text = "0"
        BDetailObj.Enabled = False
        BExpFak.Enabled = False
        ' DTDo is set to the current time here because the check box handlers only run when the
        ' user clicks it or releases a key on it.
        If ChBDnes.Checked = True Then DTDo.Value = Date.Now


        ''Create GV
        With GVData

            .Columns.Add("idObj", "Id obj.")
            IdObj = 0
            .Columns.Add("cisObj", "Číslo obj.")
            CisObj = 1
            .Columns.Add("intCObj", "Interní č.obj.")
            IntCObj = 2
            .Columns.Add("vyst", "Vystaveno")
            .Columns.Add("vyrDo", "Vyřídit do")
            VyrDo = 4
            .Columns.Add("idOdb", "Id odb.")
            .Columns.Add("odbdb", "Odběratel")
            .Columns.Add("vyrizeno", "Vyřízeno")
            Vyr = 7
            .Columns.Add("cenaObj", "Cena obj.")
            Cena = 8
            .Columns.Add("mena", "Měna")
            Mena = 9
            .Columns.Add("fakt", "Fakturovat")
            Fak = 10
            .Columns.Add("kFakt", "K fakturaci")
            KFak = 11
            .Columns.Add("MOSS", "OSS")
            MOSS = 12
            .Columns.Add("MOSSDukazP", "OSS Dukaz.pr.")
            MOSSDukazP = 13

            .Columns.Add("TrvalyDoklad", "Trvalý doklad")
            PermanentDokl = 14


            .Columns(0).Width = 70
            .Columns(1).Width = 100
            .Columns(2).Width = 100

            .Columns(3).Width = 80
            .Columns(4).Width = 80
            .Columns(5).Width = 60
            .Columns(6).Width = 200

            .Columns(7).Width = 80
            .Columns(8).Width = 80

            .Columns(9).Width = 55
            .Columns(10).Width = 75
            .Columns(11).Width = 80
            .Columns(12).Width = 80
            .Columns(13).Width = 100
            .Columns(14).Width = 80

            .RowHeadersWidth = 15
            .RowTemplate.Height = 19
            .CellBorderStyle = DataGridViewCellBorderStyle.SunkenHorizontal
            .ColumnHeadersHeight = 20
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .BackgroundColor = Color.White
            .GridColor = Color.Black
            ' The grid is read-only, so marks change only through code, never by editing cells.
            .ReadOnly = True

        End With


        ''Test ostrého processu
        listObj = objNast.GetListObjFromFile()

        If listObj.Count > 0 Then
            ' The list is pushed back through SetDatObj only when the file gave at least one
            ' order.
            objNast.SetDatObj(listObj)
        End If


        ''Nastaveni automaticke fakturace
        If automat Then
            ' Unattended mode starts the load through the button handler. With an empty order list
            ' it logs and closes the form as soon as Load is over.
            If listObj.Count > 0 Then
                fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Program spuštěn.")
                ' Starts the same validation and loading path that a user click would.
                BLoadObj.PerformClick()
            Else
                fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Nenalezeny žádné objednávky pro export.")
                Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            End If
        End If


    End Sub


    Private Sub Hlavni_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        If Not automat Then
            ' A fresh ObsluhaNastaveni is used, and in unattended mode nothing is saved, so
            ' settings from an unattended run never overwrite the stored ones.
            Dim objNast = New ObsluhaNastaveni
            objNast.SaveNastOstatni()
        End If


        ''Smazani docasneho souboru pro polozky objednavky
        If File.Exists("data\pol_obj.txt") Then File.Delete("data\pol_obj.txt")

    End Sub


#Region "Nastaveni"


    Private WithEvents Nastaveni As New Nastaveni


    ''Listener
    Private Sub Konec_nastaveni() Handles Nastaveni.CloseForm

        Dim objNast = New ObsluhaNastaveni
        ' Re-reads the settings when the settings form raises CloseForm, so changes made there
        ' apply without a restart.
        objNast.NactiNast()

    End Sub


    Private Sub BNastav_Click(sender As Object, e As EventArgs) Handles BNastav.Click

        ' The main form stays disabled for as long as the ShowIn call runs, and is then re-enabled
        ' and brought to the front.
        Me.Enabled = False

        ''Povolit generovani
        Nastaveni.ShowIn(False, True, True)

        Me.Enabled = True
        Me.Activate()

    End Sub

#End Region


#End Region


    Private Sub BOk_Click(sender As Object, e As EventArgs) Handles BOk.Click
        Me.Close()
    End Sub

    Private Sub Logo_Click(sender As Object, e As EventArgs) Handles Logo.Click
        System.Diagnostics.Process.Start("https://www.invoice-tools.example/")
    End Sub


    Private Sub BLoadObj_Click(sender As Object, e As EventArgs) Handles BLoadObj.Click

        Dim exmess As String = ""
        Dim objkont As New KontrNastaveni
        ' On failure an unattended run logs the error and closes the form as soon as Load is
        ' over; otherwise the error box is shown.
        If objkont.KontrForExport(exmess) = True Then
            ' The detail button is disabled before each load.
            BDetailObj.Enabled = False
            Dim objLoad As New LoadObj()
            objLoad.NactiObjednavkyFirmy(automat, False)
        Else
            If automat Then
                fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", exmess)
                Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            Else
                MessageBox.Show(exmess, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return
        End If

    End Sub


    Private Sub BExpFak_Click(sender As Object, e As EventArgs) Handles BExpFak.Click

        Dim expFak As New ExportFaktur

        ''kontrolni sestava
        Dim objSest = New CisSestavyFunkce
        Dim listSestav As List(Of Konstanty.RowSestav) = objSest.Dej_list_sestav

        Dim jeFak As Boolean = False
        Dim varChybInt As Boolean = False
        Dim varChybMoss As Boolean = False

        ' A single pass over every row, hidden rows included, sets three flags: any row marked for
        ' invoicing, any row missing its internal number while that option is on, and any row that
        ' fails the EU VAT and OSS check.
        For r As Integer = 0 To GVData.Rows.Count - 1

            If GVData.Item(Fak, r).Value = "Ano" Then jeFak = True

            If ChBIntCisObj.Checked = True And GVData.Item(IntCObj, r).Value.Equals(String.Empty) Then varChybInt = True

            Dim cisloObj As String
            ' The order number used for the OSS check follows the same choice as ChBIntCisObj,
            ' either the internal number or the normal one.
            If ChBIntCisObj.Checked = True Then
                cisloObj = GVData.Item(IntCObj, r).Value
            Else
                cisloObj = GVData.Item(CisObj, r).Value
            End If


            ' Every row is checked, not only the marked ones.
            If expFak.IsNotSestavaRegEuAndMoss(listObj, listSestav, cisloObj, GVData.Item(MOSS, r).Value, GVData.Item(MOSSDukazP, r).Value) Then varChybMoss = True

        Next


        ''Test na interní číslo objednávky - varianta pro auto i ruční zadání
        If varChybInt Then
            fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Je zvoleno použít interní číslo a u některé objednávky chybí.")
            MessageBox.Show("Je zvoleno použít interní číslo a u některé objednávky chybí." _
                            & vbCrLf & "Některé funkce nebudou pracovat správně - OSS, tisk sestavy, zaokrouhlení a pod.", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        If varChybMoss Then
            fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "U některé objednávky je OSS nebo OSS důkazní prostředek a nemá v připojené sestavě zadáno DIČ pro EU.")
            MessageBox.Show("U některé objednávky je OSS nebo OSS důkazní prostředek a nemá v připojené sestavě zadáno DIČ pro EU." _
                             & vbCrLf & "Výsledný doklad nebude označen jako OSS.", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' DisplayedRowCount(True) counts the rows drawn in the visible area, partly shown rows
        ' included. The check for marked rows, however, counts hidden rows too.
        If GVData.DisplayedRowCount(True) > 0 Then

            If automat Then fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Zahájeno odesílání faktur.")

            If jeFak = True Then

                expFak.ExpFak(listObj, automat)

            Else

                If automat Then
                    fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Ukončeno - žádná objednávka k fakturaci.")
                    ' Close is called directly here because this handler does not run inside Load.
                    Me.Close()
                Else
                    MessageBox.Show("Není vybrána žádná objednávka k fakturaci", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If

        Else
            If automat Then
                fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Ukončeno - žádná viditelná data.")
                Me.Close()
            Else
                MessageBox.Show("Nejsou načtena žádná viditelná data", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If
    End Sub


#Region "ViewObj"


    Dim WithEvents ViewO As New ViewDetailObj


    ''' <summary>
    ''' Raised by the detail form when it closes. The main form stays disabled until then, and this
    ''' handler gives focus back to the grid.
    ''' </summary>
    Private Sub KonecViewO() Handles ViewO.CloseForm

        Me.ActiveControl = GVData
        Me.Enabled = True
        Me.Activate()

    End Sub


    Private Sub BDetailObj_Click(sender As Object, e As EventArgs) Handles BDetailObj.Click

        If GVData.DisplayedRowCount(True) > 0 Then

            GVData.Select()

            If IsNumeric(GVData.CurrentRow.Index) Then

                Me.Enabled = False
                ' The current row's order id is passed to the detail form.
                ViewO.ShowIn(GVData.Item(IdObj, GVData.CurrentRow.Index).Value)

            Else
                MessageBox.Show("Nejprve zvolte objednávku", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            MessageBox.Show("Nejsou načtena žádná viditelná data", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#End Region


#Region "ChB"


    ''' <summary>
    ''' Both the mouse handler and the key handler call SetVse, so the marks follow the box however
    ''' it is toggled. Running it again just applies the same marks.
    ''' </summary>
    Private Sub ChBVse_MouseClick(sender As Object, e As MouseEventArgs) Handles ChBVse.MouseClick
        SetVse()
    End Sub


    Private Sub ChBVse_KeyUp(sender As Object, e As KeyEventArgs) Handles ChBVse.KeyUp
        SetVse()
    End Sub


    ''' <summary>
    ''' When checked, marks every visible row that is not yet resolved and unmarks all other rows,
    ''' hidden ones included. When unchecked, clears every mark.
    ''' </summary>
    Public Sub SetVse()

        For r As Integer = 0 To GVData.Rows.Count - 1

            ''Je-li zvolena volba
            If ChBVse.Checked = True Then
                If GVData.Item(Vyr, r).Value = "Ne" And GVData.Rows(r).Visible = True Then
                    GVData.Item(Fak, r).Value = "Ano"
                Else
                    GVData.Item(Fak, r).Value = "Ne"
                End If
            Else
                GVData.Item(Fak, r).Value = "Ne"
            End If

        Next

        ''Kontrola
        VyridDo()

    End Sub

    Private Sub GVData_DoubleClick(sender As Object, e As EventArgs) Handles GVData.DoubleClick

        If GVData.CurrentRow Is Nothing Then Exit Sub

        ' Only unresolved orders can be toggled, and the counter is refreshed after each toggle.
        If GVData.Item(Vyr, GVData.CurrentRow.Index).Value = "Ne" Then
            If GVData.Item(Fak, GVData.CurrentRow.Index).Value = "Ano" Then
                GVData.Item(Fak, GVData.CurrentRow.Index).Value = "Ne"
            Else
                GVData.Item(Fak, GVData.CurrentRow.Index).Value = "Ano"
            End If
            PocFak()
        Else
            MessageBox.Show("Objednávka je již označena jako vyřízená, nelze fakturovat.", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub


    Private Sub ChBDnes_KeyUp(sender As Object, e As KeyEventArgs) Handles ChBDnes.KeyUp
        If ChBDnes.Checked = True Then DTDo.Value = Date.Now
    End Sub


    Private Sub ChBDnes_MouseClick(sender As Object, e As MouseEventArgs) Handles ChBDnes.MouseClick
        If ChBDnes.Checked = True Then DTDo.Value = Date.Now
    End Sub


    Private Sub CHBVyridDo_MouseClick(sender As Object, e As MouseEventArgs) Handles CHBVyridDo.MouseClick
        ' The check box, its keyboard toggle and the date picker all re-run the due-date rule, so
        ' the marks follow the current date and option.
        VyridDo()
    End Sub


    Private Sub CHBVyridDo_KeyUp(sender As Object, e As KeyEventArgs) Handles CHBVyridDo.KeyUp
        VyridDo()
    End Sub


    Private Sub DTVyridDo_ValueChanged(sender As Object, e As EventArgs) Handles DTVyridDo.ValueChanged
        VyridDo()
    End Sub

#End Region


#Region "Automaticka Fakturace"


    Private Sub BVybSou_Click(sender As Object, e As EventArgs) Handles BVybSou.Click

        ''Vybrani souboru
        With OFD1
            If Not TBVybSou.Text = "" Then .InitialDirectory = Path.GetDirectoryName(TBVybSou.Text)
            ' The file filter follows the selected radio button, and the dialog starts in the
            ' folder of the current path if one is entered.
            If RBCsv.Checked Then .Filter = "CSV File|*.csv" Else .Filter = "XML File|*.xml"

            ' A cancelled dialog leaves the path in TBVybSou as it was.
            .FileName = ""
            If .ShowDialog() = DialogResult.OK Then TBVybSou.Text = .FileName
        End With

    End Sub


    ''' <summary>
    ''' Handles both radio buttons. A switch raises CheckedChanged on each of them, and both runs
    ''' give the same result.
    ''' </summary>
    Private Sub RBFile_CheckedChanged(sender As Object, e As EventArgs) Handles RBCsv.CheckedChanged, RBXml.CheckedChanged
        ''Kontrola CSV nebo XML
        TBOddel.Enabled = RBCsv.Checked
        TBItem.Enabled = RBXml.Checked
        TBCisObj.Enabled = RBXml.Checked
        TBDatObj.Enabled = RBXml.Checked
        TBTypObj.Enabled = RBXml.Checked

        SetTBVybSou()

    End Sub


    ''Aby se to nevolalo automaticky na ramu rozehrani
    Public Sub SetTBVybSou()
        ' An empty path keeps its current colour. Otherwise the box turns PeachPuff when the path
        ' does not contain the extension of the chosen format, checked as a substring and ignoring
        ' case.
        If Not TBVybSou.Text.Equals(String.Empty) Then
            If RBCsv.Checked Then

                If TBVybSou.Text.ToLower.Contains(".csv") Then
                    TBVybSou.BackColor = Color.White
                Else
                    TBVybSou.BackColor = Color.PeachPuff
                End If
            Else
                If RBXml.Checked Then
                    If TBVybSou.Text.ToLower.Contains(".xml") Then
                        TBVybSou.BackColor = Color.White
                    Else
                        TBVybSou.BackColor = Color.PeachPuff
                    End If
                End If

            End If

        End If
    End Sub


    ''Reference na tisk sestavy
    Private Sub BAddPrint_Click(sender As Object, e As EventArgs) Handles BAddPrint.Click

        Me.Enabled = False
        ' The main form is disabled while ShowIn runs and gets the connection values read from
        ' this form's properties.
        CisSestavy.ShowIn(New Konstanty.RowPohoda(PathPohoda, IcZak, Database, NameUziv, PassUziv))

        Me.Enabled = True
        Me.Activate()
    End Sub


    ''kontrola nahrani
    Private Sub TBVybSou_Leave(sender As Object, e As EventArgs) Handles TBVybSou.Leave, TBOddel.Leave, TBTypObj.Leave, TBDatObj.Leave, TBCisObj.Leave, TBItem.Leave, TBDatumFormat.Leave

        SetTBVybSou()

        ''Vyvolání načtení listObj
        Dim objNast = New ObsluhaNastaveni()
        listObj = objNast.GetListObjFromFile()

    End Sub

    ''' <summary>
    ''' The path box itself is not in this Handles list, so its colour changes only on Leave, on a
    ''' radio change, or through the other boxes' events.
    ''' </summary>
    Private Sub TBVybSou_TextChanged(sender As Object, e As EventArgs) Handles TBOddel.TextChanged, TBTypObj.TextChanged, TBDatObj.TextChanged, TBCisObj.TextChanged, TBItem.TextChanged, TBDatumFormat.TextChanged

        SetTBVybSou()

    End Sub


    Private Sub BViewObj_Click(sender As Object, e As EventArgs) Handles BViewObj.Click

        Dim objNast = New ObsluhaNastaveni()
        ' Reloads the list before showing it, so the box shows what the file currently gives.
        listObj = objNast.GetListObjFromFile()

        Dim mess As String = "Načtené objednávky (50 prvních):"
        For r As Integer = 0 To listObj.Count - 1
            mess = mess & vbCrLf & listObj.Item(r).cisObj & "/" & listObj.Item(r).datObj & "/" & listObj.Item(r).typObj
            ' The exit test comes after the append, so at most rows 0 to 51 are listed, which
            ' makes 52 lines.
            If r > 50 Then Exit For
        Next

        MessageBox.Show(mess, "info", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub


    ''' <summary>
    ''' Rebuilds row visibility from the three filter check boxes. The mess argument decides whether
    ''' an empty grid is reported. The check box handlers pass False.
    ''' </summary>
    Public Sub SetHideGvData(ByVal mess As Boolean)

        If GVData.Rows.Count > 1 Then

            ''Schovani radku
            With GVData
                For r As Integer = 0 To .Rows.Count - 1

                    ' Each row is first made visible and then hidden by any filter that applies,
                    ' so a row stays visible only if it passes every active filter.
                    .Rows(r).Visible = True
                    If ChBVyrizene.Checked = False Then
                        If GVData.Item(Vyr, r).Value = "Ano" Then
                            .Rows(r).Visible = False
                        End If
                    End If

                    If ChBPemanentDok.Checked Then
                        ' The permanent-document cell is compared as lower-case text with "true",
                        ' so any other value hides the row while this filter is on.
                        If Not GVData.Item(PermanentDokl, r).Value.ToString.ToLower = "true" Then .Rows(r).Visible = False
                    End If


                    If ChBOnlyFakt.Checked Then
                        If Not (GVData.Item(Fak, r).Value = "Ano") Then .Rows(r).Visible = False
                    End If

                Next

                Dim lvc As New LVColor
                ' After visibility is set, LVColor colours the rows using the id, the to-invoice
                ' column and the resolved column.
                lvc.LVColor(GVData, IdObj, KFak, Vyr)

            End With

        Else
            If mess Then
                ' With no data, the resolved-orders filter is cleared before the message is shown.
                ChBVyrizene.Checked = False
                MessageBox.Show("Nejsou načtena žádná data", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If


        ''Nastaveni poctu viditelnych polozek
        LPocPol.Text = GVData.Rows.GetRowCount(DataGridViewElementStates.Visible)
        PocFak()
        ' SetVse runs last and only with ChBVse checked, so it marks the rows left visible; marks
        ' set by double-click or from the order file stay otherwise.
        If ChBVse.Checked Then SetVse()

    End Sub


    Private Sub ChBOnlyFakt_KeyUp(sender As Object, e As KeyEventArgs) Handles ChBOnlyFakt.KeyUp, ChBVyrizene.KeyUp, ChBPemanentDok.KeyUp

        ''nastaveni viditelnosti polozek
        SetHideGvData(False)

    End Sub


    Private Sub ChBOnlyFakt_MouseClick(sender As Object, e As MouseEventArgs) Handles ChBOnlyFakt.MouseClick, ChBVyrizene.MouseClick, ChBPemanentDok.MouseClick

        ''nastaveni viditelnosti polozek
        SetHideGvData(False)

    End Sub


#End Region


    ''' <summary>
    ''' One order from the order file, held as text fields: number, date and type. BViewObj prints
    ''' them separated by slashes.
    ''' </summary>
    Public Class RowObj
        Public cisObj As String
        Public datObj As String
        Public typObj As String

        Public Sub New(cisObj As String, datObj As String, typObj As String)
            Me.cisObj = cisObj
            Me.datObj = datObj
            Me.typObj = typObj
        End Sub
    End Class


End Class
