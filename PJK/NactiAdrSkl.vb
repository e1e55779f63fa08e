''' <summary>
''' Adresy, sklady a členění DPH účetní jednotky: načtení ze SW Pohoda na pozadí a mezipaměť
''' v data\adresy_ICO.txt, data\sklady_ICO.txt a data\cleneni_ICO.txt. Pole jsou dvourozměrná
''' (pole, řádek): (0, r) id, (1, r) název adresy / kód skladu / kód členění, (2, r) IČO adresy /
''' název skladu / text členění.
''' </summary>
Public Class NactiAdrSkl
    Public Event DejData(p2dAdr As Object, p2dSkl As Object, p2dCle As Object, chyba As String)

    Private WithEvents BGW As New BackgroundWorker
    Private ReadOnly kontrXml As New KontrolaXml
    Private ReadOnly fileWork As New FileWork

    Private Function Soubor(druh As String, ico As String) As String
        Return IO.Directory.GetCurrentDirectory & "\data\" & druh & "_" & ico & ".txt"
    End Function

    ''' <summary>Pole z mezipaměti; bez ní prázdné pole (GetLength(1) = 0).</summary>
    Private Function Nacti(druh As String, ico As String) As String(,)
        Dim radky = If(IO.File.Exists(Soubor(druh, ico)), IO.File.ReadAllLines(Soubor(druh, ico)), New String() {})
        Dim pole(2, radky.Length - 1) As String
        For r = 0 To radky.Length - 1
            Dim p = fileWork.Get_pole(radky(r), ";")
            For f = 0 To 2
                pole(f, r) = fileWork.Dej_pole(p, f)
            Next
        Next
        Return pole
    End Function

    Public Function NactiAdresy(ico As String) As Object
        Return Nacti("adresy", ico)
    End Function

    Public Function NactiSklady(ico As String) As Object
        Return Nacti("sklady", ico)
    End Function

    ''' <summary>
    ''' Načte ze SW Pohoda adresy, sklady a členění DPH, je-li daný příznak True (jinak je vezme
    ''' z mezipaměti); ulozit: načtené uloží do mezipaměti. Výsledek přijde událostí DejData.
    ''' </summary>
    Public Sub NactiAdrSkl(cesta As String, ico As String, databaze As String, uzivatel As String, heslo As String,
                           adresy As Boolean, sklady As Boolean, ulozit As Boolean, cleneni As Boolean)
        BGW.RunWorkerAsync(New Object() {cesta, ico, databaze, uzivatel, heslo, adresy, sklady, ulozit, cleneni})
    End Sub

    Private Sub BGW_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW.DoWork
        Dim a As Object() = e.Argument
        Dim chyba = ""
        ' druh, příznak, agenda, pole (id, název/kód, IČO/název/text)
        Dim druhy = {Tuple.Create("adresy", CBool(a(5)), "AddressBook", {"id", "company", "ico"}),
                     Tuple.Create("sklady", CBool(a(6)), "Store", {"id", "name", "text"}),
                     Tuple.Create("cleneni", CBool(a(8)), "ClassificationVAT", {"id", "ids", "text"})}
        Dim vysledek As New List(Of Object)
        For Each d In druhy
            If Not d.Item2 Or chyba <> "" Then
                vysledek.Add(Nacti(d.Item1, a(1)))
                Continue For
            End If
            Dim zaznamy = kontrXml.Seznam(d.Item1, a(0), a(1), a(2), a(3), a(4), d.Item3, "", "", Nothing, Nothing, "", chyba)
            If zaznamy Is Nothing Then
                vysledek.Add(Nacti(d.Item1, a(1)))
                Continue For
            End If
            Dim pole(2, zaznamy.Count - 1) As String
            For r = 0 To zaznamy.Count - 1
                For f = 0 To 2
                    pole(f, r) = KontrolaXml.Hodnota(zaznamy(r), d.Item4(f)).Replace(";", ",")
                Next
            Next
            If CBool(a(7)) Then IO.File.WriteAllLines(Soubor(d.Item1, a(1)), Enumerable.Range(0, zaznamy.Count).Select(Function(r) pole(0, r) & ";" & pole(1, r) & ";" & pole(2, r)))
            vysledek.Add(pole)
        Next
        vysledek.Add(chyba)
        e.Result = vysledek
    End Sub

    Private Sub BGW_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            RaiseEvent DejData(Nothing, Nothing, Nothing, e.Error.Message)
        Else
            RaiseEvent DejData(e.Result(0), e.Result(1), e.Result(2), e.Result(3))
        End If
    End Sub
End Class
