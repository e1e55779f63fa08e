' Exports the rows of the main form's grid as issued orders. OdesliObj copies the grid into a
' string array, checks that some quantity is positive, and hands the array plus connection and
' form settings to BGW1. BGW1_DoWork writes one XML data pack with one order per supplier, using
' NeniDod, JeChecked and JeMnozstvi to pick the suppliers. It then passes the file to kontrXml for
' import. BGW1_RunWorkerCompleted closes the progress window, reports the returned text as an
' error or a success, and re-enables the main form, which OdesliObj disabled for the whole run.
Imports System.ComponentModel
Imports System.Xml
Imports PJK
Imports PJControls
Public Class ExportObj
    Private WithEvents BGW1 As New BackgroundWorker
    ''' <summary>
    ''' Marquee window opened by OdesliObj. It is closed by OdesliObj itself when there is nothing
    ''' to order, otherwise when BGW1 completes.
    ''' </summary>
    Private ReadOnly progress As New Progress
    Private ReadOnly kontrXml As New KontrolaXml
    Private ReadOnly cis As New Cisla
    Private ReadOnly messPJ As New MessagePJ
    ''' <summary>
    ''' Returns True when txt is not yet in array p; used so each column-6 value gets one order. On
    ''' a match i is set to the last index, so the loop ends after the current pass.
    ''' </summary>
    Private Function NeniDod(p As Object, txt As String) As Boolean
        Dim neni As Boolean = True
        For i = 0 To p.length - 1
            If p(i) = txt Then
                neni = False
                i = p.length - 1
            End If
        Next
        Return neni
    End Function
    ''' <summary>
    ''' Returns True when dod equals any checked item of the CheckedListBox passed as o; all checked
    ''' items are scanned without stopping early.
    ''' </summary>
    Private Function JeChecked(o As Object, dod As String) As Boolean
        Dim b As Boolean = False
        Dim checkbox As CheckedListBox = o
        For j = 0 To checkbox.CheckedItems.Count - 1
            If checkbox.CheckedItems(j) = dod Then
                b = True
            End If
        Next
        Return b
    End Function
    ''' <summary>
    ''' Returns True if any row from 0 through pocrad (an inclusive last index) has column 5 equal
    ''' to dod and column 3 above zero, so a checked supplier with only zero quantities gets no
    ''' order.
    ''' </summary>
    Private Function JeMnozstvi(p2d As Object, pocrad As Integer, dod As String) As Boolean
        Dim b As Boolean = False
        For i = 0 To pocrad
            If p2d(5, i) = dod And p2d(3, i) > 0 Then
                b = True
            End If
        Next
        Return b
    End Function
    ''' <summary>
    ''' Runs on the worker thread. The argument indexes must match the array built in OdesliObj.
    ''' </summary>
    Private Sub BGW1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW1.DoWork
        Dim setts As New XmlWriterSettings
        setts.Indent = True
        ' Indexes follow the array built in OdesliObj: 0 is the grid copy, 6 the last row index, 8
        ' the last column index, 9 the warehouse text and 10 the supplier CheckedListBox.
        Dim pole2d As Object = e.Argument(0)
        Dim pathpoh As String = e.Argument(1)
        Dim icZak As String = e.Argument(2)
        Dim databaze As String = e.Argument(3)
        Dim uziv As String = e.Argument(4)
        Dim pass As String = e.Argument(5)
        Dim pocRad As Integer = e.Argument(6)
        Dim intNote As String = e.Argument(7)
        Dim pocSl As Integer = e.Argument(8)
        Dim sklad As String = e.Argument(9)
        Dim chlbDod As Object = e.Argument(10)
        Dim orderCode As String = "objednavky"
        ' Zero-padded year-month-day text; for example month 3 and day 7 become "03" and "07".
        Dim datum As String = Date.Now.Year & "-" & Date.Now.Month.ToString("D2") & "-" & Date.Now.Day.ToString("D2")
        Try
            ' The target file name is fixed, so each run replaces the previous objednavky.xml in
            ' the xml subfolder of the current directory. If that folder is missing, the exception
            ' lands in the Catch and its message becomes the result.
            Using writer As XmlWriter = XmlWriter.Create(System.IO.Directory.GetCurrentDirectory & "\xml\" & orderCode & ".xml", setts)
                writer.WriteStartDocument()
                writer.WriteStartElement("dat", "dataPack", "http://www.stormware.cz/schema/version_2/data.xsd")
                ' The ord, typ and dat prefixes are declared on the root so that later
                ' WriteStartElement calls passing Nothing as namespace can resolve each prefix;
                ' these declarations must stay before any child element.
                writer.WriteAttributeString("xmlns", "ord", Nothing, "http://www.stormware.cz/schema/version_2/order.xsd")
                writer.WriteAttributeString("xmlns", "typ", Nothing, "http://www.stormware.cz/schema/version_2/type.xsd")
                writer.WriteAttributeString("xmlns", "dat", Nothing, "http://www.stormware.cz/schema/version_2/data.xsd")
                writer.WriteAttributeString("id", "Imp_Obj")
                writer.WriteAttributeString("ico", icZak)
                writer.WriteAttributeString("application", Application.ProductName)
                writer.WriteAttributeString("version", "2.0")
                writer.WriteAttributeString("note", Application.ProductName)
                ' pddod collects the column-6 values that already have an order. It starts with
                ' one empty slot that the first ReDim reuses, and iP is the next free index.
                Dim pddod(0) As String
                Dim iP = 0
                For k = 0 To pocRad
                    ' A row starts a new order only when its column-6 value is unused, its
                    ' column-5 supplier is checked, and that supplier has a positive quantity
                    ' somewhere. Example: rows 0 and 2 share a column-6 value and pass the checks,
                    ' so row 0 emits the order with items from both rows and row 2 is skipped.
                    If NeniDod(pddod, pole2d(6, k)) And JeChecked(chlbDod, pole2d(5, k)) And JeMnozstvi(pole2d, pocRad, pole2d(5, k)) Then
                        ReDim Preserve pddod(iP)
                        pddod(iP) = pole2d(6, k)
                        iP = iP + 1
                        writer.WriteStartElement("dat", "dataPackItem", Nothing)
                        ' k is the first row of the group, so an order started at row 4 gets id
                        ' Imp_Obj4.
                        writer.WriteAttributeString("id", "Imp_Obj" & k.ToString)
                        writer.WriteAttributeString("version", "2.0")
                        writer.WriteStartElement("ord", "order", Nothing)
                        writer.WriteAttributeString("version", "2.0")
                        writer.WriteStartElement("ord", "orderHeader", Nothing)

                        writer.WriteStartElement("ord", "orderType", Nothing)
                        writer.WriteValue("issuedOrder")
                        writer.WriteEndElement() 'orderType

                        writer.WriteStartElement("ord", "date", Nothing)
                        writer.WriteValue(datum)
                        writer.WriteEndElement() 'date

                        writer.WriteStartElement("ord", "partnerIdentity", Nothing)
                        writer.WriteStartElement("typ", "id", Nothing)
                        ' Column 6 is written, trimmed, as the partner id.
                        writer.WriteValue(pole2d(6, k).ToString.Trim)
                        writer.WriteEndElement() 'id
                        writer.WriteEndElement() 'partnerIdentity

                        writer.WriteStartElement("ord", "intNote", Nothing)
                        ' An empty note from the form falls back to the fixed text.
                        If intNote <> "" Then
                            writer.WriteValue(intNote)
                        Else
                            writer.WriteValue("jRC vytvořeno z pohybů.")
                        End If
                        writer.WriteEndElement() 'intNote

                        writer.WriteEndElement() 'orderHeader

                        writer.WriteStartElement("ord", "orderDetail", Nothing)
                        ' Collects every row that shares this order's column-6 value and has
                        ' column 3 above zero; zero-quantity rows of the same group stay out.
                        For i = 0 To pocRad
                            If pole2d(6, k) = pole2d(6, i) And pole2d(3, i) > 0 Then
                                writer.WriteStartElement("ord", "orderItem", Nothing)

                                writer.WriteStartElement("ord", "quantity", Nothing)
                                Dim txtPom As String = pole2d(3, i)
                                If txtPom = "" Then
                                    writer.WriteValue("1")
                                Else
                                    writer.WriteValue(cis.DejCisloPohoda(txtPom))
                                End If
                                writer.WriteEndElement() 'quantity

                                writer.WriteStartElement("ord", "delivered", Nothing)
                                writer.WriteValue("0")
                                writer.WriteEndElement() 'delivered

                                writer.WriteStartElement("ord", "stockItem", Nothing)

                                writer.WriteStartElement("typ", "store", Nothing)
                                writer.WriteStartElement("typ", "ids", Nothing)
                                ' Every item uses the warehouse chosen on the form, and column 0
                                ' supplies the stock item ids.
                                writer.WriteValue(sklad)
                                writer.WriteEndElement() 'ids
                                writer.WriteEndElement() 'store

                                writer.WriteStartElement("typ", "stockItem", Nothing)
                                writer.WriteStartElement("typ", "ids", Nothing)
                                writer.WriteValue(pole2d(0, i))
                                writer.WriteEndElement() 'ids
                                writer.WriteEndElement() 'StockItem

                                writer.WriteEndElement() 'stockItem
                                writer.WriteEndElement() 'orderItem
                            End If
                        Next
                        writer.WriteEndElement() 'orderDetail
                        writer.WriteEndElement() 'order
                        writer.WriteEndElement() 'dataPackItem
                    End If
                Next
                writer.WriteEndElement()
                writer.WriteEndDocument()
                writer.Close()
            End Using
            ' Runs only after the Using block has closed the file, so kontrXml reads a complete
            ' document. An empty result string is treated as success by the completed handler.
            kontrXml.DejIni(orderCode, databaze)
            e.Result = kontrXml.VolejPohodu(orderCode, pathpoh, uziv, pass, False)
        Catch ex As Exception
            ' Failures while writing or importing are reported through the same Result text rather
            ' than the worker's Error property, so the completed handler shows them as errors.
            e.Result = ex.Message
        End Try
    End Sub
    Private Sub BGW1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW1.RunWorkerCompleted
        Dim frm As Hlavni = Hlavni
        progress.Close()
        frm.Activate()
        ' A non-empty Result, whether from kontrXml or from a caught exception, is shown as an
        ' error; anything else counts as success.
        If e.Result <> "" Then
            messPJ.ShowIn("Chyba", "Nahlášena chyba: " & e.Result)
        Else
            messPJ.ShowIn("Info", "Objednávky vytvořeny.")
        End If
        frm.Activate()
        ' Ends the lock that OdesliObj set before starting the worker.
        frm.Enabled = True
    End Sub

    Public Sub OdesliObj()
        Dim frm As Hlavni = Hlavni
        ' The main form stays disabled until BGW1 completes, which also keeps a second run from
        ' starting while the worker is busy.
        frm.Enabled = False
        progress.ShowIn(ProgressBarStyle.Marquee, "Odeslání objednávek", "Odesílám objednávky do SW Pohoda", "", "")
        With frm.GVData
            ' Column-major copy, pole2d(column, row), matching how BGW1_DoWork and its helpers
            ' index it.
            Dim pole2d(.Columns.Count - 1, .Rows.Count - 1) As String
            Dim pocKusu As Double = 0
            For i = 0 To .Rows.Count - 1
                For j = 0 To .Columns.Count - 1
                    pole2d(j, i) = .Rows(i).Cells(j).Value
                Next
                Dim s As Double = 0
                ' Column 3 holds the order quantity. Text that does not parse counts as zero, so
                ' the sum only checks that something is ordered.
                Double.TryParse(cis.DejCisloVypocet(pole2d(3, i)), s)
                pocKusu = pocKusu + s
            Next
            If pocKusu > 0 Then
                ' Index 6 passes the last row index, not the row count, which is why the DoWork
                ' loops run through pocRad inclusive.
                BGW1.RunWorkerAsync(New Object() {pole2d, frm.PathPohoda, frm.IcZak, frm.Database, frm.NameUziv, frm.PassUziv, .Rows.Count - 1, frm.TBIntNote.Text, .Columns.Count - 1, frm.CBSklad.Text, frm.CHLBDod})
            Else
                ' Nothing to order: the worker never starts, so this branch closes the progress
                ' window and unlocks the form itself.
                messPJ.ShowIn("Chyba", "Není zadáno žádné množství pro objednání. Objednávku nelze vytvořit.")
                progress.Close()
                frm.Enabled = True
                frm.Activate()
            End If
        End With
    End Sub
End Class
