''' <summary>
''' Pomocník testů: nová pracovní složka programu (xml, xml/response, data) a vlastní databáze
''' zástupce Pohody (kopie Ucetnictvi.xml) vedle Pohoda.exe ve výstupní složce testů.
''' </summary>
Public Module Prostredi
    Public ReadOnly CestaPohoda As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
    Public Const Ico As String = "12345678"
    Public Const Uzivatel As String = "Uzivatel"
    Public Const Heslo As String = "heslo"

    ''' <summary>Založí pracovní složku a databázi; vrací jméno databáze.</summary>
    Public Function Priprav(Optional slozky As Boolean = True) As String
        Dim db = "T" & Guid.NewGuid.ToString("N").Substring(0, 10)
        Dim slozka = IO.Path.Combine(IO.Path.GetTempPath, "pjtest", db)
        IO.Directory.CreateDirectory(slozka)
        For Each s In If(slozky, {"xml", "data"}, {})
            IO.Directory.CreateDirectory(IO.Path.Combine(slozka, s))
        Next
        Environment.CurrentDirectory = slozka
        IO.Directory.CreateDirectory(IO.Path.Combine(CestaPohoda, "data"))
        IO.File.Copy(IO.Path.Combine(CestaPohoda, "Ucetnictvi.xml"), Data(db))
        Return db
    End Function

    ''' <summary>Soubor účetních dat zástupce.</summary>
    Public Function Data(db As String) As String
        Return IO.Path.Combine(CestaPohoda, "data", db & ".xml")
    End Function

    ''' <summary>nastav.txt a nastav.ini programu pro zástupce Pohody (SQL pole skrytá).</summary>
    Public Sub ZapisNastaveni(db As String)
        Zapis("nastav.txt", String.Join(vbLf, CestaPohoda, "", db, "", Uzivatel, "False", "False"))
        Zapis("nastav.ini", String.Join(vbLf, Ico, "", Heslo, "False", "", "False", "True"))
    End Sub

    Public Function Zapis(jmeno As String, obsah As String) As String
        IO.File.WriteAllText(IO.Path.Combine(Environment.CurrentDirectory, jmeno), obsah)
        Return IO.Path.Combine(Environment.CurrentDirectory, jmeno)
    End Function
End Module
