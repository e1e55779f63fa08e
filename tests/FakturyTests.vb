Imports System.Xml.Linq
Imports FakturyZObjednavek
Imports <xmlns:lst="http://www.stormware.cz/schema/version_2/list.xsd">
Imports <xmlns:inv="http://www.stormware.cz/schema/version_2/invoice.xsd">
Imports <xmlns:ord="http://www.stormware.cz/schema/version_2/order.xsd">
Imports <xmlns:typ="http://www.stormware.cz/schema/version_2/type.xsd">

''' <summary>Úlohy programu 001 přes jeho výchozí instanci Hlavni a zástupce Pohody.</summary>
Public Class FakturyTests
    ''' <summary>
    ''' Set from Priprav for each test; later passed to Prostredi.Data to load the accounting XML
    ''' that the Pohoda program wrote.
    ''' </summary>
    Private db As String

    ''' <summary>Připraví složku a nastavení a otevře hlavní okno tak, jak ho otevírá start programu.</summary>
    Private Function Spust(Optional slozky As Boolean = True, Optional soubory As Action = Nothing) As Hlavni
        ' Settings are written before the callback, so a callback may add or overwrite files, and
        ' all of it happens before Hlavni is first accessed.
        db = Priprav(slozky)
        ZapisNastaveni(db)
        If soubory IsNot Nothing Then soubory()
        Okna.ZavirejModalni()
        ' When no instance is open, the default instance is created on this access, so its startup
        ' reads the files prepared above.
        Dim frm = FakturyZObjednavek.My.MyProject.Forms.Hlavni
        frm.Show()
        ' Lets queued window messages run so that startup work finishes before the test asserts.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Načte objednávky března 2026 ze zástupce a počká na konec načítání.</summary>
    Private Sub NactiBrezen(frm As Hlavni)
        frm.DTOd.Value = New Date(2026, 3, 1)
        frm.DTDo.Value = New Date(2026, 3, 31)
        frm.BLoadObj.PerformClick()
        ' Waits for both the completion message and the re-enabled form. On timeout, the collected
        ' messages become the failure text.
        Assert.True(Okna.Cekej(Function() Okna.Zpravy.Any(Function(z) z.Contains("Načítání dokončeno")) And frm.Enabled), String.Join("; ", Okna.Zpravy))
    End Sub

    Private Function Radek(frm As Hlavni, cisObj As String) As DataGridViewRow
        ' First throws when no row has that order number, so a missing order fails the test at the
        ' lookup.
        Return frm.GVData.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(frm.CisObj).Value = cisObj)
    End Function

    <Fact>
    Public Sub Start_NactеNastaveniStavASoubor()
        ' With slozky False, the test then checks that startup itself creates the xml and data
        ' folders.
        Dim frm = Spust(False, Sub()
                                   Zapis("obj.csv", "OBJ002;10.03.2026;DE")
                                   ' The single order line written just above is what the count
                                   ' label later reports as 1.
                                   Zapis("nastav.csv", "01.02.2026;28.02.2026;False;True;False;False;False;True;False;False;" & IO.Path.Combine(Environment.CurrentDirectory, "obj.csv") & ";True;59;False")
                               End Sub)
        Try
            Assert.Equal(CestaPohoda, frm.PathPohoda)
            Assert.Equal(Ico, frm.IcZak)
            Assert.Equal("True True True", String.Join(" ", frm.SkrytSQL, frm.ChBVyrizene.Checked, frm.RBProFak.Checked))
            Assert.Equal(";", frm.TBOddel.Text)
            Assert.Equal("Načteno obj. k fakt.: 1", frm.LLoadPoc.Text)
            ' Fifteen columns match the fifteen values per row checked in
            ' NactiObjednavky_ChybaNastaveniAObjednavkyZePohody.
            Assert.Equal(15, frm.GVData.Columns.Count)
            Assert.True(IO.Directory.Exists("xml") And IO.Directory.Exists("data"))
            Assert.Contains("označeny jako - fakturovat", Okna.Tip(frm.ChBOnlyFakt))
            Assert.Contains("Trvalý doklad", Okna.Tip(frm.ChBPemanentDok))
            ' Startup with valid settings raises no message.
            Assert.Empty(Okna.Zpravy)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub Nastaveni_UlozeneHodnotyPlatiHned()
        Dim frm = Spust()
        Try
            ' The hook is offered each dialog. It acts only on the settings window, finding
            ' controls by the Name given in Nastaveni.Pole, editing them and saving.
            Okna.Akce = Function(f)
                            If Not TypeOf f Is PJK.Nastaveni Then Return False
                            Okna.Potomci(f).First(Function(c) c.Name = "Database").Text = "JINA"
                            Okna.Potomci(f).First(Function(c) c.Name = "PassUziv").Text = "noveheslo"
                            Okna.Klikni(f, "Uložit")
                            Return True
                        End Function
            ' The dialog runs inside this click, so the new values can be checked as soon as it
            ' returns.
            frm.BNastav.PerformClick()
            Assert.Equal("JINA", frm.Database)
            Assert.Equal("noveheslo", frm.PassUziv)
            ' Ostatní hodnoty nastav.ini zůstávají (SkrytSQL).
            Assert.True(frm.SkrytSQL)
            ' Index 2 is Database, because Nastaveni.Pole lists the fields in nastav.txt order.
            Assert.Equal("JINA", IO.File.ReadAllLines("nastav.txt")(2))
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub SouborObjednavek_CsvXmlAHttp()
        Dim frm = Spust()
        Try
            ' CSV s oddělovačem a formátem data; řádek s jiným počtem polí se vynechá.
            frm.ChBDnes.Checked = False
            ' The ',' separator and RRRR-MM-DD (year, month, day) apply to the CSV read on the
            ' next click.
            frm.RBCsv.Checked = True
            frm.TBOddel.Text = ","
            frm.TBDatumFormat.Text = "RRRR-MM-DD"
            frm.TBVybSou.Text = Zapis("obj.csv", "OBJ001,2026-03-02,CZ" & vbLf & "OBJ002,2026-03-10,DE" & vbLf & "spatny radek")
            frm.BViewObj.PerformClick()
            ' Preview lines are number/date/type with dates rewritten as dd.MM.yyyy; the one-field
            ' line does not appear.
            Assert.Contains("OBJ001/02.03.2026/CZ" & vbCrLf & "OBJ002/10.03.2026/DE", Okna.Zpravy.Last)
            ' The range becomes the earliest and latest order dates, 2 and 10 March.
            Assert.Equal(New Date(2026, 3, 2), frm.DTOd.Value.Date)
            Assert.Equal(New Date(2026, 3, 10), frm.DTDo.Value.Date)
            ' Datum, které se v jazyce prostředí nepřečte, rozsah nemění.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            frm.TBVybSou.Text = Zapis("obj.csv", "OBJ001,2026-03-13,CZ")
            frm.BViewObj.PerformClick()
            Assert.Equal(New Date(2026, 3, 2), frm.DTOd.Value.Date)
            ' Restores the Czech culture for the remaining assertions.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("cs-CZ")

            ' XML s vlastními jmény prvků.
            frm.RBXml.Checked = True
            frm.TBItem.Text = "ITEM"
            frm.TBCisObj.Text = "CISLO"
            frm.TBDatObj.Text = "DATUM"
            frm.TBTypObj.Text = "TYP"
            frm.TBDatumFormat.Text = "DD/MM/RRRR"
            ' The first ITEM has an empty CISLO, yet it still appears as a line starting with '/',
            ' unlike the short CSV line earlier.
            frm.TBVybSou.Text = Zapis("obj.xml", "<OBJ><ITEM><CISLO/><DATUM>01/03/2026</DATUM><TYP>DE</TYP></ITEM><ITEM><CISLO>OBJ003</CISLO><DATUM>12/03/2026</DATUM><TYP>SK</TYP></ITEM></OBJ>")
            frm.BViewObj.PerformClick()
            Assert.EndsWith(vbCrLf & "/01.03.2026/DE" & vbCrLf & "OBJ003/12.03.2026/SK", Okna.Zpravy.Last)

            ' Adresa http: soubor se stáhne do složky xml.
            Using server As New Net.HttpListener
                ' Random.Next excludes its upper bound, so the port lies between 20000 and 39999.
                Dim port = New Random().Next(20000, 40000)
                server.Prefixes.Add("http://localhost:" & port & "/")
                server.Start()
                ' Answers exactly one request asynchronously with fixed XML, then closes the
                ' response.
                server.BeginGetContext(Sub(ar)
                                           Dim ctx = server.EndGetContext(ar)
                                           ' 01/05/2026 is read with the DD/MM/RRRR format set
                                           ' above, so the preview shows 01.05.2026.
                                           Dim data = Text.Encoding.UTF8.GetBytes("<OBJ><ITEM><CISLO>OBJ004</CISLO><DATUM>01/05/2026</DATUM><TYP>CZ</TYP></ITEM></OBJ>")
                                           ctx.Response.OutputStream.Write(data, 0, data.Length)
                                           ctx.Response.Close()
                                       End Sub, Nothing)
                frm.TBVybSou.Text = "http://localhost:" & port & "/obj.xml"
                ' The click must finish the download inside the Using block, before the listener
                ' is disposed.
                frm.BViewObj.PerformClick()
            End Using
            Assert.EndsWith("OBJ004/01.05.2026/CZ", Okna.Zpravy.Last)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub NactiObjednavky_ChybaNastaveniAObjednavkyZePohody()
        Dim frm = Spust()
        Try
            ' An empty path stops loading with exactly one message, which Single checks.
            frm.PathPohoda = ""
            frm.BLoadObj.PerformClick()
            Assert.Contains("Není zadána cesta", Okna.Zpravy.Single)
            frm.PathPohoda = CestaPohoda

            ' The ';' separator is the one startup showed in TBOddel.
            frm.TBVybSou.Text = Zapis("obj.csv", "OBJ002;10.03.2026;DE")
            NactiBrezen(frm)
            Dim hodnoty = Function(r As DataGridViewRow) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))
            ' Amounts built with ToString("F2") follow the current culture: 300.5 becomes 300.50
            ' or 300,50. The EUR total 50 is compared without formatting.
            Assert.Equal({"1|OBJ001|INT-1|02.03.2026|20.03.2026|7|Alfa s.r.o.|Ne|" & 300.5.ToString("F2") & "|Kč|Ne||||true",
                          "2|OBJ002|INT-2|10.03.2026|25.03.2026|8|Beta GmbH|Ne|50|EUR|Ano||DE|A|false",
                          "3|OBJ003|INT-3|12.03.2026|25.03.2026|7|Alfa s.r.o.|Ano|" & 10.ToString("F2") & "|Kč|Ne||||"},
                         frm.GVData.Rows.Cast(Of DataGridViewRow).Select(hodnoty).ToArray)
            ' Each line is one item: order id, number, stock id, text, price, quantity, unit, card
            ' type and a flag equal to the grid's last column (true for OBJ001, false for OBJ002).
            ' The text item Doprava has no stock id or card type, and OBJ003 has no items.
            Dim polozky = IO.File.ReadAllLines("data/pol_obj.txt")
            Assert.Equal({"1;OBJ001;101;Šroub M6;" & 20.5.ToString("F2") & ";2;ks;card;true", "1;OBJ001;;Doprava;" & 99.ToString("F2") & ";1;Text;;true",
                          "2;OBJ002;102;Matice M6;" & 12.ToString("F2") & ";4;bal;card;false"}, polozky)

            ' Bez stavů zásob položky nemají jednotku ani typ karty.
            frm.ChBNotStavZas.Checked = True
            ' Clearing the messages makes NactiBrezen wait for a fresh completion message rather
            ' than match the earlier one.
            Okna.Zpravy.Clear()
            NactiBrezen(frm)
            Assert.Equal("1;OBJ001;101;Šroub M6;" & 20.5.ToString("F2") & ";2;;;true", IO.File.ReadAllLines("data/pol_obj.txt")(0))

            ' Chyba volání Pohody načítání ukončí; dřívější odpověď se znovu nečte.
            frm.PathPohoda = IO.Directory.CreateDirectory("bezpohody").FullName
            Okna.Zpravy.Clear()
            frm.BLoadObj.PerformClick()
            Assert.True(Okna.Cekej(Function() Okna.Zpravy.Any(Function(z) z.Contains("Nahlášena chyba")) And frm.Enabled))
            ' The grid ends up empty after the failed call.
            Assert.Equal(0, frm.GVData.Rows.Count)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    Private Sub DvojKlik(frm As Hlavni, cisObj As String)
        frm.GVData.CurrentCell = Radek(frm, cisObj).Cells(frm.CisObj)
        ' Moves the current cell first, since the tests expect the double-click to act on the
        ' current row.
        Okna.Udalost(frm.GVData, "OnDoubleClick", EventArgs.Empty)
    End Sub

    Private Sub Klik(c As Control)
        ' Setting Checked in code raises no MouseClick, so the tests set the state first and then
        ' raise the click to run the handler.
        Okna.Udalost(c, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
    End Sub

    Private Function Viditelne(frm As Hlavni) As String
        ' Returns the order numbers of visible rows only, comma-joined in grid order.
        Return String.Join(",", frm.GVData.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible).Select(Function(r) r.Cells(frm.CisObj).Value))
    End Function

    <Fact>
    Public Sub OznaceniAFiltry_DvojklikVseVyriditDoFiltryPoctyBarvy()
        Dim frm = Spust()
        Try
            NactiBrezen(frm)
            ' Bez souboru objednávek se k fakturaci označí všechny nevyřízené; vyřízená je skrytá.
            Assert.Equal("2", frm.LPocFak.Text)
            Assert.Equal("OBJ001,OBJ002", Viditelne(frm))
            Assert.Equal(Color.LightGray, Radek(frm, "OBJ003").DefaultCellStyle.BackColor)
            ' The double-click toggles the mark: OBJ001 goes to Ne and the count drops from 2 to
            ' 1.
            DvojKlik(frm, "OBJ001")
            Assert.Equal("Ne", Radek(frm, "OBJ001").Cells(frm.Fak).Value)
            Assert.Equal("1", frm.LPocFak.Text)

            frm.ChBVse.Checked = True
            ' Checking ChBVse marks both open orders (2); unchecking clears every mark (0).
            Klik(frm.ChBVse)
            Assert.Equal("2", frm.LPocFak.Text)
            frm.ChBVse.Checked = False
            Klik(frm.ChBVse)
            Assert.Equal("0", frm.LPocFak.Text)

            frm.CHBVyridDo.Checked = True
            ' With 20.03.2026, only OBJ001 is marked, whose fifth column holds 20.03.2026;
            ' OBJ002's holds 25.03.2026.
            frm.DTVyridDo.Value = New Date(2026, 3, 20)
            Assert.Equal("Ano", Radek(frm, "OBJ001").Cells(frm.Fak).Value)
            Assert.Equal("1", frm.LPocFak.Text)

            frm.ChBVyrizene.Checked = True
            ' Executed orders become visible and counted, giving 3 rows.
            Klik(frm.ChBVyrizene)
            Assert.Equal("OBJ001,OBJ002,OBJ003", Viditelne(frm))
            Assert.Equal("3", frm.LPocPol.Text)
            ' An executed order cannot be marked: a message appears and its mark stays Ne.
            DvojKlik(frm, "OBJ003")
            Assert.Contains("již označena jako vyřízená", Okna.Zpravy.Last)
            Assert.Equal("Ne", Radek(frm, "OBJ003").Cells(frm.Fak).Value)
            frm.ChBPemanentDok.Checked = True
            Klik(frm.ChBPemanentDok)
            ' Only OBJ001 stays visible, the one row with true in the last column.
            Assert.Equal("OBJ001", Viditelne(frm))
            frm.ChBPemanentDok.Checked = False
            frm.ChBOnlyFakt.Checked = True
            ' Only the marked OBJ001 remains, and the row count label follows to 1.
            Klik(frm.ChBOnlyFakt)
            Assert.Equal("OBJ001", Viditelne(frm))
            Assert.Equal("1", frm.LPocPol.Text)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub DetailObjednavky_PolozkyAktualniObjednavky()
        Dim frm = Spust()
        Try
            NactiBrezen(frm)
            For Each obj In {"OBJ001", "OBJ002"}
                frm.GVData.CurrentCell = Radek(frm, obj).Cells(frm.CisObj)
                frm.BDetailObj.PerformClick()
                ' The main window is disabled while the detail is open and enabled again once the
                ' detail closes.
                Assert.False(frm.Enabled)
                ' Single also holds on the second pass, so one detail window is reused rather than
                ' a second one opened.
                Dim detail = Application.OpenForms.OfType(Of PJK.ViewDetailObj).Single
                Dim gv = Okna.Potomci(detail).OfType(Of DataGridView).Single
                ' Cells 1, 3 and 4 are the Text, Množství and Jednotka columns of ViewDetailObj.
                Dim texty = gv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value & "/" & r.Cells(3).Value & "/" & r.Cells(4).Value).ToArray
                Assert.Equal(If(obj = "OBJ001", {"Šroub M6/2/ks", "Doprava/1/Text"}, {"Matice M6/4/bal"}), texty)
                detail.Close()
                Assert.True(frm.Enabled)
            Next
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub PridatSestavu_TabulkaABankovniUcty()
        Dim frm = Spust()
        Try
            Dim ulozeno = False
            Okna.Akce = Function(f)
                            If Not TypeOf f Is PJK.CisSestavy Then Return False
                            Dim gv = Okna.Potomci(f).OfType(Of DataGridView).Single
                            ' The hook is called repeatedly. With only the new row present, it
                            ' adds a CZ row and loads accounts. Once two accounts are reported, it
                            ' sets the account and saves, and the ulozeno flag lets that happen
                            ' only once.
                            If gv.Rows.Cast(Of DataGridViewRow).All(Function(r) r.IsNewRow) Then
                                gv.Rows.Add("CZ", "5", "", True, "")
                                Okna.Klikni(f, "Načíst účty z Pohody")
                            ElseIf Not ulozeno And Okna.Zpravy.Any(Function(z) z.Contains("Načteno bankovních účtů: 2")) Then
                                gv.Rows(0).Cells(4).Value = "987654321/0800"
                                ulozeno = True
                                Okna.Klikni(f, "Uložit")
                            End If
                            Return True
                        End Function
            frm.BAddPrint.PerformClick()
            ' Accounts are stored as id;number;bank code, and the report row as its five cells
            ' joined by ';'.
            Assert.Equal({"3;123456789;0100", "4;987654321;0800"}, IO.File.ReadAllLines("data/BankUcty.txt"))
            Assert.Equal({"CZ;5;;True;987654321/0800"}, IO.File.ReadAllLines("data/sestavy.txt"))
            Assert.True(frm.Enabled)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub OdeslatFaktury_VarovaniNicOznacenoAFakturyVPohode()
        Dim frm = Spust()
        Try
            Zapis("data/BankUcty.txt", "3;123456789;0100")
            Zapis("data/sestavy.txt", "CZ;5;;False;123456789/0100" & vbLf & "DE;6;;True;")
            frm.TBVybSou.Text = Zapis("obj.csv", "OBJ001;02.03.2026;CZ" & vbLf & "OBJ002;10.03.2026;DE")
            ' Raising OnLeave lets the form react to the path as it does when focus leaves the
            ' box.
            Okna.Udalost(frm.TBVybSou, "OnLeave", EventArgs.Empty)
            NactiBrezen(frm)
            ' Both orders from obj.csv start marked; these double-clicks unmark them, so nothing
            ' is selected.
            DvojKlik(frm, "OBJ001")
            DvojKlik(frm, "OBJ002")
            Okna.Zpravy.Clear()
            frm.BExpFak.PerformClick()
            Assert.Equal(2, Okna.Zpravy.Count)
            ' The DE row has no third field yet, which gives the OSS warning before the
            ' empty-selection message.
            Assert.Contains("OSS nebo OSS důkazní prostředek", Okna.Zpravy(0))
            Assert.Contains("Není vybrána žádná objednávka", Okna.Zpravy(1))
            frm.ChBIntCisObj.Checked = True
            ' With the internal-number option on, the empty internal number on OBJ003 stops
            ' sending.
            Radek(frm, "OBJ003").Cells(frm.IntCObj).Value = ""
            Okna.Zpravy.Clear()
            frm.BExpFak.PerformClick()
            Assert.Contains("Je zvoleno použít interní číslo", Okna.Zpravy(0))
            frm.ChBIntCisObj.Checked = False

            ' The DE row now carries DE123, and the double-clicks below mark both orders again.
            Zapis("data/sestavy.txt", "CZ;5;;False;123456789/0100" & vbLf & "DE;6;DE123;True;")
            DvojKlik(frm, "OBJ001")
            DvojKlik(frm, "OBJ002")
            frm.RBVydfak.Checked = True
            frm.ChBIntCObjVS.Checked = True
            frm.ChBPrint.Checked = True
            frm.TBIntNote.Text = "Poznámka"
            Okna.Zpravy.Clear()
            frm.BExpFak.PerformClick()
            Assert.True(Okna.Cekej(Function() Okna.Zpravy.Any(Function(z) z.Contains("Načítání dokončeno")) And frm.Enabled), String.Join("; ", Okna.Zpravy))
            Assert.Contains("Faktury odeslány.", Okna.Zpravy(0))
            ' Obnovené objednávky: obě jsou vyřízené fakturou vydanou.
            Assert.Equal("Ano", Radek(frm, "OBJ001").Cells(frm.Vyr).Value)
            Assert.Equal("Ano", Radek(frm, "OBJ002").Cells(frm.Vyr).Value)

            ' Skip(2) passes over the two invoices already in the database, leaving the two just
            ' created.
            Dim fak = XDocument.Load(Prostredi.Data(db)).Root.<lst:invoice>.Skip(2).ToList
            Assert.Equal(2, fak.Count)
            ' For OBJ001 the values are: INT-1 as the variable symbol (ChBIntCObjVS), account id 3
            ' matching 123456789/0100 in BankUcty.txt, report 5 from the CZ row, and source order
            ' id 1.
            Assert.Equal({"issuedInvoice", "Fakturujeme Vám na základě objednávky: INT-1", "INT-1", "Poznámka", "3", "5", "1"},
                         {fak(0)...<inv:invoiceType>.Value, fak(0)...<inv:text>.Value, fak(0)...<inv:symVar>.Value, fak(0)...<inv:intNote>.Value,
                          fak(0)...<inv:account>.<typ:id>.Value, fak(0)...<inv:print>...<typ:id>.Value & fak(0).Descendants.First(Function(x) x.Name.LocalName = "report").Value, fak(0)...<typ:sourceDocument>.<typ:id>.Value})
            ' For OBJ002 the values are: MOSS DE and A as in its grid row, an EUR total of 50, and
            ' report 6 from the DE row.
            Assert.Equal({"DE", "A", "nonSubsume", "none", "EUR", "50", "6"},
                         {fak(1)...<inv:MOSS>.<typ:ids>.Value, fak(1)...<inv:evidentiaryResourcesMOSS>.<typ:ids>.Value, fak(1)...<inv:classificationVAT>.<typ:classificationVATType>.Value,
                          fak(1)...<inv:roundingDocument>.Value, fak(1)...<inv:foreignCurrency>.<typ:currency>.<typ:ids>.Value, fak(1)...<inv:foreignCurrency>.<typ:priceSum>.Value,
                          fak(1).Descendants.First(Function(x) x.Name.LocalName = "report").Value})
            Assert.Empty(fak(1)...<inv:regVATinEU>)
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub

    ''' <summary>Spustí program jako jeho start s argumentem automat v pracovní složce; vrací jeho kód ukončení.</summary>
    Private Function Automat() As Integer
        ' Runs the built program under mono in the test folder, so it uses the files prepared
        ' there.
        Dim psi As New ProcessStartInfo("mono", """" & IO.Path.Combine(CestaPohoda, "FakturyZObjednavek.exe") & """ automat") With {.UseShellExecute = False, .WorkingDirectory = Environment.CurrentDirectory}
        Using p = Process.Start(psi)
            ' Fails if the program does not exit within 90 seconds.
            Assert.True(p.WaitForExit(90000))
            Return p.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub Automat_BezObjednavekZapiseAZavre()
        ZapisNastaveni(Priprav())
        Assert.Equal(0, Automat())
        Assert.Contains("Nenalezeny žádné objednávky pro export.", IO.File.ReadAllText("FakturyZObjednavek.log"))
    End Sub

    <Fact>
    Public Sub Automat_NactiFakturujeAZavre()
        db = Priprav()
        Dim soubor = Zapis("obj.csv", "OBJ001;02.03.2026;CZ")
        Zapis("nastav.csv", "01.03.2026;31.03.2026;False;False;False;False;True;False;False;False;" & soubor & ";True;59;False")
        ' Neúplné nastavení: chyba jde do logu a program se zavře.
        Zapis("nastav.txt", String.Join(vbLf, CestaPohoda, "", "", "", Uzivatel, "False", "False"))
        Zapis("nastav.ini", String.Join(vbLf, Ico, "", Heslo, "False", "", "False", "True"))
        ' Even a settings error ends with exit code 0; only the log tells the runs apart.
        Assert.Equal(0, Automat())
        Assert.Contains("Není zadáno jméno databáze", IO.File.ReadAllText("FakturyZObjednavek.log"))
        ' Writes full settings for the second run.
        ZapisNastaveni(db)
        Assert.Equal(0, Automat())
        Dim log = IO.File.ReadAllText("FakturyZObjednavek.log")
        For Each krok In {"Program spuštěn.", "Ukončeno načítání zásob.", "Zahájeno odesílání faktur."}
            Assert.Contains(krok, log)
        Next
        Dim data = XDocument.Load(Prostredi.Data(db)).Root
        ' The new invoice links to order id 1, and that order now has isExecuted true, which the
        ' Pohoda program's Import sets for an issued invoice linked to a received order.
        Assert.Equal("1", data.<lst:invoice>.Last...<typ:sourceDocument>.<typ:id>.Value)
        Assert.Equal("true", data.<lst:order>.First...<ord:isExecuted>.Value)
        ' Passes whether nastav.csv was removed or rewritten, as long as the order date 02.03.2026
        ' is no longer in it.
        Assert.False(IO.File.Exists("nastav.csv") AndAlso IO.File.ReadAllText("nastav.csv").Contains("02.03.2026"))
    End Sub

    <Fact>
    Public Sub Zavreni_UlozeniStavuOknaAObnoveni()
        Dim frm = Spust()
        frm.DTOd.Value = New Date(2026, 3, 5)
        frm.ChBVyrizene.Checked = True
        frm.RBZalFak.Checked = True
        frm.TBOddel.Text = ","
        frm.TBVPjcrImport.Text = "Param"
        frm.ChBPemanentDok.Checked = True
        ' The assertion below expects nastav.csv to exist once the window has closed with the
        ' values set above.
        Okna.Zavri(frm)
        Assert.True(IO.File.Exists("nastav.csv"))
        ' After the old instance is disposed, the default-instance property returns a new form,
        ' which must show the restored values.
        frm = FakturyZObjednavek.My.MyProject.Forms.Hlavni
        frm.Show()
        Try
            Assert.Equal(New Date(2026, 3, 5), frm.DTOd.Value.Date)
            Assert.Equal("True True , Param True", String.Join(" ", frm.ChBVyrizene.Checked, frm.RBZalFak.Checked, frm.TBOddel.Text, frm.TBVPjcrImport.Text, frm.ChBPemanentDok.Checked))
        Finally
            Okna.Zavri(frm)
        End Try
    End Sub
End Class
