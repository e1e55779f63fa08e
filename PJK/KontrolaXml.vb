''' <summary>
''' Spojení s SW Pohoda přes jeho XML rozhraní: ini požadavku, spuštění Pohoda.exe /XML a kontrola
''' odpovědi ve složce xml\response.
''' </summary>
Public Class KontrolaXml
    ''' <summary>
    ''' Namespace of the dat: root elements of the request.
    ''' </summary>
    Private Const NsDat As String = "http://www.stormware.cz/schema/version_2/data.xsd"

    Private Function Adresar() As String
        ' Requests, ini files and responses all live under xml\ of the current working directory.
        Return IO.Directory.GetCurrentDirectory & "\xml\"
    End Function

    ''' <summary>Zapíše xml\jmeno.ini s cestami k požadavku a odpovědi a jménem databáze.</summary>
    Public Sub DejIni(jmeno As String, databaze As String)
        ' The response path written here is exactly the one VolejPohodu and Seznam read
        ' afterwards. Each jmeno therefore owns one .xml, .ini and .xml.tmp.
        IO.File.WriteAllLines(Adresar() & jmeno & ".ini", {"[XML]", "input_xml=" & Adresar() & jmeno & ".xml",
            "response_xml=" & Adresar() & "response\" & jmeno & ".xml.tmp", "database=" & databaze, "check_duplicity=0", "format_output=1"})
    End Sub

    ''' <summary>
    ''' Spustí Pohoda.exe /XML z cestaPohoda a počká na konec. Vrací "", když odpověď i každá její
    ''' položka mají state="ok", jinak text chyby (poznámky odpovědi). zobrazitOkno: Pohoda běží
    ''' s viditelným oknem, jinak skrytě.
    ''' </summary>
    Public Function VolejPohodu(jmeno As String, cestaPohoda As String, uzivatel As String, heslo As String, zobrazitOkno As Boolean) As String
        Dim odpoved = Adresar() & "response\" & jmeno & ".xml.tmp"
        ' An old response is deleted first so it cannot be taken for this run's answer.
        If IO.File.Exists(odpoved) Then IO.File.Delete(odpoved)
        Try
            ' The user, password and ini path are quoted, so spaces in them stay one argument
            ' each.
            Dim psi As New ProcessStartInfo(cestaPohoda & "\Pohoda.exe", "/XML """ & uzivatel & """ """ & heslo & """ """ & Adresar() & jmeno & ".ini""") With {
                .UseShellExecute = False, .CreateNoWindow = Not zobrazitOkno, .WindowStyle = If(zobrazitOkno, ProcessWindowStyle.Normal, ProcessWindowStyle.Hidden)}
            Using p = Process.Start(psi)
                ' Blocks the calling thread until Pohoda exits.
                p.WaitForExit()
            End Using
        Catch ex As Exception
            ' A start failure comes back as error text, not as an exception.
            Return "Nepodařilo se spustit SW Pohoda: " & ex.Message
        End Try
        If Not IO.File.Exists(odpoved) Then Return "SW Pohoda nevrátila žádnou odpověď."
        Dim doc As New XmlDocument
        Try
            doc.Load(odpoved)
        Catch ex As XmlException
            Return "Odpověď SW Pohoda nelze přečíst: " & ex.Message
        End Try
        Dim chyby As New List(Of String)
        ' Checks the pack and every item, ignoring namespace prefixes. A note is preferred;
        ' without one the message is "name: state".
        For Each el As XmlElement In doc.SelectNodes("//*[local-name()='responsePack' or local-name()='responsePackItem']")
            If el.GetAttribute("state") <> "ok" Then chyby.Add(If(el.GetAttribute("note") <> "", el.GetAttribute("note"), el.LocalName & ": " & el.GetAttribute("state")))
        Next
        ' A response with no responsePack is still an error, so an empty or unrelated file is not
        ' taken for success.
        If chyby.Count = 0 And doc.SelectNodes("//*[local-name()='responsePack']").Count = 0 Then chyby.Add("Odpověď SW Pohoda neobsahuje responsePack.")
        ' Several errors are joined one per line. No errors gives "", which callers treat as
        ' success.
        Return String.Join(vbNewLine, chyby)
    End Function

    ''' <summary>
    ''' Seznamový požadavek lst:list{agenda}Request (s atributem typu, datem od-do a skladem, jsou-li
    ''' zadány), volání Pohody a záznamy z odpovědi. Chyba vrací Nothing a text v chyba.
    ''' </summary>
    Friend Function Seznam(jmeno As String, cesta As String, ico As String, databaze As String, uzivatel As String, heslo As String,
                           agenda As String, atributTypu As String, typ As String, datumOd As Object, datumDo As Object, sklad As String, ByRef chyba As String) As List(Of XmlElement)
        Try
            Using w As XmlWriter = XmlWriter.Create(Adresar() & jmeno & ".xml", New XmlWriterSettings With {.Indent = True})
                ' The typ, ftr and lst prefixes declared below are in scope on the root. Later
                ' elements pass a Nothing namespace and resolve their prefix from it.
                w.WriteStartElement("dat", "dataPack", NsDat)
                w.WriteAttributeString("xmlns", "typ", Nothing, "http://www.stormware.cz/schema/version_2/type.xsd")
                w.WriteAttributeString("xmlns", "ftr", Nothing, "http://www.stormware.cz/schema/version_2/filter.xsd")
                w.WriteAttributeString("xmlns", "lst", Nothing, "http://www.stormware.cz/schema/version_2/list.xsd")
                w.WriteAttributeString("id", "Exp_" & jmeno)
                w.WriteAttributeString("ico", ico)
                w.WriteAttributeString("application", Application.ProductName)
                w.WriteAttributeString("version", "2.0")
                w.WriteStartElement("dat", "dataPackItem", Nothing)
                w.WriteAttributeString("id", jmeno)
                w.WriteAttributeString("version", "2.0")
                ' E.g. agenda "Invoice" gives lst:listInvoiceRequest containing
                ' lst:requestInvoice.
                w.WriteStartElement("lst", "list" & agenda & "Request", Nothing)
                w.WriteAttributeString("version", "2.0")
                If typ <> "" Then w.WriteAttributeString(atributTypu, typ)
                w.WriteStartElement("lst", "request" & agenda, Nothing)
                w.WriteStartElement("ftr", "filter", Nothing)
                ' A date is written as yyyy-MM-dd. Nothing leaves that end of the range
                ' unfiltered.
                If datumOd IsNot Nothing Then w.WriteElementString("ftr", "dateFrom", Nothing, CDate(datumOd).ToString("yyyy-MM-dd"))
                If datumDo IsNot Nothing Then w.WriteElementString("ftr", "dateTill", Nothing, CDate(datumDo).ToString("yyyy-MM-dd"))
                If sklad <> "" Then
                    w.WriteStartElement("ftr", "storage", Nothing)
                    w.WriteElementString("typ", "ids", Nothing, sklad)
                    w.WriteEndElement()
                End If
                ' Closes every element still open.
                w.WriteEndDocument()
            End Using
            DejIni(jmeno, databaze)
            chyba = VolejPohodu(jmeno, cesta, uzivatel, heslo, False)
            If chyba <> "" Then Return Nothing
            Dim doc As New XmlDocument
            ' VolejPohodu has already confirmed that this file exists and reported ok.
            doc.Load(Adresar() & "response\" & jmeno & ".xml.tmp")
            ' The records are the children of each list... element inside a responsePackItem.
            Return doc.SelectNodes("//*[local-name()='responsePackItem']/*[starts-with(local-name(), 'list')]/*").Cast(Of XmlElement).ToList()
        Catch ex As Exception
            ' Any failure, including writing the request, returns Nothing with the message in
            ' chyba.
            chyba = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>Text prvního potomka po cestě místních jmen (např. "stockHeader", "code"), jinak "".</summary>
    Friend Shared Function Hodnota(el As XmlElement, ParamArray cesta As String()) As String
        Dim uzel As XmlNode = el
        For Each jmeno In cesta
            ' Přímý potomek má přednost před vnořeným (typ:id dodavatele uvnitř hlavičky).
            uzel = If(uzel.SelectSingleNode("./*[local-name()='" & jmeno & "']"), uzel.SelectSingleNode(".//*[local-name()='" & jmeno & "']"))
            ' A missing step makes the whole value "".
            If uzel Is Nothing Then Return ""
        Next
        ' InnerText includes the text of nested elements, trimmed.
        Return uzel.InnerText.Trim
    End Function
End Class
