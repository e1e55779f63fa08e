Imports System.Xml.Linq
Imports ObjednavkyZPohybu
Imports <xmlns:lst="http://www.stormware.cz/schema/version_2/list.xsd">
Imports <xmlns:ord="http://www.stormware.cz/schema/version_2/order.xsd">
Imports <xmlns:typ="http://www.stormware.cz/schema/version_2/type.xsd">

''' <summary>Úlohy programu 002 přes jeho výchozí instanci Hlavni a zástupce Pohody.</summary>
Public Class ObjednavkyTests
    ''' <summary>
    ''' Path returned by Priprav in Spust; NactiAdresyASklady puts it back into frm.Database after
    ''' blanking it, and the order test reads the Pohoda data from it through Prostredi.Data.
    ''' </summary>
    Private db As String

    ''' <summary>Složka s nastavením a mezipamětí adres a skladů; otevře hlavní okno jako start programu.</summary>
    Private Function Spust(Optional soubory As Action = Nothing) As Hlavni
        db = Priprav()
        ZapisNastaveni(db)
        ' The caches hold semicolon lines: id;code;name for stores and id;name; for addresses. Ids
        ' 7 and 8 are the partner ids the order test later expects.
        Zapis("data/adresy_" & Ico & ".txt", "7;Alfa s.r.o.;" & vbLf & "8;Beta GmbH;")
        Zapis("data/sklady_" & Ico & ".txt", "1;HLAVNI;Hlavní sklad" & vbLf & "2;VEDLEJSI;Vedlejší sklad")
        ' Runs after the default files are written, so a test can add or overwrite files, as the
        ' start test does with nastav.csv.
        If soubory IsNot Nothing Then soubory()
        ' Arms the modal watcher and clears Zpravy and Akce before the form is shown. Message
        ' boxes raised during startup are then recorded, and no handler from an earlier test stays
        ' active.
        Okna.ZavirejModalni()
        ' The default instance is fetched again in Zavreni after closing, to get the form that
        ' restores the saved state.
        Dim frm = ObjednavkyZPohybu.My.MyProject.Forms.Hlavni
        frm.Show()
        ' One DoEvents pass lets the startup handlers run before the asserts.
        Application.DoEvents()
        Return frm
    End Function

    Private Function Radky(frm As Hlavni) As String()
        ' One string per grid row, with cell values joined by "|". An empty value gives an empty
        ' segment, as in "PODLOZKA||6|0|Podložka||".
        Return frm.GVData.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray
    End Function

    ''' <summary>Načte pohyby výdejek, faktur, pokladny a prodejek března 2026 ze skladu HLAVNI.</summary>
    Private Sub NactiPohyby(frm As Hlavni)
        ' Checks the first four document types, which the summary names as dispatch notes,
        ' invoices, cash and receipts.
        For i = 0 To 3
            frm.ChLBDokl.SetItemChecked(i, True)
        Next
        frm.DTOd.Value = New Date(2026, 3, 1)
        frm.DTDo.Value = New Date(2026, 3, 31)
        frm.CBSklad.Text = "HLAVNI"
        frm.BLoadFile.PerformClick()
        ' Loading runs with the form disabled. This waits until the form and the order button are
        ' enabled again; on timeout it fails with every recorded message text.
        Assert.True(Okna.Cekej(Function() frm.Enabled And frm.BObjednej.Enabled), String.Join("; ", Okna.Zpravy))
    End Sub

    <Fact>
    Public Sub Start_SkladyZMezipametiAStavOkna()
        ' The positional settings line checks the second and fourth document types, picks VEDLEJSI
        ' and the March dates. The asserts show the form applied them at startup.
        Dim frm = Spust(Sub() Zapis("nastav.csv", "False;True;False;True;VEDLEJSI;01.03.2026 0:00:00;31.03.2026 0:00:00;False;False;True"))
        Try
            Assert.Equal({"HLAVNI", "VEDLEJSI"}, frm.CBSklad.Items.Cast(Of String))
            Assert.Equal("VEDLEJSI", frm.CBSklad.Text)
            Assert.Equal({"Faktura vydaná", "Prodejka"}, frm.ChLBDokl.CheckedItems.Cast(Of String))
            Assert.Equal(New Date(2026, 3, 1), frm.DTOd.Value.Date)
            Assert.True(frm.ChBObjMn.Checked)
            Assert.StartsWith("Tuto hodnotu lze měnit", frm.GVData.Columns(frm.Objednat).ToolTipText)
            ' No modal window appeared while starting.
            Assert.Empty(Okna.Zpravy)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub Nastaveni_UlozeneHodnotyPlatiHned()
        Dim frm = Spust()
        Try
            ' Akce fills the settings dialog instead of letting the timer cancel it. Klikni posts
            ' the Uložit click through BeginInvoke, so it runs from the dialog's message loop
            ' rather than inside the tick.
            Okna.Akce = Function(f)
                            If Not TypeOf f Is PJK.Nastaveni Then Return False
                            Okna.Potomci(f).First(Function(c) c.Name = "NameUziv").Text = "Jiny"
                            Okna.Potomci(f).First(Function(c) c.Name = "IcZak").Text = "11223344"
                            Okna.Klikni(f, "Uložit")
                            Return True
                        End Function
            ' PerformClick returns only after the modal dialog closes, so the saved values can be
            ' checked at once.
            frm.BNastav.PerformClick()
            Assert.Equal("Jiny", frm.NameUziv)
            Assert.Equal("11223344", frm.IcZak)
            Assert.True(frm.SkrytSQL)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub NactiAdresyASklady_ChybaNastaveniANacteniDoMezipameti()
        Dim frm = Spust()
        Try
            ' A blank database name must produce exactly one message.
            frm.Database = ""
            frm.BNacti.PerformClick()
            Assert.Contains("Není zadáno jméno databáze", Okna.Zpravy.Single)
            frm.Database = db
            ' With the store cache deleted, the later asserts show that loading writes it again
            ' with the same lines Spust wrote.
            IO.File.Delete("data/sklady_" & Ico & ".txt")
            frm.BNacti.PerformClick()
            ' Loading is asynchronous; once the form is re-enabled, the last message is the
            ' completion notice.
            Assert.True(Okna.Cekej(Function() frm.Enabled))
            Assert.Contains("Načtení dokončeno.", Okna.Zpravy.Last)
            Assert.Equal({"HLAVNI", "VEDLEJSI"}, frm.CBSklad.Items.Cast(Of String))
            Assert.Equal({"1;HLAVNI;Hlavní sklad", "2;VEDLEJSI;Vedlejší sklad"}, IO.File.ReadAllLines("data/sklady_" & Ico & ".txt"))
            Assert.Equal({"7;Alfa s.r.o.;", "8;Beta GmbH;"}, IO.File.ReadAllLines("data/adresy_" & Ico & ".txt"))
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub DetailSkladu_VyberAEnterVeSkladu()
        Dim frm = Spust()
        Try
            ' Each pass opens the store viewer, which keeps the main form disabled. Choosing a row
            ' and pressing the viewer's only button puts that code into CBSklad and re-enables the
            ' form. The order VEDLEJSI then HLAVNI shows the text changes both ways.
            For Each kod In {"VEDLEJSI", "HLAVNI"}
                frm.BDetail.PerformClick()
                Assert.False(frm.Enabled)
                Dim okno = Application.OpenForms.OfType(Of PJK.ViewSklady).Single
                Dim gv = Okna.Potomci(okno).OfType(Of DataGridView).Single
                gv.CurrentCell = gv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = kod).Cells(0)
                Okna.Potomci(okno).OfType(Of Button).Single.PerformClick()
                Assert.Equal(kod, frm.CBSklad.Text)
                Assert.True(frm.Enabled)
            Next
            ' A prefix plus Enter completes to the matching store code, so "VED" becomes
            ' "VEDLEJSI".
            frm.CBSklad.Text = "VED"
            Okna.Udalost(frm.CBSklad, "OnKeyUp", New KeyEventArgs(Keys.Enter))
            Assert.Equal("VEDLEJSI", frm.CBSklad.Text)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub NactiPohyby_KontrolyAPohybySkladuZaObdobi()
        Dim frm = Spust()
        Try
            ' Three invalid loads, each with one fault: no document type, Od after Do (1 April
            ' against 1 March), and an empty store. Exactly three messages, in this order, show
            ' each click reported one problem.
            frm.CBSklad.Text = "HLAVNI"
            frm.BLoadFile.PerformClick()
            frm.ChLBDokl.SetItemChecked(0, True)
            frm.DTOd.Value = New Date(2026, 4, 1)
            frm.DTDo.Value = New Date(2026, 3, 1)
            frm.BLoadFile.PerformClick()
            frm.DTOd.Value = New Date(2026, 3, 1)
            frm.CBSklad.Text = ""
            frm.BLoadFile.PerformClick()
            Assert.Equal(3, Okna.Zpravy.Count)
            Assert.Contains("alespoň jeden typ dokladu", Okna.Zpravy(0))
            Assert.Contains("Datum od nesmí", Okna.Zpravy(1))
            Assert.Contains("výchozí sklad", Okna.Zpravy(2))

            NactiPohyby(frm)
            ' ToString follows the culture's decimal separator. The fourth column is Objednat and
            ' starts at 0. PODLOZKA has no supplier, so its supplier name and id are empty.
            Assert.Equal({"SROUB|40|" & 5.5.ToString & "|0|Šroub M6|Alfa s.r.o.|7", "PODLOZKA||6|0|Podložka||", "MATICE|" & 12.5.ToString & "|5|0|Matice M6|Beta GmbH|8"}, Radky(frm))
            ' Each supplier is listed once; rows without one add nothing.
            Assert.Equal({"Alfa s.r.o.", "Beta GmbH"}, frm.CHLBDod.Items.Cast(Of String))
            Assert.Equal("3", frm.LPolozek.Text)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub FiltrDodavatelu_JenVybraniVsichniAZpet()
        Dim frm = Spust()
        Try
            NactiPohyby(frm)
            ' Setting Checked alone does not run the click logic, so Udalost calls OnMouseClick as
            ' a user click would. With "only" on and nothing checked, no rows remain.
            frm.ChbOnly.Checked = True
            Okna.Udalost(frm.ChbOnly, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
            Assert.Empty(Radky(frm))
            frm.CHLBDod.SetItemChecked(1, True)
            ' Selecting Beta refreshes the filter, leaving only MATICE.
            frm.CHLBDod.SelectedIndex = 1
            Assert.Equal("MATICE", Radky(frm).Single.Split("|"c)(0))
            ' "All" with "only" keeps the two rows that have a supplier. Unchecking "only" brings
            ' back PODLOZKA, giving three rows.
            frm.ChBVse.Checked = True
            Okna.Udalost(frm.ChBVse, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
            Assert.Equal(2, Radky(frm).Length)
            frm.ChbOnly.Checked = False
            Okna.Udalost(frm.ChbOnly, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
            Assert.Equal(3, Radky(frm).Length)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub Mnozstvi_OknoMnozstviAPredvyplneni()
        Dim frm = Spust()
        Try
            NactiPohyby(frm)
            ' -1 means "not yet seen", so only the first dialog's preset value is captured.
            Dim navrh As Decimal = -1
            Okna.Akce = Function(f)
                            If Not TypeOf f Is DejMnozstvi Then Return False
                            Dim okno = CType(f, DejMnozstvi)
                            If navrh < 0 Then navrh = okno.NUDMn.Value
                            okno.NUDMn.Value = 7
                            Okna.Klikni(f, "OK")
                            Return True
                        End Function
            frm.GVData.CurrentCell = frm.GVData.Rows(2).Cells(0)
            ' Enter on row 2 (MATICE) opens DejMnozstvi prefilled with 5, the third-column value;
            ' the handler changes it to 7.
            Okna.Udalost(frm.GVData, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(5D, navrh)
            Assert.Equal("7", frm.GVData.Rows(2).Cells(frm.Objednat).Value)
            ' The grid is also saved to GVData.txt as semicolon lines, with the new amount in the
            ' fourth field.
            Assert.Equal("MATICE;" & 12.5.ToString & ";5;7;Matice M6;Beta GmbH;8", IO.File.ReadAllLines("GVData.txt")(2))

            ' Turning ChBObjMn on copies the third column into Objednat, so SROUB gets 5.5.
            ' Turning it off resets the values to a numeric 0.
            frm.ChBObjMn.Checked = True
            Assert.Equal(5.5.ToString, frm.GVData.Rows(0).Cells(frm.Objednat).Value)
            frm.ChBObjMn.Checked = False
            Assert.Equal(0, frm.GVData.Rows(2).Cells(frm.Objednat).Value)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub Objednavky_KontrolyAObjednavkaNaDodavateleVPohode()
        Dim frm = Spust()
        Try
            NactiPohyby(frm)
            ' The first click has no supplier checked; the second has both checked but every
            ' amount is 0. Each stops with its own message.
            frm.BObjednej.PerformClick()
            Assert.Contains("alespoň jednoho dodavatele", Okna.Zpravy.Last)
            frm.CHLBDod.SetItemChecked(0, True)
            frm.CHLBDod.SetItemChecked(1, True)
            frm.BObjednej.PerformClick()
            Assert.Contains("Není zadáno žádné množství", Okna.Zpravy.Last)

            ' ChBObjMn prefills the amounts, so the third click creates orders.
            frm.ChBObjMn.Checked = True
            frm.TBIntNote.Text = "Z testu"
            frm.BObjednej.PerformClick()
            Assert.True(Okna.Cekej(Function() Okna.Zpravy.Last.Contains("Objednávky vytvořeny.")), String.Join("; ", Okna.Zpravy))
            ' Skip(1) leaves out the first issuedOrder in the data; the rest are expected to be
            ' the two new orders, one per supplier in list order.
            Dim obj = XDocument.Load(Prostredi.Data(db)).Root.<lst:order>.Where(Function(o) o...<ord:orderType>.Value = "issuedOrder").Skip(1).ToList
            Assert.Equal({"7", "8"}, obj.Select(Function(o) o...<ord:partnerIdentity>.<typ:id>.Value))
            ' Items read as quantity:stock code:store code. PODLOZKA, having no supplier, is in
            ' neither order.
            Assert.Equal({"5.5:SROUB:HLAVNI"}, obj(0)...<ord:orderItem>.Select(Function(p) p.<ord:quantity>.Value & ":" & p...<typ:stockItem>.<typ:ids>.Value & ":" & p...<typ:store>.<typ:ids>.Value))
            Assert.Equal({"5:MATICE:HLAVNI"}, obj(1)...<ord:orderItem>.Select(Function(p) p.<ord:quantity>.Value & ":" & p...<typ:stockItem>.<typ:ids>.Value & ":" & p...<typ:store>.<typ:ids>.Value))
            Assert.Equal("Z testu", obj(0)...<ord:intNote>.Value)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub Zavreni_UlozeniStavuOknaAObnoveni()
        Dim frm = Spust()
        ' This state is set before the Try so the close saves it. The asserts then check that the
        ' next form restores it.
        frm.ChLBDokl.SetItemChecked(2, True)
        frm.CBSklad.Text = "HLAVNI"
        frm.DTDo.Value = New Date(2026, 3, 31)
        frm.ChbOnly.Checked = True
        Okna.Zavri(frm)
        frm = ObjednavkyZPohybu.My.MyProject.Forms.Hlavni
        frm.Show()
        Try
            Assert.Equal({"Pokladna"}, frm.ChLBDokl.CheckedItems.Cast(Of String))
            Assert.Equal("HLAVNI", frm.CBSklad.Text)
            Assert.Equal(New Date(2026, 3, 31), frm.DTDo.Value.Date)
            Assert.True(frm.ChbOnly.Checked)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub
End Class
