''' <summary>
''' Řádky dat předávané mezi programem a knihovnou.
''' </summary>
Public Class Konstanty
    ''' <summary>
    ''' Nastavení pro jeden typ objednávky: id tiskové sestavy, DIČ pro EU, nezaokrouhlovat
    ''' ("True"/"False") a bankovní účet jako číslo/banka.
    ''' </summary>
    Public Class RowSestav
        Public TypDokl As String = ""
        Public IdSest As String = ""
        Public DicEu As String = ""
        Public Nezaokr As String = "False"
        Public CisloBankUctu As String = ""
    End Class

    ''' <summary>Spojení se SW Pohoda: adresář programu, IČO, databáze, uživatel a heslo.</summary>
    Public Class RowPohoda
        Public ReadOnly Cesta, Ico, Databaze, Uzivatel, Heslo As String

        Public Sub New(cesta As String, ico As String, databaze As String, uzivatel As String, heslo As String)
            Me.Cesta = cesta
            Me.Ico = ico
            Me.Databaze = databaze
            Me.Uzivatel = uzivatel
            Me.Heslo = heslo
        End Sub
    End Class
End Class
