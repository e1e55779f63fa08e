''' <summary>
''' Checks the export settings held in Hlavni in a fixed order and stops at the first missing value,
''' putting its Czech message in hlaska and returning False.
''' </summary>
Public Class KontrNastaveni
    Public Function KontrForExport(ByRef hlaska As String) As Boolean
        With Hlavni
            If .PathPohoda = "" Then hlaska = "Není zadána cesta do adresáře sw Pohoda!" : Return False
            ' The server name is needed only while SkrytSQL is False.
            If .ServerName = "" And .SkrytSQL = False Then hlaska = "Není zadáno jméno SQL serveru!" : Return False
            If .Database = "" Then hlaska = "Není zadáno jméno databáze v sw Pohoda!" : Return False
            ' Name and password are checked only when NotMicrosoftPass is set and SkrytSQL is
            ' False.
            If .NotMicrosoftPass And .SkrytSQL = False Then
                If .NameAdmin = "" Then hlaska = "Není nastaveno jmého pro přihlášení do databáze!" : Return False
                If .PassAdmin = "" Then hlaska = "Není nastaveno heslo pro přihlášení do databáze!" : Return False
            End If
            Return True
        End With
    End Function
End Class
