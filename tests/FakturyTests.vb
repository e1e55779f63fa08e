Imports System.Xml.Linq
Imports FakturyZObjednavek
Imports <xmlns:lst="http://www.stormware.cz/schema/version_2/list.xsd">
Imports <xmlns:inv="http://www.stormware.cz/schema/version_2/invoice.xsd">
Imports <xmlns:ord="http://www.stormware.cz/schema/version_2/order.xsd">
Imports <xmlns:typ="http://www.stormware.cz/schema/version_2/type.xsd">

''' <summary>Úlohy programu 001 přes jeho výchozí instanci Hlavni a zástupce Pohody.</summary>
Public Class FakturyTests
    Private db As String

    ''' <summary>Připraví složku a nastavení a otevře hlavní okno tak, jak ho otevírá start programu.</summary>
    Private Function Spust(Optional slozky As Boolean = True, Optional soubory As Action = Nothing) As Hlavni
        db = Priprav(slozky)
        ZapisNastaveni(db)
        If soubory IsNot Nothing Then soubory()
        Okna.ZavirejModalni()
        Dim frm = FakturyZObjednavek.My.MyProject.Forms.Hlavni
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Sub Zavri(frm As Hlavni)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot frm).ToList
            f.Dispose()
        Next
        frm.Close()
    End Sub

    ''' <summary>Načte objednávky března 2026 ze zástupce a počká na konec načítání.</summary>
    Private Sub NactiBrezen(frm As Hlavni)
        frm.DTOd.Value = New Date(2026, 3, 1)
        frm.DTDo.Value = New Date(2026, 3, 31)
        frm.BLoadObj.PerformClick()
        Assert.True(Okna.Cekej(Function() Okna.Zpravy.Any(Function(z) z.Contains("Načítání dokončeno")) And frm.Enabled), String.Join("; ", Okna.Zpravy))
    End Sub

    Private Function Radek(frm As Hlavni, cisObj As String) As DataGridViewRow
        Return frm.GVData.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(frm.CisObj).Value = cisObj)
    End Function

    <Fact>
    Public Sub Start_NactеNastaveniStavASoubor()
        Dim frm = Spust(False, Sub()
                                   Zapis("obj.csv", "OBJ002;10.03.2026;DE")
                                   Zapis("nastav.csv", "01.02.2026;28.02.2026;False;True;False;False;False;True;False;False;" & IO.Path.Combine(Environment.CurrentDirectory, "obj.csv") & ";True;59;False")
                               End Sub)
        Try
            Assert.Equal(CestaPohoda, frm.PathPohoda)
            Assert.Equal(Ico, frm.IcZak)
            Assert.Equal("True True True", String.Join(" ", frm.SkrytSQL, frm.ChBVyrizene.Checked, frm.RBProFak.Checked))
            Assert.Equal(";", frm.TBOddel.Text)
            Assert.Equal("Načteno obj. k fakt.: 1", frm.LLoadPoc.Text)
            Assert.Equal(15, frm.GVData.Columns.Count)
            Assert.True(IO.Directory.Exists("xml") And IO.Directory.Exists("data"))
            Assert.Empty(Okna.Zpravy)
        Finally
            Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub Nastaveni_UlozeneHodnotyPlatiHned()
        Dim frm = Spust()
        Try
            Okna.Akce = Function(f)
                            If Not TypeOf f Is PJK.Nastaveni Then Return False
                            Okna.Potomci(f).First(Function(c) c.Name = "Database").Text = "JINA"
                            Okna.Potomci(f).First(Function(c) c.Name = "PassUziv").Text = "noveheslo"
                            Okna.Klikni(f, "Uložit")
                            Return True
                        End Function
            frm.BNastav.PerformClick()
            Assert.Equal("JINA", frm.Database)
            Assert.Equal("noveheslo", frm.PassUziv)
            ' Ostatní hodnoty nastav.ini zůstávají (SkrytSQL).
            Assert.True(frm.SkrytSQL)
            Assert.Equal("JINA", IO.File.ReadAllLines("nastav.txt")(2))
        Finally
            Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub SouborObjednavek_CsvXmlAHttp()
        Dim frm = Spust()
        Try
            ' CSV s oddělovačem a formátem data; řádek s jiným počtem polí se vynechá.
            frm.ChBDnes.Checked = False
            frm.RBCsv.Checked = True
            frm.TBOddel.Text = ","
            frm.TBDatumFormat.Text = "RRRR-MM-DD"
            frm.TBVybSou.Text = Zapis("obj.csv", "OBJ001,2026-03-02,CZ" & vbLf & "OBJ002,2026-03-10,DE" & vbLf & "spatny radek")
            frm.BViewObj.PerformClick()
            Assert.Contains("OBJ001/02.03.2026/CZ" & vbCrLf & "OBJ002/10.03.2026/DE", Okna.Zpravy.Last)
            Assert.Equal(New Date(2026, 3, 2), frm.DTOd.Value.Date)
            Assert.Equal(New Date(2026, 3, 10), frm.DTDo.Value.Date)

            ' XML s vlastními jmény prvků.
            frm.RBXml.Checked = True
            frm.TBItem.Text = "ITEM"
            frm.TBCisObj.Text = "CISLO"
            frm.TBDatObj.Text = "DATUM"
            frm.TBTypObj.Text = "TYP"
            frm.TBDatumFormat.Text = "DD/MM/RRRR"
            frm.TBVybSou.Text = Zapis("obj.xml", "<OBJ><ITEM><CISLO>OBJ003</CISLO><DATUM>12/03/2026</DATUM><TYP>SK</TYP></ITEM></OBJ>")
            frm.BViewObj.PerformClick()
            Assert.EndsWith("OBJ003/12.03.2026/SK", Okna.Zpravy.Last)

            ' Adresa http: soubor se stáhne do složky xml.
            Using server As New Net.HttpListener
                Dim port = New Random().Next(20000, 40000)
                server.Prefixes.Add("http://localhost:" & port & "/")
                server.Start()
                server.BeginGetContext(Sub(ar)
                                           Dim ctx = server.EndGetContext(ar)
                                           Dim data = Text.Encoding.UTF8.GetBytes("<OBJ><ITEM><CISLO>OBJ004</CISLO><DATUM>01/05/2026</DATUM><TYP>CZ</TYP></ITEM></OBJ>")
                                           ctx.Response.OutputStream.Write(data, 0, data.Length)
                                           ctx.Response.Close()
                                       End Sub, Nothing)
                frm.TBVybSou.Text = "http://localhost:" & port & "/obj.xml"
                frm.BViewObj.PerformClick()
            End Using
            Assert.EndsWith("OBJ004/01.05.2026/CZ", Okna.Zpravy.Last)
        Finally
            Zavri(frm)
        End Try
    End Sub

    <Fact>
    Public Sub NactiObjednavky_ChybaNastaveniAObjednavkyZePohody()
        Dim frm = Spust()
        Try
            frm.PathPohoda = ""
            frm.BLoadObj.PerformClick()
            Assert.Contains("Není zadána cesta", Okna.Zpravy.Single)
            frm.PathPohoda = CestaPohoda

            frm.TBVybSou.Text = Zapis("obj.csv", "OBJ002;10.03.2026;DE")
            NactiBrezen(frm)
            Dim hodnoty = Function(r As DataGridViewRow) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))
            Assert.Equal({"1|OBJ001|INT-1|02.03.2026|20.03.2026|7|Alfa s.r.o.|Ne|" & 300.5.ToString("F2") & "|Kč|Ne||||true",
                          "2|OBJ002|INT-2|10.03.2026|25.03.2026|8|Beta GmbH|Ne|50|EUR|Ano||DE|A|false",
                          "3|OBJ003|INT-3|12.03.2026|25.03.2026|7|Alfa s.r.o.|Ano|" & 10.ToString("F2") & "|Kč|Ne||||"},
                         frm.GVData.Rows.Cast(Of DataGridViewRow).Select(hodnoty).ToArray)
            Dim polozky = IO.File.ReadAllLines("data/pol_obj.txt")
            Assert.Equal({"1;OBJ001;101;Šroub M6;" & 20.5.ToString("F2") & ";2;ks;card;true", "1;OBJ001;;Doprava;" & 99.ToString("F2") & ";1;Text;;true",
                          "2;OBJ002;102;Matice M6;" & 12.ToString("F2") & ";4;bal;card;false"}, polozky)

            ' Bez stavů zásob položky nemají jednotku ani typ karty.
            frm.ChBNotStavZas.Checked = True
            Okna.Zpravy.Clear()
            NactiBrezen(frm)
            Assert.Equal("1;OBJ001;101;Šroub M6;" & 20.5.ToString("F2") & ";2;;;true", IO.File.ReadAllLines("data/pol_obj.txt")(0))
        Finally
            Zavri(frm)
        End Try
    End Sub
End Class
