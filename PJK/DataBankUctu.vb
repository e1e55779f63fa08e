''' <summary>
''' Bankovní účty účetní jednotky z SW Pohoda v data\BankUcty.txt, řádek Id;CisloUctu;Banka.
''' </summary>
Public Class DataBankUctu
    Public Class Row
        Public Id As String = ""
        Public CisloUctu As String = ""
        Public Banka As String = ""
    End Class

    Private ReadOnly fileWork As New FileWork

    Public Function GetRow(radek As String) As Row
        Dim p = fileWork.Get_pole(radek, ";")
        Return New Row With {.Id = fileWork.Dej_pole(p, 0), .CisloUctu = fileWork.Dej_pole(p, 1), .Banka = fileWork.Dej_pole(p, 2)}
    End Function
End Class
