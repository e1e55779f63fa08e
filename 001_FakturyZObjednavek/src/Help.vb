''' <summary>
''' Attaches Czech help tooltips to the controls of the Hlavni form, so that resting the pointer on
''' a control shows what it does. Its single method creates one ToolTip and registers a text for
''' each control inside a With block on Hlavni. It keeps no state between calls, and each call
''' registers the texts on a new ToolTip instance.
''' </summary>
Public Class Help

    ''' <summary>
    ''' The tooltips appear only after this is called, and only once the controls of Hlavni exist.
    ''' </summary>
    Sub Napoveda()
        ' One ToolTip serves every control. SetToolTip stores one text per control, so setting the
        ' same control twice on this instance would keep only the last text.
        Dim ToolTip1 As New ToolTip()

        ' Hlavni is used by name, so each member referenced below must be a Control on that form.
        ' A renamed or removed control breaks compilation here.
        With Hlavni
            ' Set up the ToolTip text for the Object.
            ToolTip1.SetToolTip(.CHBVyridDo, "Vybere k fakturaci objednávky s odpovídajícím datumem")
            ' The doubled quotes inside the literal produce real quote characters, so the tooltip
            ' shows "Vyřídit do " in quotes, with the trailing space kept.
            ToolTip1.SetToolTip(.DTVyridDo, "Datum k volbě ""Vyřídit do "" (nad tímto datumem).")
            ToolTip1.SetToolTip(.ChBVse, "Vybere/Zruší všechny objednávky k fakturaci")
            ToolTip1.SetToolTip(.ChBDnes, "Změní datum ""do"" na dnešní datum")
            ToolTip1.SetToolTip(.DTOd, "Datum pro výběr objednávek od.")
            ToolTip1.SetToolTip(.DTDo, "Datum pro výběr objednávek do.")
            ToolTip1.SetToolTip(.ChBVyrizene, "Zobrazí již vyřízené objednávky v zadaném časovém úseku - nelze je fakturovat")
            ToolTip1.SetToolTip(.BDetailObj, "Zobrazí položky objednávky, na které stojí pravítko")
            ' These three radio-button texts describe the invoice kinds. Issued invoices move
            ' orders to handled, while proforma and advance invoices leave the orders offered as
            ' unhandled.
            ToolTip1.SetToolTip(.RBVydfak, "Z vybraných objednávek vytvoří faktury vydané, a tím je převede do 'vyřízeno'.")
            ToolTip1.SetToolTip(.RBProFak, "Z vybraných objednávek vytvoří proforma faktury. Objednávky se i dále budou nabízet jako nevyřízené.")
            ToolTip1.SetToolTip(.RBZalFak, "Z vybraných objednávek vytvoří zálohové faktury. Objednávky se i dále budou nabízet jako nevyřízené.")
            ToolTip1.SetToolTip(.TBVybSou, "Zadejte cestu k souboru obsahujícímu objednávky určené k fakturaci.")
            ToolTip1.SetToolTip(.BVybSou, "Umožní zvolit cestu k souboru obsahujícímu objednávky určené k fakturaci.")
            ' Chr(13) + Chr(10) inserts a CR LF pair so the tooltip breaks into lines. Mixing +
            ' and & works here because every operand is already a String.
            ToolTip1.SetToolTip(.ChBPrint, "Připojí k vytvoření faktury příkaz = po vytvoření faktury vytisknout." &
                                Chr(13) + Chr(10) & "Pokud není nalezen typ objednávky použije se první sestava." &
                                Chr(13) + Chr(10) & "To lze použít pokud není zadán soubor s objednávkami k zpracování (v běžném režimu).")
            ToolTip1.SetToolTip(.BAddPrint, "Umožní propojit typ objednávky (dle souboru s objednávkami k fakturaci)" &
                                " s konkrétní sestavou v sw Pohoda." & Chr(13) + Chr(10) &
                                "Id sestavy naleznete v informacích o sestavě s sw Pohoda u konkrétní sestavy.")
            ToolTip1.SetToolTip(.ChBIntCisObj, "Pro párování sestavy se použije interní číslo objednávky." & Chr(13) + Chr(10) &
                                "POZOR - pokud není vyplněno nebude párování fungovat.")
            ToolTip1.SetToolTip(.ChBOnlyFakt, "Zobrazí se jen objednávky, které jsou označeny jako - fakturovat.")
            ToolTip1.SetToolTip(.ChBPemanentDok, "Zobrazí se jen objednávky s označení - Trvalý doklad.")
            ToolTip1.SetToolTip(.ChBNoRefresh, "Po odeslání se neprovede automatické načtení objednávek.")
            ' The doubled quotes make "Text" and "jCR import z objednávky" appear quoted. The user
            ' must type the parameter name exactly.
            ToolTip1.SetToolTip(.TBVPjcrImport, "Zadejte přesný název volitelného parametru typu ""Text""," & Chr(13) + Chr(10) &
                                "do kterého se přenese text ""jCR import z objednávky"".")
            ToolTip1.SetToolTip(.TBClenDphOss, "Zadejte přesný název člení DPH pro OSS," & Chr(13) + Chr(10) & "včetně malých a velkých písmen.")
            ToolTip1.SetToolTip(.RBCsv, "Umožní načíst soubor typu CSV.")
            ' The example separator is a semicolon, written as "";"" so that the tooltip shows
            ' ";".
            ToolTip1.SetToolTip(.TBOddel, "Je třeba zadat symbol, kterým jsou oddělené jednotlivé položky csv souboru (např. "";"")")
            ToolTip1.SetToolTip(.RBXml, "Umožní načíst soubor typu XML.")
            ToolTip1.SetToolTip(.TBItem, "Zadejte element, který uvozuje jednotlivé položky (např. <ITEM>)")
            ToolTip1.SetToolTip(.TBCisObj, "Zadejte element, který označuje číslo objednávky (např. <OBJEDNAVKA>)")
            ToolTip1.SetToolTip(.TBDatObj, "Zadejte element, který označuje datum vytvoření objednávky (např. <DATUM>)")
            ToolTip1.SetToolTip(.TBTypObj, "Zadejte element, který označuje typ objednávky (např. <TYP>)" &
                                Chr(13) + Chr(10) & "- typ objednávky může být třeba ""CZ"",""SK"", a pod.")
            ' This text uses Environment.NewLine instead of Chr(13) + Chr(10), which gives the
            ' same CR LF on Windows. Each example pairs a sample date with its pattern. For
            ' instance, 2020.01.01 maps to RRRR.MM.DD, so RRRR marks the four-digit year.
            ToolTip1.SetToolTip(.TBDatumFormat, "Zadejte formát datumu v souboru s objednávkami určenými k faktturaci." & Environment.NewLine &
                                "např:" & Environment.NewLine &
                                "01-01-2020 = DD-MM-RRRR" & Environment.NewLine &
                                "2020.01.01 = RRRR.MM.DD" & Environment.NewLine &
                                "01/01/2020 = DD/MM/RRRR" & Environment.NewLine &
                                "10-25-2020 = MM-DD-RRRR")
            ' The count of 50 appears only in the tooltip wording. Nothing in this method limits
            ' how many orders are shown.
            ToolTip1.SetToolTip(.BViewObj, "Ukáže načtené objednávky (prvních 50) ze zadaného souboru." &
                                Chr(13) + Chr(10) & "Pokud je to načtené správně, mělo by se ukázat ""číslo objednávky/datum objednávyk/typ objednávky.""")
            ToolTip1.SetToolTip(.BLoadObj, "Načte objednávky dle zvolených parametrů")
            ToolTip1.SetToolTip(.BExpFak, "Objednávky označené jako ""K fakturaci"" odešle do SW Pohoda")
            ToolTip1.SetToolTip(.ChBIntCObjVS, "Interní číslo objednávky doplňovat do variabilního symbolu")
            ToolTip1.SetToolTip(.BNastav, "Umožní základní nastavení programu.")
            ' The tooltip warns that the internal note is not saved and is cleared when the
            ' program ends.
            ToolTip1.SetToolTip(.TBIntNote, "Zde je možné zadat interní poznámku, která se doplní k dokladu." & Chr(13) + Chr(10) &
                                "Poznámka se neukládá - tzn. že po skončení programu se vymaže.")
            ToolTip1.SetToolTip(.GVData, "Zde se zobrazí načtená data (u názvů sloupců je přidáno číslo sloupce).")
            ' The last registration covers the button that ends the program. A tooltip for any new
            ' control must be added inside this With block.
            ToolTip1.SetToolTip(.BOk, "Ukončí program.")
        End With
    End Sub
End Class
