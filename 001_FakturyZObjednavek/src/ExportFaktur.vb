' Builds an XML data pack of invoices from the rows of Hlavni's order grid whose invoice column
' holds "Ano", writes it to xml\faktury.xml under the working directory, and hands it to
' KontrolaXml. ExpFak copies the grid and the form's settings into a 23-element argument array and
' starts BGW2. BGW2_DoWork unpacks that array by index, writes one dataPackItem per selected row,
' and sets e.Result. BGW2_RunWorkerCompleted then closes the progress window and either
' reactivates Hlavni or reloads the orders. Per-order choices such as VAT registration, bank
' account, rounding and print report come from the RowSestav list, matched to an order through
' listObj first by order number and then by TypDokl.
Imports System.Xml
Imports PJK

Public Class ExportFaktur
    ''' <summary>
    ''' Progress window shown in ExpFak before the worker starts and closed in
    ''' BGW2_RunWorkerCompleted.
    ''' </summary>
    Dim Progress As New PJK.Progress

    ReadOnly CisSestF As New PJK.CisSestavyFunkce
    Private WithEvents BGW2 As New System.ComponentModel.BackgroundWorker

    Dim fileWork As New PJK.FileWork
    ''' <summary>
    ''' Set by ExpFak for each run and read by BGW2_RunWorkerCompleted after the worker finishes, so
    ''' it must not change while BGW2 is busy.
    ''' </summary>
    Dim automat As Boolean = False

    ReadOnly nast As New ObsluhaNastaveni

    ''' <summary>
    ''' Every order in listObj whose cisObj equals the given number is checked against every
    ''' RowSestav row with the same TypDokl.
    ''' </summary>
    Private Function IsSestava(listObj As List(Of Hlavni.RowObj), listSest As List(Of Konstanty.RowSestav), cisObj As String) As Boolean

        'ZÍSKÁNÍ ID SESTAVY
        For Each objednavka As Hlavni.RowObj In listObj
            If cisObj.Equals(objednavka.cisObj) Then
                For Each Sestava As Konstanty.RowSestav In listSest
                    ' IdSest must be non-empty, numeric and greater than zero: "12" qualifies,
                    ' while "0", "-3" and "abc" do not.
                    If objednavka.typObj.Equals(Sestava.TypDokl) And Not Sestava.IdSest.Equals(String.Empty) AndAlso IsNumeric(Sestava.IdSest) AndAlso CDbl(Sestava.IdSest) > 0 Then
                        Return True
                    End If
                Next
            End If
        Next

        ' Reached when no matching row has a usable IdSest, so the result then only reflects
        ' whether any row exists. Overall the function returns True exactly when listSest is
        ' non-empty, and GetIdSest supplies the fallback id.
        If listSest.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' True when an order with the given number has a RowSestav row of the same TypDokl with a
    ''' non-empty DicEu. It gates the whole MOSS/regVATinEU block in BGW2_DoWork.
    ''' </summary>
    Public Function IsSestavaRegEu(listObj As List(Of Hlavni.RowObj), listSest As List(Of Konstanty.RowSestav), cisObj As String) As Boolean

        'ZÍSKÁNÍ ID SESTAVY
        For Each objednavka As Hlavni.RowObj In listObj
            If cisObj.Equals(objednavka.cisObj) Then
                For Each Sestava As Konstanty.RowSestav In listSest
                    If objednavka.typObj.Equals(Sestava.TypDokl) And Not Sestava.DicEu.Equals(String.Empty) Then
                        Return True
                    End If
                Next
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' True when a matching row has an empty DicEu and at least one of the two MOSS strings is
    ''' non-empty. Unlike the worker, it takes the MOSS values themselves, not grid column indexes.
    ''' </summary>
    Public Function IsNotSestavaRegEuAndMoss(listObj As List(Of Hlavni.RowObj), listSest As List(Of Konstanty.RowSestav), cisObj As String, moss As String, mossDukazP As String) As Boolean

        'ZÍSKÁNÍ ID SESTAVY
        For Each objednavka As Hlavni.RowObj In listObj
            If cisObj.Equals(objednavka.cisObj) Then
                For Each Sestava As Konstanty.RowSestav In listSest
                    If objednavka.typObj.Equals(Sestava.TypDokl) And Sestava.DicEu.Equals(String.Empty) And (Not moss.Equals(String.Empty) Or Not mossDukazP.Equals(String.Empty)) Then
                        Return True
                    End If
                Next
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Reads Nezaokr only from the first matching row that also has a non-empty DicEu. An order
    ''' type whose rows all lack DicEu therefore never gets roundingDocument "none".
    ''' </summary>
    Private Function IsSestavaNezaokr(listObj As List(Of Hlavni.RowObj), listSest As List(Of Konstanty.RowSestav), cisObj As String) As Boolean

        'ZÍSKÁNÍ ID SESTAVY
        For Each objednavka As Hlavni.RowObj In listObj
            If cisObj.Equals(objednavka.cisObj) Then
                For Each Sestava As Konstanty.RowSestav In listSest
                    If objednavka.typObj.Equals(Sestava.TypDokl) And Not Sestava.DicEu.Equals(String.Empty) Then

                        Dim nezaokr As Boolean = False

                        Try
                            ' TryParse accepts only "True" or "False" (case-insensitive,
                            ' surrounding whitespace allowed); anything else leaves nezaokr False.
                            Boolean.TryParse(Sestava.Nezaokr, nezaokr)
                        Catch ex As Exception

                        End Try
                        Return nezaokr
                    End If
                Next
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Uses the same matching rule as IsSestava but returns the qualifying IdSest. With no
    ''' qualifying match it returns the first row's IdSest, whatever it holds, and "0" for an empty
    ''' list. Example: rows {A, "0"} and {B, "12"} with an order of type A yield "0".
    ''' </summary>
    Private Function GetIdSest(listObj As List(Of Hlavni.RowObj), listSest As List(Of Konstanty.RowSestav), cisObj As String) As String

        'ZÍSKÁNÍ ID SESTAVY
        For Each objednavka As Hlavni.RowObj In listObj
            If cisObj.Equals(objednavka.cisObj) Then
                For Each Sestava As Konstanty.RowSestav In listSest
                    If objednavka.typObj.Equals(Sestava.TypDokl) And Not Sestava.IdSest.Equals(String.Empty) AndAlso IsNumeric(Sestava.IdSest) AndAlso CDbl(Sestava.IdSest) > 0 Then
                        Return Sestava.IdSest
                    End If
                Next
            End If
        Next

        If listSest.Count > 0 Then
            Return listSest.Item(0).IdSest
        Else
            Return "0"
        End If

    End Function

    ''' <summary>
    ''' Returns the DicEu of the first row matching the order's TypDokl with a non-empty DicEu, or
    ''' an empty string; the worker writes it into regVATinEU.
    ''' </summary>
    Public Function GetDicEuSest(listObj As List(Of Hlavni.RowObj), listSest As List(Of Konstanty.RowSestav), cisObj As String) As String

        'ZÍSKÁNÍ ID SESTAVY
        For Each objednavka As Hlavni.RowObj In listObj
            If cisObj.Equals(objednavka.cisObj) Then
                For Each Sestava As Konstanty.RowSestav In listSest
                    If objednavka.typObj.Equals(Sestava.TypDokl) And Not Sestava.DicEu.Equals(String.Empty) Then
                        Return Sestava.DicEu
                    End If
                Next
            End If
        Next

        Return ""

    End Function

    'ZÍSKÁNÍ ID BANKOVNIHO UCTU
    Private Function GetIdBU(ucet As String) As String

        Dim id_b_ucet As String = ""
        ' Splits on "/": for "123456/0100" the parts at index 0 and 1 ("123456" and "0100") are
        ' compared exactly with each line of BankUcty.txt.
        Dim ciscbank As String() = ucet.Split("/")
        Dim cisloUctu As String = fileWork.Dej_pole(ciscbank, 0)
        Dim bankaUctu As String = fileWork.Dej_pole(ciscbank, 1)

        ' The lookup file is resolved against the current working directory, not the executable's
        ' folder.
        Dim file_name As String = System.IO.Directory.GetCurrentDirectory & "\data" & "\BankUcty.txt"

        Dim dBanka As New PJK.DataBankUctu

        Try
            Using reader As New IO.StreamReader(file_name)
                While Not reader.EndOfStream
                    Dim bankaRadek As PJK.DataBankUctu.Row = dBanka.GetRow(reader.ReadLine)

                    ' The loop has no early exit, so if several lines match, the Id of the last
                    ' one wins.
                    If bankaRadek.CisloUctu.Equals(cisloUctu) And bankaRadek.Banka.Equals(bankaUctu) Then
                        id_b_ucet = bankaRadek.Id
                    End If
                End While
            End Using
        Catch ex As Exception

        End Try
        ' A missing or unreadable file yields an empty string (or the Id found before the
        ' failure), which makes the worker omit the account element.
        Return id_b_ucet

    End Function

    ''' <summary>
    ''' Takes the CisloBankUctu of the last RowSestav whose TypDokl matches the order's type. If
    ''' that is empty it moves on to other orders with the same number, and it returns an empty
    ''' string when none supplies an account.
    ''' </summary>
    Function GetIdUcetBank(listObj As List(Of Hlavni.RowObj), listSest As List(Of Konstanty.RowSestav), cisObj As String) As String

        For Each objednavka As Hlavni.RowObj In listObj
            If cisObj.Equals(objednavka.cisObj) Then
                Dim cisloBankovnihoUctu As String = ""
                For Each Sestava As Konstanty.RowSestav In listSest
                    If objednavka.typObj.Equals(Sestava.TypDokl) Then
                        cisloBankovnihoUctu = Sestava.CisloBankUctu
                    End If
                Next

                If Not cisloBankovnihoUctu.Equals(String.Empty) Then
                    Return GetIdBU(cisloBankovnihoUctu)
                End If
            End If
        Next

        Return ""

    End Function

    Private Sub BGW2_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW2.DoWork
        ' Every exception, including one from a missing xml folder, is caught below, shown in a
        ' message box and turned into a False result, so RunWorkerCompleted always receives a
        ' Boolean.
        Try
            Dim Uspech As Boolean = False

            Dim cestaExpXml As String = "faktury"
            Dim settings As New XmlWriterSettings
            settings.Indent = True

            ' Argument positions must match the Par array built in ExpFak. Fak, Mena, Cena,
            ' IntCObj, IdObj, CisObj, MOSS and MOSSDukazP are column indexes into radkyObj, whose
            ' first dimension is the column and second the row.
            Dim radkyObj As Object = e.Argument(0)
            Dim cestaPohoda As String = e.Argument(1)
            Dim ico As String = e.Argument(2)
            Dim databaze As String = e.Argument(3)
            Dim uziv As String = e.Argument(4)
            Dim heslo As String = e.Argument(5)
            Dim pocetRadku As Integer = e.Argument(6)
            Dim Fak As Integer = e.Argument(7)
            Dim Mena As Integer = e.Argument(8)
            Dim Cena As Integer = e.Argument(9)
            Dim IntCObj As Integer = e.Argument(10)
            Dim ChBIntCObjVS As Boolean = e.Argument(11)
            Dim IdObj As Integer = e.Argument(12)
            Dim CisObj As Integer = e.Argument(13)
            Dim RBBox As String = e.Argument(14)
            Dim TBBox As String = e.Argument(15)

            ' The RowSestav list is loaded once per run and shared by every lookup below.
            Dim ListSestav As List(Of Konstanty.RowSestav) = CisSestF.Dej_list_sestav()

            Dim listObj As List(Of Hlavni.RowObj) = e.Argument(16)
            Dim ChBPrint As Boolean = e.Argument(17)
            Dim ChBIntCisObj As Boolean = e.Argument(18)
            Dim TBVPjcrImport As String = e.Argument(19)
            Dim MOSS As Integer = e.Argument(20)
            Dim MOSSDukazP As Integer = e.Argument(21)
            Dim TBClenDphOss As String = e.Argument(22)

            ' The file is recreated on every run; the xml folder must already exist under the
            ' working directory.
            Using writer As XmlWriter = XmlWriter.Create(IO.Directory.GetCurrentDirectory & "\xml\" & cestaExpXml & ".xml", settings)
                writer.WriteStartDocument()
                ' Later elements pass Nothing as namespace, so XmlWriter resolves each prefix from
                ' the declarations written on this root. These declarations must stay here, ahead
                ' of any typ, inv or prn element.
                writer.WriteStartElement("dat", "dataPack", "http://www.stormware.cz/schema/version_2/data.xsd")
                writer.WriteAttributeString("xmlns", "typ", Nothing, "http://www.stormware.cz/schema/version_2/type.xsd")
                writer.WriteAttributeString("xmlns", "inv", Nothing, "http://www.stormware.cz/schema/version_2/invoice.xsd")
                writer.WriteAttributeString("xmlns", "lst", Nothing, "http://www.stormware.cz/schema/version_2/list.xsd")
                writer.WriteAttributeString("xmlns", "prn", Nothing, "http://www.stormware.cz/schema/version_2/print.xsd")
                writer.WriteAttributeString("note", "Import faktur")
                writer.WriteAttributeString("version", "2.0")
                writer.WriteAttributeString("application", Application.ProductName)
                writer.WriteAttributeString("ico", ico)
                ' If no radio button was checked in ExpFak, RBBox is Nothing and none of these
                ' branches fire. The root and the items then get no id, and invoiceType is left
                ' empty.
                If RBBox = "VydFak" Then
                    writer.WriteAttributeString("id", "Imp_vyd_fak")
                End If
                If RBBox = "ProFak" Then
                    writer.WriteAttributeString("id", "Imp_pro_fak")
                End If
                If RBBox = "ZalFak" Then
                    writer.WriteAttributeString("id", "Imp_zal_fak")
                End If

                ' pocetRadku is Rows.Count - 1, so this walks every grid row. With an empty grid
                ' the body never runs and Uspech stays False.
                For PocetObjednavek As Integer = 0 To pocetRadku
                    ' Only rows whose invoice column holds exactly "Ano" produce an invoice;
                    ' Uspech records that at least one was written.
                    If radkyObj(Fak, PocetObjednavek) = "Ano" Then
                        Uspech = True

                        writer.WriteStartElement("dat", "dataPackItem", Nothing)
                        If RBBox = "VydFak" Then
                            ' The item id appends the grid row index, e.g. row 3 as an issued
                            ' invoice gives "Imp_vyd_fak3", so ids differ between items of one
                            ' pack.
                            writer.WriteAttributeString("id", "Imp_vyd_fak" & PocetObjednavek)
                        End If
                        If RBBox = "ProFak" Then
                            writer.WriteAttributeString("id", "Imp_pro_fak" & PocetObjednavek)
                        End If
                        If RBBox = "ZalFak" Then
                            writer.WriteAttributeString("id", "Imp_zal_fak" & PocetObjednavek)
                        End If
                        writer.WriteAttributeString("version", "2.0")
                        writer.WriteStartElement("inv", "invoice", Nothing)
                        writer.WriteAttributeString("version", "2.0")
                        writer.WriteStartElement("inv", "links", Nothing)
                        writer.WriteStartElement("typ", "link", Nothing)
                        writer.WriteStartElement("typ", "sourceAgenda", Nothing)
                        writer.WriteValue("receivedOrder")
                        writer.WriteEndElement()
                        writer.WriteStartElement("typ", "sourceDocument", Nothing)
                        writer.WriteStartElement("typ", "id", Nothing)
                        writer.WriteValue(radkyObj(IdObj, PocetObjednavek)) 'zak id formulare
                        writer.WriteEndElement()
                        writer.WriteEndElement()
                        writer.WriteEndElement()
                        ' These four ends close id, sourceDocument, link and links; each start
                        ' must be matched before invoiceHeader opens.
                        writer.WriteEndElement()

                        writer.WriteStartElement("inv", "invoiceHeader", Nothing)
                        writer.WriteStartElement("inv", "invoiceType", Nothing)
                        If RBBox = "VydFak" Then
                            writer.WriteValue("issuedInvoice")
                        End If
                        If RBBox = "ProFak" Then
                            writer.WriteValue("issuedProformaInvoice")
                        End If
                        If RBBox = "ZalFak" Then
                            writer.WriteValue("issuedAdvanceInvoice")
                        End If
                        writer.WriteEndElement()


                        writer.WriteStartElement("inv", "text", Nothing)
                        ' ChBIntCObjVS picks which column appears in the text and also whether
                        ' symVar is written at all.
                        If ChBIntCObjVS = True Then
                            writer.WriteValue("Fakturujeme Vám na základě objednávky: " & radkyObj(IntCObj, PocetObjednavek))
                        Else
                            writer.WriteValue("Fakturujeme Vám na základě objednávky: " & radkyObj(CisObj, PocetObjednavek))
                        End If
                        writer.WriteEndElement()

                        If ChBIntCObjVS Then
                            writer.WriteStartElement("inv", "symVar", Nothing)
                            writer.WriteValue(radkyObj(IntCObj, PocetObjednavek))
                            writer.WriteEndElement()
                        End If

                        ' A non-empty TBVPjcrImport writes a named parameter with a fixed value
                        ' instead of intNote, and TBBox is then ignored.
                        If Not TBVPjcrImport.Equals(String.Empty) Then
                            writer.WriteStartElement("inv", "parameters", Nothing)
                            writer.WriteStartElement("typ", "parameter", Nothing)
                            writer.WriteStartElement("typ", "name", Nothing)
                            writer.WriteValue(TBVPjcrImport)
                            writer.WriteEndElement()
                            writer.WriteStartElement("typ", "textValue", Nothing)
                            writer.WriteValue("jCR import z objednávky")
                            writer.WriteEndElement()
                            writer.WriteEndElement()
                            writer.WriteEndElement()
                        Else
                            writer.WriteStartElement("inv", "intNote", Nothing)
                            If Not TBBox = "" Then
                                writer.WriteValue(TBBox)
                            Else
                                writer.WriteValue("jCR import z objednávky")
                            End If

                            writer.WriteEndElement()
                        End If

                        Dim cisloObj As String = ""

                        ' The lookup key uses ChBIntCisObj, a separate switch from ChBIntCObjVS,
                        ' so the text and the RowSestav lookups can be based on different columns.
                        If ChBIntCisObj Then
                            cisloObj = radkyObj(IntCObj, PocetObjednavek)
                        Else
                            cisloObj = radkyObj(CisObj, PocetObjednavek)
                        End If


                        ' When a MOSS cell is non-empty, MOSS is written. When a MOSSDukazP cell
                        ' is non-empty, evidentiaryResourcesMOSS is written plus classificationVAT
                        ' (TBClenDphOss as ids, else nonSubsume). Either one sets hasMoss and
                        ' suppresses regVATinEU. Example: MOSS filled and MOSSDukazP empty gives
                        ' MOSS only, with no classificationVAT.
                        If IsSestavaRegEu(listObj, ListSestav, cisloObj) Then

                            Dim hasMoss As Boolean = False
                            If Not radkyObj(MOSS, PocetObjednavek).Equals(String.Empty) Then
                                writer.WriteStartElement("inv", "MOSS", Nothing)
                                writer.WriteStartElement("typ", "ids", Nothing)
                                writer.WriteValue(radkyObj(MOSS, PocetObjednavek))
                                writer.WriteEndElement()
                                writer.WriteEndElement()
                                hasMoss = True
                            End If
                            If Not radkyObj(MOSSDukazP, PocetObjednavek).Equals(String.Empty) Then
                                writer.WriteStartElement("inv", "evidentiaryResourcesMOSS", Nothing)
                                writer.WriteStartElement("typ", "ids", Nothing)
                                writer.WriteValue(radkyObj(MOSSDukazP, PocetObjednavek))
                                writer.WriteEndElement()
                                writer.WriteEndElement()
                                hasMoss = True
                                writer.WriteStartElement("inv", "classificationVAT", Nothing)
                                If Not TBClenDphOss.Equals(String.Empty) Then
                                    writer.WriteStartElement("typ", "ids", Nothing)
                                    writer.WriteValue(TBClenDphOss)
                                    writer.WriteEndElement()
                                Else
                                    writer.WriteStartElement("typ", "classificationVATType", Nothing)
                                    writer.WriteValue("nonSubsume")
                                    writer.WriteEndElement()
                                End If

                                writer.WriteEndElement()
                            End If

                            ' This point is reached only when IsSestavaRegEu is true, so dic is
                            ' non-empty here and the hasMoss test decides.
                            Dim dic As String = GetDicEuSest(listObj, ListSestav, cisloObj)
                            If Not dic.Equals(String.Empty) And Not hasMoss Then
                                writer.WriteStartElement("inv", "regVATinEU", Nothing)
                                writer.WriteStartElement("typ", "ids", Nothing)
                                writer.WriteValue(dic)
                                writer.WriteEndElement()
                                writer.WriteEndElement()

                                writer.WriteStartElement("inv", "classificationVAT", Nothing)
                                writer.WriteStartElement("typ", "classificationVATType", Nothing)
                                writer.WriteValue("nonSubsume")
                                writer.WriteEndElement()
                                writer.WriteEndElement()
                            End If

                        End If

                        ' The account is written whenever BankUcty.txt yields an Id, independent
                        ' of the EU branch above.
                        Dim idBankUct As String = GetIdUcetBank(listObj, ListSestav, cisloObj)
                        If Not idBankUct.Equals(String.Empty) Then
                            writer.WriteStartElement("inv", "account", Nothing)
                            writer.WriteStartElement("typ", "id", Nothing)
                            writer.WriteValue(idBankUct)
                            writer.WriteEndElement()
                            writer.WriteEndElement()
                        End If

                        ' Closes invoiceHeader before the summary opens.
                        writer.WriteEndElement()
                        writer.WriteStartElement("inv", "invoiceSummary", Nothing)


                        If IsSestavaNezaokr(listObj, ListSestav, cisloObj) Then
                            writer.WriteStartElement("inv", "roundingDocument", Nothing)
                            writer.WriteValue("none")
                            writer.WriteEndElement()
                        End If

                        ' Any currency other than "Kč" adds roundingVAT noneEveryRate and a
                        ' foreignCurrency block whose priceSum is the grid's Cena cell, taken as
                        ' is.
                        If radkyObj(Mena, PocetObjednavek) <> "Kč" Then
                            writer.WriteStartElement("inv", "roundingVAT", Nothing)
                            writer.WriteValue("noneEveryRate")
                            writer.WriteEndElement()

                            writer.WriteStartElement("inv", "foreignCurrency", Nothing)
                            writer.WriteStartElement("typ", "currency", Nothing)
                            writer.WriteStartElement("typ", "ids", Nothing)
                            writer.WriteValue(radkyObj(Mena, PocetObjednavek))
                            writer.WriteEndElement()
                            writer.WriteEndElement()

                            writer.WriteStartElement("typ", "priceSum", Nothing)
                            writer.WriteValue(radkyObj(Cena, PocetObjednavek))
                            writer.WriteEndElement()

                            writer.WriteEndElement()
                        End If

                        writer.WriteEndElement()

                        ' A print element is written only when ChBPrint is set and IsSestava
                        ' holds, which happens whenever RowSestav rows exist. The report id then
                        ' comes from GetIdSest, possibly from its fallback.
                        If ChBPrint = True Then
                            If IsSestava(listObj, ListSestav, cisloObj) Then
                                writer.WriteStartElement("inv", "print", Nothing)
                                writer.WriteStartElement("prn", "printerSettings", Nothing)
                                writer.WriteStartElement("prn", "report", Nothing)
                                writer.WriteStartElement("prn", "id", Nothing)
                                writer.WriteValue(GetIdSest(listObj, ListSestav, cisloObj))
                                writer.WriteEndElement()
                                writer.WriteEndElement()
                                writer.WriteEndElement()
                                writer.WriteEndElement()
                            End If
                        End If

                        ' Closes invoice and dataPackItem for this row.
                        writer.WriteEndElement()
                        writer.WriteEndElement()
                    End If
                Next
                writer.WriteEndDocument()
                writer.Flush()
            End Using

            ' KontrolaXml receives the file name, the database, the path from argument 1 and the
            ' credentials. Any non-empty string VolejPohodu returns is shown as an error and fails
            ' the run.
            If Uspech Then
                Dim kontrola As New KontrolaXml
                kontrola.DejIni(cestaExpXml, databaze)
                Dim odpData As String = kontrola.VolejPohodu(cestaExpXml, cestaPohoda, uziv, heslo, False)

                If Not odpData = "" Then
                    MessageBox.Show(odpData, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Result = False
                Else
                    e.Result = True
                End If
            Else
                ' No row was selected, so the empty pack is deleted and KontrolaXml is not called.
                e.Result = False
                System.IO.File.Delete(IO.Directory.GetCurrentDirectory & "\xml\" & cestaExpXml & ".xml")
            End If
        Catch ex As Exception
            e.Result = False
            MessageBox.Show("Nahlášena chyba: " & ex.Message, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BGW2_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGW2.RunWorkerCompleted

        ' DoWork sets Result on every path, and it is read here as a Boolean.
        Progress.Close()


        ' The success message appears only in interactive runs.
        If e.Result And Not automat = True Then
            MessageBox.Show("Faktury odeslány.", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' With ChBNoRefresh checked, the form is re-enabled without reloading, and an automatic
        ' run ends by closing Hlavni. Otherwise this handler does not re-enable Hlavni itself; it
        ' disables BDetailObj and calls NactiObjednavkyFirmy.
        If Hlavni.ChBNoRefresh.Checked Then
            Hlavni.Enabled = True
            Hlavni.Activate()

            If automat = True Then
                Hlavni.Close()
            End If
        Else
            Hlavni.BDetailObj.Enabled = False
            Dim objLoad As New LoadObj
            objLoad.NactiObjednavkyFirmy(automat, True)

        End If

    End Sub

    ''' <summary>
    ''' When Hlavni.PathPohoda is empty, this only writes the start log line (in automatic mode) and
    ''' returns, leaving the form enabled. Don't call it again until RunWorkerCompleted has run,
    ''' because RunWorkerAsync throws while BGW2 is busy.
    ''' </summary>
    Sub ExpFak(listObj As List(Of Hlavni.RowObj), automat As Boolean)

        Me.automat = automat

        If automat Then
            fileWork.WriteToLog(IO.Directory.GetCurrentDirectory & "\" & Application.ProductName & ".log", "Zahájeno odesílání faktur.")
        End If

        With Hlavni
            If Not .PathPohoda = "" Then
                Hlavni.Enabled = False

                Progress.ShowIn(ProgressBarStyle.Marquee, "Odeslání dat", "Odeslání dokladu do sw Pohoda.", "", "")

                ' The grid is copied into a String array indexed (column, row), so the worker
                ' reads this snapshot and never the grid control.
                Dim radkyObj(.GVData.Columns.Count - 1, .GVData.Rows.Count - 1) As String

                For radek As Integer = 0 To .GVData.Rows.Count - 1
                    For pole As Integer = 0 To .GVData.Columns.Count - 1
                        radkyObj(pole, radek) = .GVData.Item(pole, radek).Value
                    Next
                Next

                ' Indices 0 to 22 must stay in step with the e.Argument reads in BGW2_DoWork.
                Dim Par(22) As Object
                Par(0) = radkyObj
                Par(1) = .PathPohoda
                Par(2) = .IcZak
                Par(3) = .Database
                Par(4) = .NameUziv
                Par(5) = .PassUziv
                ' This is the last row index, not the count; the worker's loop runs from 0 to this
                ' value.
                Par(6) = .GVData.Rows.Count - 1
                Par(7) = .Fak
                Par(8) = .Mena
                Par(9) = .Cena
                Par(10) = .IntCObj
                Par(11) = .ChBIntCObjVS.Checked
                Par(12) = .IdObj
                Par(13) = .CisObj

                ' Later checks override earlier ones, and with none checked Par(14) stays Nothing.
                If .RBVydfak.Checked Then
                    Par(14) = "VydFak"
                End If
                If .RBProFak.Checked Then
                    Par(14) = "ProFak"
                End If
                If .RBZalFak.Checked Then
                    Par(14) = "ZalFak"
                End If

                Par(15) = .TBIntNote.Text
                Par(16) = listObj
                Par(17) = .ChBPrint.Checked
                Par(18) = .ChBIntCisObj.Checked
                Par(19) = .TBVPjcrImport.Text
                Par(20) = .MOSS
                Par(21) = .MOSSDukazP
                Par(22) = .TBClenDphOss.Text
                BGW2.RunWorkerAsync(Par)
            End If
        End With
    End Sub


End Class
