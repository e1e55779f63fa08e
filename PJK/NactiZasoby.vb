''' <summary>
''' Načtení karet zásob ze SW Pohoda na pozadí; výsledek přijde událostí DejData ve vlákně programu.
''' </summary>
Public Class NactiZasoby
    ''' <summary>Karta zásoby. Mnozstvi je měrná jednotka karty, StavZas její stav na skladě.</summary>
    Public Class DataZasoby
        Public Property Id As String = ""
        Public Property Kod As String = ""
        Public Property Nazev As String = ""
        Public Property Typ As String = ""
        Public Property Mnozstvi As String = ""
        Public Property StavZas As String = ""
        Public Property IdDod As String = ""
    End Class

    ''' <summary>zasoby: načtené karty; chyba: "" nebo text chyby; loadZas: sklad, jehož karty se načítaly.</summary>
    Public Event DejData(zasoby As List(Of DataZasoby), chyba As String, loadZas As String)

    Private WithEvents BGW As New BackgroundWorker
    Private ReadOnly kontrXml As New KontrolaXml

    ''' <summary>
    ''' Požádá Pohodu o karty zásob (jen daného skladu, je-li zadán; jen změněné od-do, jsou-li data
    ''' zadána).
    ''' </summary>
    Public Sub DejZasoby(cesta As String, ico As String, databaze As String, uzivatel As String, heslo As String, sklad As String, datumOd As Object, datumDo As Object)
        BGW.RunWorkerAsync(New Object() {cesta, ico, databaze, uzivatel, heslo, sklad, datumOd, datumDo})
    End Sub

    Private Sub BGW_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW.DoWork
        Dim a As Object() = e.Argument
        Dim chyba = ""
        Dim zaznamy = kontrXml.Seznam("zasoby", a(0), a(1), a(2), a(3), a(4), "Stock", "", "", a(6), a(7), a(5), chyba)
        Dim zasoby As New List(Of DataZasoby)
        If zaznamy IsNot Nothing Then
            For Each z In zaznamy
                zasoby.Add(New DataZasoby With {.Id = KontrolaXml.Hodnota(z, "stockHeader", "id"), .Kod = KontrolaXml.Hodnota(z, "stockHeader", "code"),
                    .Nazev = KontrolaXml.Hodnota(z, "stockHeader", "name"), .Typ = KontrolaXml.Hodnota(z, "stockHeader", "stockType"),
                    .Mnozstvi = KontrolaXml.Hodnota(z, "stockHeader", "unit"), .StavZas = KontrolaXml.Hodnota(z, "stockHeader", "count"),
                    .IdDod = KontrolaXml.Hodnota(z, "stockHeader", "supplier", "id")})
            Next
        End If
        e.Result = New Object() {zasoby, chyba, a(5)}
    End Sub

    Private Sub BGW_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            RaiseEvent DejData(New List(Of DataZasoby), e.Error.Message, "")
        Else
            RaiseEvent DejData(e.Result(0), e.Result(1), e.Result(2))
        End If
    End Sub
End Class
