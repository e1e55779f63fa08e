' Loads received orders for a date range from the program configured as PathPohoda, optionally
' pairs their items with stock cards, and fills the main form Hlavni's grid plus a
' semicolon-separated item file. NactiObjednavkyFirmy starts the chain: it disables the form and
' runs BGW2, whose DoWork writes an export request XML and hands it to kontrXml. When the worker
' completes, either stock is fetched through DejZas, whose DejData event leads on to NactiObj, or
' NactiObj runs at once with an empty stock list. NactiObj streams the response XML, tracking the
' current element with Boolean flags, and adds one grid row per order and one file line per order
' item. The automat and endSend fields, set at the start, decide whether progress is logged and
' whether the run ends by closing the form or by clicking BExpFak.
Imports System.Xml
Imports System.ComponentModel
Imports PJK

Public Class LoadObj
    ''' <summary>
    ''' Runs the export request off the UI thread; its DoWork and RunWorkerCompleted handlers below
    ''' form the first stage of the load.
    ''' </summary>
    Private WithEvents BGW2 As New BackgroundWorker
    ''' <summary>
    ''' One progress window shared by all stages; each stage hides or closes it before the next
    ''' stage shows it again.
    ''' </summary>
    Dim Progress As New Progress
    Private kontrXml As New KontrolaXml
    Private cis As New Cisla
    ''' <summary>
    ''' Declared WithEvents so that its DejData event reaches DejZas_EndDejZas, the second stage.
    ''' </summary>
    Private WithEvents DejZas As New NactiZasoby
    Dim fileWork As New FileWork
    ''' <summary>
    ''' Set only by NactiObjednavkyFirmy and read later by the completion handlers, so a load must
    ''' start there for this and endSend to hold the right values. When True, each stage writes
    ''' start and end lines to the log in the current directory, and NactiObj finishes without a
    ''' message box.
    ''' </summary>
    Dim automat As Boolean = False
    ''' <summary>
    ''' Read only in automatic mode: True closes the main form after processing, False clicks
    ''' BExpFak instead.
    ''' </summary>
    Dim endSend As Boolean = False

    Dim nast As New ObsluhaNastaveni

    ''' <summary>
    ''' Finds the stock entry whose Id equals idPol by a linear scan and copies its Typ and Mnozstvi
    ''' into the ByRef arguments. If several entries share the Id, the last one wins; if none
    ''' matches, or the list is empty, the arguments keep what the caller put in them, which is why
    ''' NactiObj clears them first.
    ''' </summary>
    Private Sub DejDataZasoby(idPol As String, ByRef typKarty As String, ByRef mnozstvi As String, zasoby As List(Of NactiZasoby.DataZasoby))
        For i As Integer = 0 To zasoby.Count - 1
            If zasoby(i).Id = idPol Then
                typKarty = zasoby(i).Typ
                mnozstvi = zasoby(i).Mnozstvi
            End If
        Next
    End Sub

    Private Sub BGW2_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW2.DoWork
        ' The arguments arrive as the String array built in NactiObjednavkyFirmy, so the indices 0
        ' to 6 here must match the order of that array.
        Dim path = CType(e.Argument(0), String)
        Dim icZak As String = CType(e.Argument(1), String)
        Dim DtbNam As String = CType(e.Argument(2), String)
        Dim UziNam As String = CType(e.Argument(3), String)
        Dim UziPas As String = CType(e.Argument(4), String)
        Dim Dtod As String = CType(e.Argument(5), String)
        Dim Dtdo As String = CType(e.Argument(6), String)

        Dim chyba = ""

        ' Base name shared by the request written here and the response file NactiObj reads from
        ' the xml\response folder.
        Dim objs = "objednavky"

        ' Writes the request into the xml folder under the current directory; that folder must
        ' already exist, since XmlWriter.Create does not create directories.
        Dim settings As New XmlWriterSettings() With {.Indent = True}
        Using write As XmlWriter = XmlWriter.Create(IO.Directory.GetCurrentDirectory & "\xml\" & objs & ".xml", settings)
            write.WriteStartDocument()
            ' The root declares the typ, ftr and lst prefixes, so the nested elements below can
            ' pass Nothing as namespace and resolve through their prefix.
            write.WriteStartElement("dat", "dataPack", "http://www.stormware.cz/schema/version_2/data.xsd")
            write.WriteAttributeString("xmlns", "typ", Nothing, "http://www.stormware.cz/schema/version_2/type.xsd")
            write.WriteAttributeString("xmlns", "ftr", Nothing, "http://www.stormware.cz/schema/version_2/filter.xsd")
            write.WriteAttributeString("xmlns", "lst", Nothing, "http://www.stormware.cz/schema/version_2/list.xsd")
            write.WriteAttributeString("note", "Export objednávek")
            write.WriteAttributeString("version", "2.0")
            write.WriteAttributeString("application", Application.ProductName)
            ' The company identifier from the main form's IcZak.
            write.WriteAttributeString("ico", icZak)
            write.WriteAttributeString("id", "Exp_obj")
            write.WriteStartElement("dat", "dataPackItem", Nothing)
            write.WriteAttributeString("id", "exp_obj")
            write.WriteAttributeString("version", "2.0")
            write.WriteStartElement("lst", "listOrderRequest", Nothing)
            write.WriteAttributeString("version", "2.0")
            write.WriteAttributeString("orderType", "receivedOrder")
            write.WriteAttributeString("orderVersion", "2.0")
            write.WriteStartElement("lst", "requestOrder", Nothing)
            write.WriteStartElement("ftr", "filter", Nothing)
            write.WriteStartElement("ftr", "dateFrom", Nothing)
            ' Dtod and Dtdo are already yyyy-MM-dd text built by NactiObjednavkyFirmy and are
            ' written unchanged.
            write.WriteValue(Dtod)
            write.WriteEndElement()
            write.WriteStartElement("ftr", "dateTill", Nothing)
            write.WriteValue(Dtdo)
            write.WriteEndElement()
            ' These four close filter, requestOrder, listOrderRequest and dataPackItem in that
            ' order; WriteEndDocument then closes the root.
            write.WriteEndElement()
            write.WriteEndElement()
            write.WriteEndElement()
            write.WriteEndElement()
            write.WriteEndDocument()
            write.Flush()
        End Using

        ' Called with the same base name and the database before VolejPohodu uses that base name;
        ' keep the two calls in this order.
        kontrXml.DejIni(objs, DtbNam)

        ' An empty string means success; any other text is treated as the error message, shown
        ' here and passed on through e.Result.
        chyba = kontrXml.VolejPohodu(objs, path, UziNam, UziPas, False)
        e.Result = chyba
        If Not chyba = "" Then
            MessageBox.Show("Nahlášena chyba: " & chyba, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Returning here still raises RunWorkerCompleted, because DoWork ends normally. It
            ' finds the error in e.Result and stops the load there.
            Return
        End If
    End Sub

    ''' <summary>
    ''' Runs after DoWork ends, whether the call succeeded or not. After a reported error the
    ''' orders are not processed and the main form is given back to the user.
    ''' </summary>
    Private Sub BGW2_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW2.RunWorkerCompleted
        Progress.Hide()
        ' Only a worker that ended without an exception but with non-empty error text stops the
        ' chain here; the form is re-enabled because NactiObjednavkyFirmy disabled it.
        If e.Error Is Nothing AndAlso Not e.Result = "" Then
            Hlavni.Enabled = True
            Hlavni.Activate()
            Return
        End If
        If automat Then
            fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Ukončeno načítání objednávek.")
            fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Zahájeno načítání zásob.")
        End If

        ' With the box checked, stock is skipped and NactiObj gets an empty list, so items keep an
        ' empty card type and unit, except items without a stock Id, which get "Text". Otherwise
        ' NactiZas starts the stock load, whose DejData event continues the chain.
        If Hlavni.ChBNotStavZas.Checked Then
            NactiObj(New List(Of NactiZasoby.DataZasoby))
        Else
            NactiZas()
        End If
    End Sub

    ''' <summary>
    ''' Handles DejData, raised when stock loading ends. Non-empty chyba aborts the chain and gives
    ''' the form back; otherwise the received list goes to NactiObj.
    ''' </summary>
    Private Sub DejZas_EndDejZas(zasoby As List(Of NactiZasoby.DataZasoby), chyba As String, loadZas As String) Handles DejZas.DejData
        Progress.Hide()
        If automat Then fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Ukončeno načítání zásob.")

        If Not chyba = "" Then
            MessageBox.Show(chyba, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Hlavni.Enabled = True
            ' This error path also calls PocFak before activating the form, which the order-load
            ' error path in BGW2_RunWorkerCompleted does not do.
            Hlavni.PocFak()
            Hlavni.Activate()
            Return
        End If

        NactiObj(zasoby)
    End Sub

    ''' <summary>
    ''' The main form stays disabled until DejZas raises DejData.
    ''' </summary>
    Public Sub NactiZas()
        With Hlavni
            .Enabled = False

            Progress.ShowIn(ProgressBarStyle.Marquee, "Načtení zásob", "Načtení zásob ze software Pohoda", "", "")
            ' Settings come from the main form; the last three arguments are Nothing. The result
            ' arrives later through DejData, not as a return value.
            DejZas.DejZasoby(.PathPohoda, .IcZak, .Database, .NameUziv, .PassUziv, Nothing, Nothing, Nothing)
        End With
    End Sub

    ''' <summary>
    ''' Third stage, reached from BGW2_RunWorkerCompleted or DejZas_EndDejZas. zasoby may be empty
    ''' but should not be Nothing when any item has a stock Id, since DejDataZasoby reads its Count.
    ''' </summary>
    Public Sub NactiObj(zasoby As List(Of NactiZasoby.DataZasoby))

        If automat Then fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Zahájeno zpracování načtených dat.")
        Progress.ShowIn(ProgressBarStyle.Marquee, "Zpracování dat", "Zpracování načtených objednávek ze software Pohoda.", "", "")
        Dim objs = "objednavky"
        ' A response left as .xml.tmp takes precedence: it replaces any .xml of the same name, so
        ' the parser below always reads the plain name.
        If IO.File.Exists(IO.Directory.GetCurrentDirectory & "\xml\response\" & objs & ".xml.tmp") Then
            If IO.File.Exists(IO.Directory.GetCurrentDirectory & "\xml\response\" & objs & ".xml") Then IO.File.Delete(IO.Directory.GetCurrentDirectory & "\xml\response\" & objs & ".xml")
            FileSystem.Rename(IO.Directory.GetCurrentDirectory & "\xml\response\" & objs & ".xml.tmp", IO.Directory.GetCurrentDirectory & "\xml\response\" & objs & ".xml")
        End If

        ' Without a response file the grid stays empty (it was cleared at the start) and no item
        ' file is written, but the rest of the method still runs and re-enables the form.
        If IO.File.Exists(IO.Directory.GetCurrentDirectory & "\xml\response\" & objs & ".xml") Then
            Using read As XmlReader = XmlReader.Create(IO.Directory.GetCurrentDirectory & "\xml\response\" & objs & ".xml")

                ' Each flag is True while the reader is inside the matching element: set on its
                ' start tag, cleared on its end tag. A text node goes to every variable whose flag
                ' is set. Several flags arm only inside a parent, e.g. typ:id counts as the
                ' company id only inside ord:partnerIdentity, which keeps same-named elements
                ' elsewhere from overwriting the wrong field.
                Dim dataId As Boolean = False
                Dim numberRequest As Boolean = False
                Dim PartnerIdentity As Boolean = False
                Dim DataCompanyId As Boolean = False
                Dim DataCompany As Boolean = False
                Dim OrderDate As Boolean = False
                Dim DateTo As Boolean = False
                Dim SummaryOrd As Boolean = False
                Dim PriceNone As Boolean = False
                Dim PriceLowSum As Boolean = False
                Dim Price3Sum As Boolean = False
                Dim PriceHighSum As Boolean = False
                Dim ForeignCurrency As Boolean = False
                Dim Currency As Boolean = False
                Dim Ids As Boolean = False
                Dim PriceSum As Boolean = False
                Dim NumberOrder As Boolean = False
                Dim Moss As Boolean = False
                Dim MossIds As Boolean = False
                Dim EvidMoss As Boolean = False
                Dim EvidMossIds As Boolean = False
                Dim PermanentDoc As Boolean = False
                Dim OrderHeader As Boolean = False
                Dim IsExecuted As Boolean = False
                Dim OrderItem As Boolean = False
                Dim Text As Boolean = False
                Dim Quantity As Boolean = False
                Dim ItemPriceSum As Boolean = False
                Dim StockItem As Boolean = False
                Dim StockItemId As Boolean = False

                ' Values of the current order; they are written to the grid and reset when
                ' lst:order ends, so each row starts blank.
                Dim id_obj = ""
                Dim num_req = ""
                Dim datum_p = ""
                Dim datum_d = ""
                Dim id_firmy = ""
                Dim nazev_firmy = ""
                Dim proved = ""
                ' Assigning Nothing to a Double gives 0, so the four summary prices are summed
                ' from zero for each order.
                Dim celkem_na_obj As Double = Nothing
                Dim zal_f = ""
                Dim mena = ""
                Dim fak_a_dod = ""
                Dim cislo_obj = ""
                Dim moss_ids = ""
                Dim moss_evid = ""
                Dim trv_dok = ""
                ' Values of the current item, written as one file line and reset when
                ' ord:orderItem ends.
                Dim pol_id_zas = ""
                Dim pol_text = ""
                Dim pol_cen_celk = ""
                Dim pol_mnoz = ""
                Dim pol_mnoz_jedn = ""
                Dim pol_typ_kar = ""

                ' The path is relative to the current directory, and this StreamWriter constructor
                ' overwrites an existing file, so the file holds only items from this run.
                Using write As New IO.StreamWriter("data\pol_obj.txt")
                    ' Branch order matters: the lst:order and ord:orderItem end tags are caught
                    ' before the generic end-tag branch, so those two end tags never reach the
                    ' flag-clearing code.
                    While read.Read()
                        If (read.NodeType = XmlNodeType.Element) Then
                            If read.Name = "ord:orderHeader" Then
                                OrderHeader = True
                            End If
                            If read.Name = "ord:numberOrder" Then
                                NumberOrder = True
                            End If
                            ' The id of the order is taken only inside ord:orderHeader; an ord:id
                            ' elsewhere does not arm dataId.
                            If read.Name = "ord:id" And OrderHeader Then
                                dataId = True
                            End If
                            If read.Name = "ord:MOSS" And OrderHeader Then
                                Moss = True
                            End If
                            If read.Name = "typ:ids" And OrderHeader And Moss Then
                                MossIds = True
                            End If
                            If read.Name = "ord:evidentiaryResourcesMOSS" And OrderHeader Then
                                EvidMoss = True
                            End If
                            If read.Name = "typ:ids" And OrderHeader And EvidMoss Then
                                EvidMossIds = True
                            End If
                            If read.Name = "ord:permanentDocument" And OrderHeader Then
                                PermanentDoc = True
                            End If
                            If read.Name = "typ:numberRequested" Then
                                numberRequest = True
                            End If
                            If read.Name = "typ:id" And PartnerIdentity Then
                                DataCompanyId = True
                            End If
                            If read.Name = "typ:company" And PartnerIdentity Then
                                DataCompany = True
                            End If
                            If read.Name = "ord:partnerIdentity" Then
                                PartnerIdentity = True
                            End If
                            If read.Name = "typ:priceNone" And SummaryOrd Then
                                PriceNone = True
                            End If
                            If read.Name = "typ:priceLowSum" And SummaryOrd Then
                                PriceLowSum = True
                            End If
                            If read.Name = "typ:price3Sum" And SummaryOrd Then
                                Price3Sum = True
                            End If
                            If read.Name = "typ:priceHighSum" And SummaryOrd Then
                                PriceHighSum = True
                            End If
                            If read.Name = "ord:orderSummary" Then
                                SummaryOrd = True
                            End If
                            ' The currency code is read from typ:ids only inside both
                            ' ord:foreignCurrency and typ:currency; a typ:priceSum inside
                            ' ord:foreignCurrency becomes the foreign total.
                            If read.Name = "typ:ids" And ForeignCurrency And Currency Then
                                Ids = True
                            End If
                            If read.Name = "typ:priceSum" And ForeignCurrency Then
                                PriceSum = True
                            End If
                            If read.Name = "typ:currency" And ForeignCurrency Then
                                Currency = True
                            End If
                            If read.Name = "ord:foreignCurrency" Then
                                ForeignCurrency = True
                            End If
                            If read.Name = "ord:date" Then
                                OrderDate = True
                            End If
                            If read.Name = "ord:dateTo" Then
                                DateTo = True
                            End If
                            If read.Name = "ord:isExecuted" Then
                                IsExecuted = True
                            End If
                            If read.Name = "ord:orderItem" Then
                                OrderItem = True
                            End If
                            If read.Name = "ord:text" Then
                                Text = True
                            End If
                            If read.Name = "ord:quantity" Then
                                Quantity = True
                            End If
                            ' Set for any typ:priceSum, including one inside ord:foreignCurrency;
                            ' it is used only while OrderItem is True.
                            If read.Name = "typ:priceSum" Then
                                ItemPriceSum = True
                            End If
                            If read.Name = "typ:stockItem" Then
                                StockItem = True
                            End If
                            ' typ:stockItem must open before its typ:id for the stock Id to be
                            ' captured.
                            If read.Name = "typ:id" And StockItem Then
                                StockItemId = True
                            End If
                        ElseIf (read.NodeType = XmlNodeType.EndElement) And read.Name = "lst:order" Then
                            ' No currency code was found, so the order is treated as domestic: the
                            ' advance is the sum of the four summary prices and the currency is
                            ' "Kč". Example: priceNone 0, priceLowSum 100, price3Sum 0,
                            ' priceHighSum 121 give celkem_na_obj 221 and zal_f "221.00", or
                            ' "221,00" where the current culture uses a decimal comma.
                            If mena = "" Then
                                zal_f = celkem_na_obj.ToString("F2")
                                mena = "Kč"
                            End If

                            ' An order is pre-marked "Ano" only when ChBVse is checked and the
                            ' order is not executed. An executed order or an unchecked box gives
                            ' "Ne", and so does an order without ord:isExecuted, since proved then
                            ' stays "".
                            If Hlavni.ChBVse.Checked And proved = "Ne" Then
                                fak_a_dod = "Ano"
                            Else
                                fak_a_dod = "Ne"
                            End If

                            ' Fifteen cells in the grid's column order; the twelfth is always
                            ' empty here.
                            Hlavni.GVData.Rows.Add(id_obj, num_req, cislo_obj, datum_p, datum_d, id_firmy, nazev_firmy, proved, zal_f, mena, fak_a_dod, "", moss_ids, moss_evid, trv_dok)

                            id_obj = ""
                            num_req = ""
                            cislo_obj = ""
                            datum_p = ""
                            datum_d = ""
                            id_firmy = ""
                            nazev_firmy = ""
                            proved = ""
                            zal_f = ""
                            mena = ""
                            fak_a_dod = ""
                            celkem_na_obj = Nothing
                            moss_ids = ""
                            moss_evid = ""
                            trv_dok = ""

                        ElseIf (read.NodeType = XmlNodeType.EndElement) And OrderItem And read.Name = "ord:orderItem" Then
                            ' Lookup happens only for items with a stock Id; the two outputs are
                            ' cleared first because DejDataZasoby leaves them untouched when
                            ' nothing matches.
                            If Not pol_id_zas = "" Then
                                pol_typ_kar = ""
                                pol_mnoz_jedn = ""
                                DejDataZasoby(pol_id_zas, pol_typ_kar, pol_mnoz_jedn, zasoby)
                            End If

                            pol_text = pol_text.Trim

                            ' Items without a stock Id are plain text lines, marked by "Text" in
                            ' the unit field.
                            If pol_id_zas = "" Then pol_mnoz_jedn = "Text"

                            Dim celkemNa As Double = 0

                            ' Empty or non-numeric price text leaves the total at 0, so every line
                            ' still gets a number, e.g. "0.00".
                            If IsNumeric(cis.DejCisloVypocet(pol_cen_celk)) Then
                                celkemNa = CType(cis.DejCisloVypocet(pol_cen_celk), Double)
                            End If

                            ' Nine fields: order id, requested number, stock id, text, total with
                            ' two decimals, quantity, unit, card type, permanent document. id_obj
                            ' and num_req come from the order header, so the header must be read
                            ' before the items of the same order.
                            write.WriteLine(id_obj & ";" & num_req & ";" & pol_id_zas & ";" & pol_text & ";" & celkemNa.ToString("F2") & ";" & pol_mnoz & ";" & pol_mnoz_jedn & ";" & pol_typ_kar & ";" & trv_dok)

                            pol_id_zas = ""
                            pol_text = ""
                            pol_cen_celk = ""
                            pol_mnoz = ""
                            pol_mnoz_jedn = ""
                            pol_typ_kar = ""
                            ' Cleared here because the generic end-tag branch never sees
                            ' ord:orderItem.
                            OrderItem = False
                        ElseIf (read.NodeType = XmlNodeType.Text) Then
                            ' One text node can fill several variables when several flags are set;
                            ' each assignment simply replaces the earlier value.
                            If NumberOrder Then cislo_obj = read.Value

                            ' Foreign total and currency code; once mena is set here, the summary
                            ' sum is not used when lst:order ends.
                            If PriceSum Then zal_f = read.Value
                            If Ids Then mena = read.Value


                            If OrderItem And Text Then
                                pol_text = read.Value
                            End If

                            If OrderItem And Quantity Then
                                pol_mnoz = read.Value
                            End If

                            ' Only the first typ:priceSum text inside an item is kept.
                            If OrderItem And ItemPriceSum And pol_cen_celk = "" Then
                                pol_cen_celk = read.Value
                            End If

                            If StockItem And StockItemId Then pol_id_zas = read.Value


                            ' Dates are expected as yyyy-MM-dd at the start of the text:
                            ' characters 8-9 give the day, 5-6 the month and 0-3 the year,
                            ' producing dd.MM.yyyy. Text shorter than 10 characters makes
                            ' Substring throw.
                            If OrderDate Then datum_p = read.Value.Substring(8, 2) & "." & read.Value.Substring(5, 2) & "." & read.Value.Substring(0, 4)
                            If DateTo Then datum_d = read.Value.Substring(8, 2) & "." & read.Value.Substring(5, 2) & "." & read.Value.Substring(0, 4)
                            If DataCompanyId Then id_firmy = read.Value
                            If DataCompany Then nazev_firmy = read.Value
                            ' Any value other than "true" counts as not executed.
                            If IsExecuted Then
                                If read.Value = "true" Then
                                    proved = "Ano"
                                Else
                                    proved = "Ne"
                                End If
                            End If

                            ' Each summary price is added as its text is read, so an order's total
                            ' is the sum of whichever of the four appear inside ord:orderSummary.
                            If PriceNone Then celkem_na_obj += CType(cis.DejCisloVypocet(read.Value), Double)
                            If PriceLowSum Then celkem_na_obj += CType(cis.DejCisloVypocet(read.Value), Double)
                            If Price3Sum Then celkem_na_obj += CType(cis.DejCisloVypocet(read.Value), Double)
                            If PriceHighSum Then celkem_na_obj += CType(cis.DejCisloVypocet(read.Value), Double)

                            If MossIds Then moss_ids = read.Value
                            If EvidMossIds Then moss_evid = read.Value
                            If dataId Then id_obj = read.Value
                            If numberRequest Then num_req = read.Value

                            If PermanentDoc Then trv_dok = read.Value
                        ElseIf (read.NodeType = XmlNodeType.EndElement) Then
                            ' Clearing mirrors the starting tests, with the same parent
                            ' conditions, so a flag armed inside a parent is cleared while that
                            ' parent is still open.
                            If read.Name = "ord:orderHeader" Then
                                OrderHeader = False
                            End If
                            If read.Name = "ord:numberOrder" Then
                                NumberOrder = False
                            End If
                            ' ord:id ends inside ord:orderHeader, so OrderHeader is still True
                            ' when this runs.
                            If read.Name = "ord:id" And OrderHeader Then
                                dataId = False
                            End If
                            If read.Name = "ord:MOSS" And OrderHeader Then
                                Moss = False
                            End If
                            If read.Name = "typ:ids" And OrderHeader And Moss Then
                                MossIds = False
                            End If
                            If read.Name = "ord:evidentiaryResourcesMOSS" And OrderHeader Then
                                EvidMoss = False
                            End If
                            If read.Name = "typ:ids" And OrderHeader And EvidMoss Then
                                EvidMossIds = False
                            End If

                            If read.Name = "typ:numberRequested" Then
                                numberRequest = False
                            End If
                            If read.Name = "typ:id" And PartnerIdentity Then
                                DataCompanyId = False
                            End If
                            If read.Name = "typ:company" And PartnerIdentity Then
                                DataCompany = False
                            End If
                            If read.Name = "ord:partnerIdentity" Then
                                PartnerIdentity = False
                            End If

                            If read.Name = "ord:permanentDocument" And OrderHeader Then
                                PermanentDoc = False
                            End If

                            If read.Name = "typ:priceNone" And SummaryOrd Then
                                PriceNone = False
                            End If
                            If read.Name = "typ:priceLowSum" And SummaryOrd Then
                                PriceLowSum = False
                            End If
                            If read.Name = "typ:price3Sum" And SummaryOrd Then
                                Price3Sum = False
                            End If
                            If read.Name = "typ:priceHighSum" And SummaryOrd Then
                                PriceHighSum = False
                            End If
                            If read.Name = "ord:orderSummary" Then
                                SummaryOrd = False
                            End If
                            If read.Name = "typ:ids" And ForeignCurrency And Currency Then
                                Ids = False
                            End If
                            If read.Name = "typ:priceSum" And ForeignCurrency Then
                                PriceSum = False
                            End If
                            If read.Name = "typ:currency" And ForeignCurrency Then
                                Currency = False
                            End If
                            If read.Name = "ord:foreignCurrency" Then
                                ForeignCurrency = False
                            End If
                            If read.Name = "ord:date" Then
                                OrderDate = False
                            End If
                            If read.Name = "ord:dateTo" Then
                                DateTo = False
                            End If
                            If read.Name = "ord:isExecuted" Then
                                IsExecuted = False
                            End If
                            If read.Name = "ord:text" Then
                                Text = False
                            End If
                            If read.Name = "ord:quantity" Then
                                Quantity = False
                            End If
                            If read.Name = "typ:priceSum" Then
                                ItemPriceSum = False
                            End If
                            If read.Name = "typ:stockItem" Then
                                StockItem = False
                            End If
                            ' typ:id ends before typ:stockItem, so StockItem is still True here
                            ' and StockItemId is cleared.
                            If read.Name = "typ:id" And StockItem Then
                                StockItemId = False
                            End If
                        End If

                    End While
                End Using
            End Using
        End If

        ' Closes rather than hides the window: processing is the last stage.
        Progress.Close()

        With Hlavni
            .BDetailObj.Enabled = True
            .BExpFak.Enabled = True

            .VyridDo()

            .Enabled = True
            ' The list is read through nast and applied with SetObjKFak only after the grid is
            ' filled.
            Dim listObjs As List(Of Hlavni.RowObj) = nast.GetListObjFromFile()
            nast.SetObjKFak(listObjs)

            If automat Then
                fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Ukončeno zpracování načtených dat.")

                ' In automatic mode the run continues without user input: endSend closes the main
                ' form, otherwise clicking BExpFak starts the next step as if the user had pressed
                ' it.
                If endSend Then
                    .Close()
                Else
                    .BExpFak.PerformClick()
                End If
            Else
                MessageBox.Show("Načítání dokončeno", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            .SetHideGvData(False)

            .Activate()
        End With
    End Sub


    ''' <summary>
    ''' Entry point. Stores the two mode flags for the later stages, then, only when PathPohoda is
    ''' set, disables the main form, clears the grid and starts BGW2. With an empty PathPohoda
    ''' nothing more runs, and in automatic mode only the start line is logged.
    ''' </summary>
    Public Sub NactiObjednavkyFirmy(automat As Boolean, endSend As Boolean)
        Me.automat = automat
        Me.endSend = endSend
        With Hlavni
            If automat Then fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Zahájeno načítání objednávek.")

            If Not .PathPohoda = "" Then
                Hlavni.Enabled = False

                Hlavni.GVData.Rows.Clear()

                Progress.ShowIn(ProgressBarStyle.Marquee, "Načtení dat", "Načtení objednávek ze software Pohoda.", "", "")

                ' Dates go out as yyyy-MM-dd, month and day padded by D2 (month 3 becomes "03"),
                ' the year unpadded. The array order must match the indices read in BGW2_DoWork.
                BGW2.RunWorkerAsync(New String() {.PathPohoda, .IcZak, .Database, .NameUziv, .PassUziv,
                    .DTOd.Value.Year & "-" & .DTOd.Value.Month.ToString("D2") & "-" & .DTOd.Value.Day.ToString("D2"),
                    .DTDo.Value.Year & "-" & .DTDo.Value.Month.ToString("D2") & "-" & .DTDo.Value.Day.ToString("D2")})
            End If
        End With
    End Sub
End Class
