''' <summary>
''' ZÁSTUPCE účetního programu Pohoda: celý hostitelský program se zde nestaví, tento program jen
''' odpovídá na jeho XML rozhraní tak, jak ho sada používá.
''' Spuštění: Pohoda.exe /XML uzivatel heslo cesta.ini. Ini udává input_xml, response_xml a database.
''' Účetní data jsou v data\database.xml vedle exe: kořen nese ico, user a password jednotky,
''' jeho potomci jsou záznamy zapsané tak, jak je vrací seznamový požadavek (lst:order, lst:stock...).
''' Na každou dataPackItem odpoví: seznam vrátí záznamy agendy (a typu, když ho požadavek uvádí),
''' jejichž datum leží ve filtru, import přidá záznam s novým id. Všechny odpovědi se počítají z dat
''' a požadavku.
''' </summary>
Module Program
    Const NsRsp As String = "http://www.stormware.cz/schema/version_2/response.xsd"
    Const NsLst As String = "http://www.stormware.cz/schema/version_2/list.xsd"
    Const NsRdc As String = "http://www.stormware.cz/schema/version_2/documentresponse.xsd"

    Function Main(args As String()) As Integer
        If args.Length < 4 OrElse args(0).ToUpper <> "/XML" Then
            Console.Error.WriteLine("Použití: Pohoda.exe /XML uzivatel heslo soubor.ini")
            Return 2
        End If
        Dim ini = File.ReadAllLines(Cesta(args(3))).Where(Function(r) r.Contains("=")).ToDictionary(Function(r) r.Split("="c)(0).Trim.ToLower, Function(r) r.Substring(r.IndexOf("="c) + 1).Trim)
        Dim odpoved As New XmlDocument
        Dim pack = odpoved.CreateElement("rsp", "responsePack", NsRsp)
        odpoved.AppendChild(pack)
        pack.SetAttribute("version", "2.0")
        pack.SetAttribute("application", "Pohoda")
        pack.SetAttribute("state", "ok")
        Dim pozadavek As New XmlDocument
        pozadavek.Load(Cesta(ini("input_xml")))
        pack.SetAttribute("id", pozadavek.DocumentElement.GetAttribute("id"))

        ' Složka exe podle jeho cesty (spuštění přes "...\Pohoda.exe" se zpětným lomítkem).
        Dim soubor = Path.Combine(Path.GetDirectoryName(Cesta(GetType(Program).Assembly.Location)), "data", ini("database") & ".xml")
        Dim chyba = ""
        Dim data As New XmlDocument
        If Not File.Exists(soubor) Then
            chyba = "Databáze " & ini("database") & " neexistuje."
        Else
            data.Load(soubor)
            If data.DocumentElement.GetAttribute("user") <> args(1) Or data.DocumentElement.GetAttribute("password") <> args(2) Then
                chyba = "Přihlášení uživatele " & args(1) & " se nezdařilo."
            ElseIf data.DocumentElement.GetAttribute("ico") <> pozadavek.DocumentElement.GetAttribute("ico") Then
                chyba = "IČO " & pozadavek.DocumentElement.GetAttribute("ico") & " neodpovídá účetní jednotce."
            End If
        End If

        If chyba <> "" Then
            pack.SetAttribute("state", "error")
            pack.SetAttribute("note", chyba)
        Else
            For Each polozka As XmlElement In pozadavek.DocumentElement.ChildNodes.OfType(Of XmlElement)
                Dim item = odpoved.CreateElement("rsp", "responsePackItem", NsRsp)
                item.SetAttribute("version", "2.0")
                item.SetAttribute("id", polozka.GetAttribute("id"))
                item.SetAttribute("state", "ok")
                pack.AppendChild(item)
                Dim obsah = polozka.ChildNodes.OfType(Of XmlElement).FirstOrDefault
                If obsah Is Nothing Then
                    item.SetAttribute("state", "error")
                    item.SetAttribute("note", "Prázdná položka požadavku.")
                ElseIf obsah.LocalName.StartsWith("list") And obsah.LocalName.EndsWith("Request") Then
                    item.AppendChild(Seznam(obsah, data, odpoved))
                Else
                    item.AppendChild(Import(obsah, data, odpoved))
                End If
            Next
            data.Save(soubor)
        End If

        Dim cil = Cesta(ini("response_xml"))
        Directory.CreateDirectory(Path.GetDirectoryName(cil))
        odpoved.Save(cil)
        Return 0
    End Function

    ''' <summary>Cesta z ini nebo příkazové řádky; zpětná lomítka platí i mimo Windows.</summary>
    Function Cesta(p As String) As String
        Return p.Trim(""""c).Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>Text prvního potomka s daným místním jménem, jinak Nothing.</summary>
    Function Text(el As XmlElement, jmeno As String) As String
        Dim uzel = el.SelectSingleNode(".//*[local-name()='" & jmeno & "']")
        Return If(uzel Is Nothing, Nothing, uzel.InnerText.Trim)
    End Function

    Function Hlavicka(zaznam As XmlElement) As XmlElement
        Return zaznam.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(e) e.LocalName.EndsWith("Header"))
    End Function

    Function Zaznamy(data As XmlDocument, agenda As String) As IEnumerable(Of XmlElement)
        Return data.DocumentElement.ChildNodes.OfType(Of XmlElement).Where(Function(e) e.LocalName.ToLower = agenda.ToLower)
    End Function

    ''' <summary>
    ''' lst:list{Agenda}Request: záznamy agendy, které mají typ z atributu *Type požadavku, datum
    ''' (první prvek date) mezi ftr:dateFrom a ftr:dateTill a každou další hodnotu filtru (např. sklad).
    ''' </summary>
    Function Seznam(pozadavek As XmlElement, data As XmlDocument, odpoved As XmlDocument) As XmlElement
        Dim agenda = pozadavek.LocalName.Substring(4, pozadavek.LocalName.Length - 11)
        Dim seznamEl = odpoved.CreateElement("lst", "list" & agenda, NsLst)
        seznamEl.SetAttribute("version", "2.0")
        seznamEl.SetAttribute("state", "ok")
        Dim filtr = CType(pozadavek.SelectSingleNode(".//*[local-name()='filter']"), XmlElement)
        For Each z In Zaznamy(data, agenda)
            Dim vyhovuje = True
            For Each a As XmlAttribute In pozadavek.Attributes
                If a.LocalName.EndsWith("Type") AndAlso Text(z, a.LocalName) <> a.Value Then vyhovuje = False
            Next
            If filtr IsNot Nothing Then
                Dim datum = Text(z, "date")
                For Each f In filtr.ChildNodes.OfType(Of XmlElement)
                    Select Case f.LocalName
                        Case "dateFrom"
                            If datum IsNot Nothing AndAlso String.CompareOrdinal(datum, f.InnerText.Trim) < 0 Then vyhovuje = False
                        Case "dateTill"
                            If datum IsNot Nothing AndAlso String.CompareOrdinal(datum, f.InnerText.Trim) > 0 Then vyhovuje = False
                        Case Else
                            Dim hodnota = f.InnerText.Trim
                            If Not z.SelectNodes(".//*[local-name()='" & f.LocalName & "']").Cast(Of XmlNode).Any(Function(n) n.InnerText.Trim = hodnota) Then vyhovuje = False
                    End Select
                Next
            End If
            If vyhovuje Then seznamEl.AppendChild(odpoved.ImportNode(z, True))
        Next
        Return seznamEl
    End Function

    ''' <summary>
    ''' Import (ord:order, inv:invoice...): záznam se uloží jako lst:{jméno} s novým id v hlavičce.
    ''' Faktura vydaná propojená s přijatou objednávkou tuto objednávku označí jako vyřízenou.
    ''' </summary>
    Function Import(doklad As XmlElement, data As XmlDocument, odpoved As XmlDocument) As XmlElement
        Dim zaznam = data.CreateElement("lst", doklad.LocalName, NsLst)
        For Each a As XmlAttribute In doklad.Attributes
            If a.Prefix <> "xmlns" Then zaznam.SetAttribute(a.Name, a.Value)
        Next
        For Each n As XmlNode In doklad.ChildNodes
            zaznam.AppendChild(data.ImportNode(n, True))
        Next
        Dim hlav = Hlavicka(zaznam)
        Dim id = 1 + Zaznamy(data, doklad.LocalName).Select(Function(z) Val(Text(Hlavicka(z), "id"))).DefaultIfEmpty(0).Max
        If hlav IsNot Nothing Then
            Dim idEl = data.CreateElement(hlav.Prefix, "id", hlav.NamespaceURI)
            idEl.InnerText = id.ToString
            hlav.PrependChild(idEl)
        End If
        If doklad.LocalName = "invoice" AndAlso Text(zaznam, "invoiceType") = "issuedInvoice" Then
            For Each odkaz As XmlElement In zaznam.SelectNodes(".//*[local-name()='link']")
                If Text(odkaz, "sourceAgenda") <> "receivedOrder" Then Continue For
                Dim idObj = Text(CType(odkaz.SelectSingleNode(".//*[local-name()='sourceDocument']"), XmlElement), "id")
                For Each obj In Zaznamy(data, "order").Where(Function(o) Text(Hlavicka(o), "id") = idObj)
                    Dim h = Hlavicka(obj)
                    Dim vyr = h.SelectSingleNode("./*[local-name()='isExecuted']")
                    If vyr Is Nothing Then vyr = h.AppendChild(data.CreateElement(h.Prefix, "isExecuted", h.NamespaceURI))
                    vyr.InnerText = "true"
                Next
            Next
        End If
        data.DocumentElement.AppendChild(zaznam)

        Dim vysledek = odpoved.CreateElement(doklad.Prefix, doklad.LocalName & "Response", doklad.NamespaceURI)
        vysledek.SetAttribute("version", "2.0")
        vysledek.SetAttribute("state", "ok")
        Dim det = vysledek.AppendChild(odpoved.CreateElement("rdc", "producedDetails", NsRdc))
        det.AppendChild(odpoved.CreateElement("rdc", "id", NsRdc)).InnerText = id.ToString
        Return vysledek
    End Function
End Module
