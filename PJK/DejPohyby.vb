''' <summary>
''' Pohyby zásob ze SW Pohoda na pozadí: položky dokladů zvolených typů (VYD výdejky, FAV faktury
''' vydané, POK příjmové pokladní doklady, PRO prodejky) v rozsahu dat, jen daného skladu.
''' </summary>
Public Class DejPohyby
    ''' <summary>
    ''' BackgroundWorker raises RunWorkerCompleted on the thread that started it, so handlers
    ''' normally run on the UI thread.
    ''' </summary>
    Public Event EndDejPohyby(pohyby As List(Of DataPohybu), chyba As String)

    Private WithEvents BGW As New BackgroundWorker
    Private ReadOnly kontrXml As New KontrolaXml
    ' Typ dokladu: agenda, atribut typu a typ.
    Private ReadOnly Agendy As New Dictionary(Of String, String()) From {
        {"VYD", {"Vydejka", "", ""}}, {"FAV", {"Invoice", "invoiceType", "issuedInvoice"}},
        {"POK", {"Voucher", "voucherType", "receipt"}}, {"PRO", {"Prodejka", "", ""}}}

    ''' <summary>
    ''' doklady: kódy typů oddělené ";", pocet: kolik z nich; zasoby: karty skladu; adresy: pole adres
    ''' (id v (0, r), název v (1, r)).
    ''' </summary>
    Public Sub DejPohyby(cesta As String, ico As String, databaze As String, uzivatel As String, heslo As String, sklad As String, doklady As String,
                         pocet As Integer, datumOd As Date, datumDo As Date, zasoby As List(Of NactiZasoby.DataZasoby), adresy As Object)
        ' DoWork reads the arguments by these array indexes. The dates lose their time part. A
        ' second call while the worker is busy throws InvalidOperationException.
        BGW.RunWorkerAsync(New Object() {cesta, ico, databaze, uzivatel, heslo, sklad, doklady, pocet, datumOd.Date, datumDo.Date, zasoby, adresy})
    End Sub

    Private Sub BGW_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW.DoWork
        Dim a As Object() = e.Argument
        ' With no cards the lookup below simply finds nothing.
        Dim zasoby As List(Of NactiZasoby.DataZasoby) = If(a(10), New List(Of NactiZasoby.DataZasoby))
        Dim adresy As Object = a(11)
        Dim pohyby As New List(Of DataPohybu)
        Dim chyba = ""
        ' Only the first pocet codes are used, e.g. "VYD;FAV;POK" with pocet 2 loads VYD and FAV.
        ' An unknown code throws in Agendy and ends up in e.Error.
        For Each kod In CStr(a(6)).Split(";"c).Take(CInt(a(7)))
            Dim ag = Agendy(kod)
            Dim zaznamy = kontrXml.Seznam("pohyby_" & kod.ToLower, a(0), a(1), a(2), a(3), a(4), ag(0), ag(1), ag(2), a(8), a(9), "", chyba)
            If zaznamy Is Nothing Then Exit For
            ' Picks item elements at any depth whose parent's local name ends in the six letters
            ' "Detail", e.g. those under invoiceDetail.
            For Each polozka In zaznamy.SelectMany(Function(z) z.SelectNodes(".//*[substring(local-name(..), string-length(local-name(..)) - 5) = 'Detail']").Cast(Of XmlElement))
                Dim ids = KontrolaXml.Hodnota(polozka, "stockItem", "stockItem", "ids")
                ' Skips items without a stock card code and items from any other store.
                If ids = "" Or KontrolaXml.Hodnota(polozka, "stockItem", "store", "ids") <> a(5) Then Continue For
                Dim karta = zasoby.FirstOrDefault(Function(z) z.Kod = ids)
                ' Without a matching card the code serves as Id, and the name comes from the
                ' item's own text.
                Dim p As New DataPohybu With {.Id = ids, .Ids = ids, .Nazev = KontrolaXml.Hodnota(polozka, "text"), .Mnozstvi = KontrolaXml.Hodnota(polozka, "quantity")}
                If karta IsNot Nothing Then
                    p.Id = karta.Id
                    If karta.Nazev <> "" Then p.Nazev = karta.Nazev
                    p.StavZas = karta.StavZas
                    p.IdDod = karta.IdDod
                End If
                If adresy IsNot Nothing Then
                    ' adresy is a 2-D array read late-bound, with rows in its second dimension. If
                    ' several rows match, the last one wins.
                    For r = 0 To adresy.GetLength(1) - 1
                        If p.IdDod <> "" AndAlso adresy(0, r) = p.IdDod Then p.NazDod = adresy(1, r)
                    Next
                End If
                pohyby.Add(p)
            Next
        Next
        ' The result is {list, error text}, and the list is empty whenever an error was recorded.
        e.Result = New Object() {If(chyba = "", pohyby, New List(Of DataPohybu)), chyba}
    End Sub

    Private Sub BGW_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW.RunWorkerCompleted
        ' An exception thrown in DoWork arrives here, and the event reports it with an empty list.
        If e.Error IsNot Nothing Then
            RaiseEvent EndDejPohyby(New List(Of DataPohybu), e.Error.Message)
        Else
            RaiseEvent EndDejPohyby(e.Result(0), e.Result(1))
        End If
    End Sub
End Class
