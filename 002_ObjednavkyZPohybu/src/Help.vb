''' <summary>
''' Attaches hover help to the main form. Napoveda creates one ToolTip and sets its text for
''' buttons, lists, date pickers and other controls of the default Hlavni instance. It also fills
''' ToolTipText for grid columns chosen through the form's column members, such as KodZas and
''' Objednat. The grid columns must already exist when it runs, since each Columns lookup expects
''' them. The texts describe the steps the program expects: load addresses and warehouses, load
''' movements, enter quantities, pick suppliers, then send orders.
''' </summary>
Public Class Help
    Public Sub Napoveda()
        Dim tool As New ToolTip
        With Hlavni
            tool.SetToolTip(.GVData, "Zde se zobrazí načtená data.")
            ' Column help goes through the grid's own ToolTipText rather than the ToolTip
            ' component, so it shows over the column headers.
            .GVData.Columns(.KodZas).ToolTipText = "Kód zásoby ze software Pohoda (ids)."
            .GVData.Columns(.Skladem).ToolTipText = "Zobrazí aktuální stav z karty zásoby v okamžiku načtení pohybů."
            .GVData.Columns(.Prodano).ToolTipText = "Zobrazí celkové množství prodaných položek, ze všech zvolených agend."
            ' This text states the rule ExportObj enforces in JeMnozstvi: a selected supplier gets
            ' no order unless one of its rows has a positive quantity.
            .GVData.Columns(.Objednat).ToolTipText = "Tuto hodnotu lze měnit = zadejte množství, které chcete objednat." & vbNewLine &
                "Okno pro zadání množství se zobrazí po stisku klávesy ""Enter"" nebo po dvojkliku pravým tlačítkem myši." & vbNewLine &
                "Množství lze předvyplnit pomocí zatržítka ""Předvyplnit objednat"" dle prodaných kusů." & vbNewLine &
                "Pro každého níže vybraného dodavatele, je nutné mít alespoň u jedné jeho položky zadáno množství, jinak se na něj objednávka nevytvoří."
            .GVData.Columns(.Nazev).ToolTipText = "Název položky z karty zboží (pokud byla nalezena, jinak je název doplněn z pohybů)"
            .GVData.Columns(.Dod).ToolTipText = "Název dodavatele z Adres - musí být vyplněn pro fungování programu." & vbNewLine &
                 "Adresy je nejprve třeba načíst pomocí tlačítka ""Načíst adresy a sklady""."
            .GVData.Columns(.CisDod).ToolTipText = "Číslo dodavatele z karty zásoby, pokud není na kartě zadán dodavatel nic se nezobrazí." & vbNewLine &
                 "Slouží pro doplnění názvu dodavatele z adres - je nutné pro fungování programu." & vbNewLine &
                 "Adresy je nejprve třeba načíst pomocí tlačítka ""Načíst adresy a sklady""."
            tool.SetToolTip(.BNastav, "Umožní základní nastavení programu.")
            tool.SetToolTip(.BLoadFile, "Načte pohyby ze software Pohoda dle zadaných parametrů.")
            tool.SetToolTip(.BNacti, "Načte adresy a sklady ze software Pohoda.")
            tool.SetToolTip(.BObjednej, "Odešle objednávky do software Pohoda dle zadaných údajů.")
            tool.SetToolTip(.BKonec, "Ukončí peogram.")
            tool.SetToolTip(.ChLBDokl, "Zde zvolte agendu (agendy), ze které se mají načíst pohyby.")
            tool.SetToolTip(.CHLBDod, "Zde je nutné vybrat alespoň jednoho dodavatele, pro kterého se vytvoří objednávka." & vbNewLine &
                "Lze vybrat více dodavatelů." & vbNewLine &
                "U zboží k objednání pro vybraného dodavatele musí být zadáno množství pro objednání, jinak se objednávka nevytvoří.")
            tool.SetToolTip(.CBSklad, "Je nutné vybrat sklad, ze kterého se budou načítat pohyby." & vbNewLine &
                "Sklady je nejprve třeba načíst pomocí tlačítka ""Načíst adresy a sklady"".")
            tool.SetToolTip(.BDetail, "Zobrazí detail načetných skladů." & vbNewLine &
                "Sklady je nejprve třeba načíst pomocí tlačítka ""Načíst adresy a sklady"".")
            tool.SetToolTip(.DTOd, "Načte pohyby provedené od zvoleného datumu (včetně).")
            tool.SetToolTip(.DTDo, "Načte pohyby provedené do zvoleného datumu (včetně).")
            tool.SetToolTip(.ChBObjMn, "Předvyplní do sloupce ""Objednat"" množství ze sloupce ""Prodáno""." & vbNewLine &
                "Při zrušení nastaví v celém sloupci ""Objednat"" množství na 0.")
            ' CHLBDod already received a text above. One ToolTip keeps one text per control, so
            ' this later call decides what the list shows.
            tool.SetToolTip(.CHLBDod, "Zde se zobrazí dodavatelé, nalezení na kartách načtených pohybů.")
            tool.SetToolTip(.ChBVse, "Vybere nebo odznačí všechny nalezené dodavatele.")
            tool.SetToolTip(.ChbOnly, "V oblasti načtených pohybů se zobrazí jen pohyby pro zaškrtnuté dodavatele." & vbNewLine &
                "Pokud není žádný dodavatel označen nic se bezobrazí, i když jsou pohyby načteny.")
            ' The note typed here reaches the orders through OdesliObj as worker argument 7.
            tool.SetToolTip(.TBIntNote, "Interní poznámka se doplní k vytvořenm objednávkám." & vbNewLine &
                "Text interní poznámky se neuchovává (po vypnutí programu se smaže).")
        End With
    End Sub
End Class
