Imports System.Xml
Imports <xmlns:ord="http://www.stormware.cz/schema/version_2/order.xsd">
Imports <xmlns:dat="http://www.stormware.cz/schema/version_2/data.xsd">
Imports <xmlns:typ="http://www.stormware.cz/schema/version_2/type.xsd">
Imports <xmlns:lst="http://www.stormware.cz/schema/version_2/list.xsd">
Imports <xmlns:ftr="http://www.stormware.cz/schema/version_2/filter.xsd">
Imports <xmlns:inv="http://www.stormware.cz/schema/version_2/invoice.xsd">

''' <summary>KontrolaXml a NactiZasoby proti sestavenému zástupci Pohody.</summary>
Public Class PohodaLinkTests
    Private ReadOnly kx As New PJK.KontrolaXml

    ''' <summary>
    ''' Wraps the request in a dataPack carrying the ICO, saves it as xml\&lt;jmeno&gt;.xml in the
    ''' working folder Priprav set, prepares the ini for the database with DejIni, then calls Pohoda
    ''' at CestaPohoda; an empty return means success.
    ''' </summary>
    Private Function Volej(db As String, jmeno As String, pozadavek As XElement, Optional ico As String = Ico) As String
        Dim pack = <dat:dataPack id="t" ico=<%= ico %> version="2.0"><dat:dataPackItem id="i1" version="2.0"><%= pozadavek %></dat:dataPackItem></dat:dataPack>
        pack.Save(IO.Path.Combine(Environment.CurrentDirectory, "xml", jmeno & ".xml"))
        kx.DejIni(jmeno, db)
        Return kx.VolejPohodu(jmeno, CestaPohoda, Uzivatel, Heslo, False)
    End Function

    ''' <summary>
    ''' Reads the answer that the call leaves as xml\response\&lt;jmeno&gt;.xml.tmp.
    ''' </summary>
    Private Function Odpoved(jmeno As String) As XDocument
        Return XDocument.Load(IO.Path.Combine(Environment.CurrentDirectory, "xml", "response", jmeno & ".xml.tmp"))
    End Function

    <Fact>
    Public Sub SeznamObjednavek_JenVRozsahuDatATypu()
        Dim db = Priprav()
        Assert.Equal("", Volej(db, "objednavky",
            <lst:listOrderRequest version="2.0" orderType="receivedOrder"><lst:requestOrder><ftr:filter>
                <ftr:dateFrom>2026-03-01</ftr:dateFrom><ftr:dateTill>2026-03-10</ftr:dateTill></ftr:filter></lst:requestOrder></lst:listOrderRequest>))
        ' The expected ids are exactly "1" and "2" in that order, for received orders dated 1 to
        ' 10 March 2026.
        Dim ids = Odpoved("objednavky")...<ord:orderHeader>.Select(Function(h) h.<ord:id>.Value)
        Assert.Equal({"1", "2"}, ids)
    End Sub

    <Fact>
    Public Sub Import_FakturaVydanaVyridiObjednavku()
        Dim db = Priprav()
        ' The invoice links to received order 2 through sourceAgenda and sourceDocument, so
        ' importing it must both add the invoice and mark that order executed.
        Assert.Equal("", Volej(db, "faktury",
            <inv:invoice version="2.0"><inv:links><typ:link><typ:sourceAgenda>receivedOrder</typ:sourceAgenda><typ:sourceDocument><typ:id>2</typ:id></typ:sourceDocument></typ:link></inv:links>
                <inv:invoiceHeader><inv:invoiceType>issuedInvoice</inv:invoiceType><inv:text>Test</inv:text></inv:invoiceHeader></inv:invoice>))
        Dim odp = Odpoved("faktury")
        Assert.Equal("ok", odp.Root.Attribute("state").Value)
        ' The result is checked in the database file itself: the new invoice is the last
        ' lst:invoice with id 3, and order 2 has isExecuted "true".
        Dim data = XDocument.Load(Prostredi.Data(db))
        Dim fak = data.Root.<lst:invoice>.Last
        Assert.Equal("Test", fak...<inv:text>.Value)
        Assert.Equal("3", fak...<inv:id>.Value)
        Dim obj2 = data.Root.<lst:order>.First(Function(o) o...<ord:id>.Value = "2")
        Assert.Equal("true", obj2...<ord:isExecuted>.Value)
    End Sub

    <Fact>
    Public Sub ChybneIcoLoginADatabaze_VraciTextChyby()
        Dim db = Priprav()
        Dim pozadavek = <lst:listStockRequest version="2.0"><lst:requestStock/></lst:listStockRequest>
        ' Each failure returns readable text instead of throwing: an ICO other than 12345678 is
        ' named in the message, and an unknown database or a deleted data file both report
        ' "neexistuje".
        Assert.Contains("IČO 87654321", Volej(db, "zasoby", pozadavek, "87654321"))
        Assert.Contains("neexistuje", Volej("NENI" & db, "zasoby", pozadavek))
        IO.File.Delete(Prostredi.Data(db))
        Assert.Contains("neexistuje", Volej(db, "zasoby", pozadavek))
        ' Bez odpovědi (Pohoda.exe chybí) vrací text chyby také.
        kx.DejIni("zasoby", db)
        ' DejIni is repeated before calling VolejPohodu directly with a folder holding no
        ' Pohoda.exe, matching the order Volej uses.
        Assert.NotEqual("", kx.VolejPohodu("zasoby", "/neni/pohoda", Uzivatel, Heslo, False))
    End Sub

    <Fact>
    Public Sub NactiZasoby_KartySkladuPrijdouVDejData()
        Dim db = Priprav()
        Okna.ZavirejModalni()
        Dim nacti As New PJK.NactiZasoby
        Dim vysledek As List(Of PJK.NactiZasoby.DataZasoby) = Nothing
        Dim chyba As String = Nothing
        ' DejData hands over the list, the error text and the warehouse; chyba turning non-Nothing
        ' marks that the callback has run, which the test waits for.
        AddHandler nacti.DejData, Sub(z, ch, sklad)
                                      vysledek = z
                                      chyba = ch
                                  End Sub
        nacti.DejZasoby(CestaPohoda, Ico, db, Uzivatel, Heslo, "HLAVNI", Nothing, Nothing)
        Assert.True(Okna.Cekej(Function() chyba IsNot Nothing))
        ' Empty error text means success, and cards 101 and 102 arrive in that order.
        Assert.Equal("", chyba)
        Assert.Equal({"101", "102"}, vysledek.Select(Function(z) z.Id))
        Dim matice = vysledek(1)
        ' All fields are compared as text; StavZas keeps the dot decimal "12.5".
        Assert.Equal({"MATICE", "Matice M6", "card", "bal", "12.5", "8"}, {matice.Kod, matice.Nazev, matice.Typ, matice.Mnozstvi, matice.StavZas, matice.IdDod})
    End Sub
End Class
