' Loads and saves settings for the main form Hlavni, and builds a list of orders from a CSV or XML
' source that marks grid rows for invoicing. NactiNast fills Hlavni fields from nastav.txt and the
' ini data returned by PJK.ZpracNast. LoadNastOstatni and SaveNastOstatni move form control states
' through a single semicolon-separated line in nastav.csv, and both must keep the same field
' order. GetListObjFromFile reads the source named in TBVybSou, downloading it first through
' GetFileFromWeb when it is a web address, then parses it into RowObj entries and hands them to
' SetDatObj to set the date range. SetObjKFak then uses IsObjList to flag matching grid rows, so
' it expects a list produced by the loader.
Imports System.IO
Imports System.Net
Imports System.Xml
Public Class ObsluhaNastaveni
    ''' <summary>
    ''' Helper instances shared by the methods below: zalnoviaFile splits and indexes CSV lines, and
    ''' zalnoviaDate supplies the numeric sort key in SetDatObj.
    ''' </summary>
    Dim zalnoviaFile As New PJK.FileWork
    Dim zalnoviaDate As New PJK.DateWork
    ''' <summary>
    ''' Copies positions 0–6 of the nastav.txt array and positions 0–6 of the ini array into Hlavni
    ''' fields, in that order. Any failure is caught and only a message is shown, such as a short
    ''' array or text that CBool cannot convert. Fields assigned before the failure keep their new
    ''' values.
    ''' </summary>
    Public Sub NactiNast()
        Try
            With Hlavni
                Dim zpracNast = New PJK.ZpracNast
                .PoleNast = zpracNast.LoadNast("nastav.txt")
                .PoleIni = zpracNast.LoadIni(False)
                .PathPohoda = .PoleNast(0)
                .ServerName = .PoleNast(1)
                .Database = .PoleNast(2)
                .NameAdmin = .PoleNast(3)
                .NameUziv = .PoleNast(4)
                .NotMicrosoftPass = CBool(.PoleNast(5))
                .BezZalohy = CBool(.PoleNast(6))
                .IcZak = .PoleIni(0)
                .PassAdmin = .PoleIni(1)
                .PassUziv = .PoleIni(2)
                .EditSabl = CBool(.PoleIni(3))
                .DatPlatnosti = .PoleIni(4)
                .PlatNeomezovat = CBool(.PoleIni(5))
                .SkrytSQL = CBool(.PoleIni(6))
            End With
        Catch ex As Exception
            MessageBox.Show("Nepodařilo se načíst nastavení." + vbCrLf + "Zkuste smazat soubor nastav.txt + nastav.ini a zkuste to znovu.", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reads only the first line of nastav.csv. Each position is applied only if the line has that
    ''' many fields, so a shorter line from an older save still loads. For example, a 13-field line
    ''' sets everything up to TBOddel and leaves later controls unchanged. If the file is missing,
    ''' nothing happens, not even SetTBVybSou.
    ''' </summary>
    Public Sub LoadNastOstatni()
        If File.Exists("nastav.csv") = True Then
            With Hlavni
                Using reader As StreamReader = New StreamReader("nastav.csv")
                    Dim prom As String = reader.ReadLine
                    If prom <> "" Then
                        Dim poleHod As String() = prom.Split(";")
                        Dim count As Integer = poleHod.Length
                        ' A value that IsDate rejects leaves the date picker at its current value.
                        If (count > 0) And IsDate(poleHod(0)) = True Then
                            .DTOd.Value = CDate(poleHod(0))
                        End If
                        If (count > 1) And IsDate(poleHod(1)) = True Then
                            .DTDo.Value = CDate(poleHod(1))
                        End If
                        If (count > 2) Then
                            ' Relies on VB's implicit string-to-Boolean conversion, so these
                            ' fields must hold text such as True or False.
                            .ChBVse.Checked = poleHod(2)
                        End If
                        If (count > 3) Then
                            .ChBVyrizene.Checked = poleHod(3)
                        End If
                        If (count > 4) Then
                            .ChBDnes.Checked = poleHod(4)
                        End If
                        If (count > 5) Then
                            .CHBVyridDo.Checked = poleHod(5)
                        End If
                        If (count > 6) Then
                            .RBVydfak.Checked = poleHod(6)
                        End If
                        If (count > 7) Then
                            .RBProFak.Checked = poleHod(7)
                        End If
                        If (count > 8) Then
                            .RBZalFak.Checked = poleHod(8)
                        End If
                        If (count > 9) Then
                            .ChBIntCObjVS.Checked = poleHod(9)
                        End If
                        If (count > 10) Then
                            .TBVybSou.Text = poleHod(10)
                        End If
                        If (count > 11) Then
                            .RBCsv.Checked = poleHod(11)
                        End If
                        If (count > 12) Then
                            If poleHod(12).Equals("") Then
                                .TBOddel.Text = ""
                            Else
                                ' The separator is stored as its character code and turned back
                                ' into a character here. For example, 59 gives ";" and 9 gives a
                                ' tab.
                                .TBOddel.Text = Chr(CInt(poleHod(12)))
                            End If
                        End If

                        If (count > 13) Then
                            .RBXml.Checked = poleHod(13)
                        End If

                        If (count > 14) Then
                            .TBDatumFormat.Text = poleHod(14)
                        End If
                        If (count > 15) Then
                            .TBItem.Text = poleHod(15)
                        End If
                        If (count > 16) Then
                            .TBCisObj.Text = poleHod(16)
                        End If
                        If (count > 17) Then
                            .TBDatObj.Text = poleHod(17)
                        End If

                        If (count > 18) Then
                            .TBTypObj.Text = poleHod(18)
                        End If
                        If (count > 19) Then
                            ' TryParse writes its result back into the property, so text that does
                            ' not parse unchecks the box, where the direct assignments above would
                            ' throw.
                            Boolean.TryParse(poleHod(19), .ChBPrint.Checked)
                        End If

                        If (count > 20) Then
                            Boolean.TryParse(poleHod(20), .ChBIntCisObj.Checked)
                        End If

                        If (count > 21) Then
                            Boolean.TryParse(poleHod(21), .ChBOnlyFakt.Checked)
                        End If
                        If (count > 22) Then
                            Boolean.TryParse(poleHod(22), .ChBNoRefresh.Checked)
                        End If
                        If (count > 23) Then
                            .TBVPjcrImport.Text = poleHod(23)
                        End If

                        If (count > 24) Then
                            Boolean.TryParse(poleHod(24), .ChBNotStavZas.Checked)
                        End If
                        If (count > 25) Then
                            .TBClenDphOss.Text = poleHod(25)
                        End If
                        If (count > 26) Then
                            Boolean.TryParse(poleHod(26), .ChBPemanentDok.Checked)
                        End If
                    End If

                End Using
                ' Runs once the file has been read and closed, whether or not the line was empty.
                .SetTBVybSou()

            End With

        End If
    End Sub

    ''' <summary>
    ''' Overwrites nastav.csv with one line whose field positions are exactly those LoadNastOstatni
    ''' reads. A new setting must be appended at the end of both methods to keep older files
    ''' loadable. Text fields must not contain ";", because the loader splits on it.
    ''' </summary>
    Public Sub SaveNastOstatni()
        Using writer As StreamWriter = New StreamWriter("nastav.csv")
            Dim prom As String = ""
            With Hlavni
                Dim oddel = ""
                ' Saving the separator as a character code keeps a ";" separator from splitting
                ' the line. Asc(";") is stored as 59, and an empty box is saved as an empty field.
                If Not .TBOddel.Text.Equals(String.Empty) Then oddel = Asc(.TBOddel.Text)
                ' Dates are turned into text by the current culture, and IsDate and CDate read
                ' them back the same way on load.
                prom = .DTOd.Value & ";" & .DTDo.Value & ";" & .ChBVse.Checked & ";" & .ChBVyrizene.Checked & ";" & .ChBDnes.Checked & ";" & .CHBVyridDo.Checked & ";" & .RBVydfak.Checked & ";" & .RBProFak.Checked & ";" & .RBZalFak.Checked & ";" & .ChBIntCObjVS.Checked & ";" & .TBVybSou.Text & ";" & .RBCsv.Checked & ";" & oddel & ";" & .RBXml.Checked & ";" & .TBDatumFormat.Text & ";" & .TBItem.Text & ";" & .TBCisObj.Text & ";" & .TBDatObj.Text & ";" & .TBTypObj.Text & ";" & .ChBPrint.Checked & ";" & .ChBIntCisObj.Checked & ";" & .ChBOnlyFakt.Checked & ";" & .ChBNoRefresh.Checked & ";" & .TBVPjcrImport.Text & ";" & .ChBNotStavZas.Checked & ";" & .TBClenDphOss.Text & ";" & .ChBPemanentDok.Checked

            End With
            writer.WriteLine(prom)
            writer.Flush()
        End Using
    End Sub

    ''' <summary>
    ''' Takes the file name after the last "/", or after the last "\" if there is no "/". It saves
    ''' the download in the xml folder of the current directory and adds ".xml" if the name lacks
    ''' it. For example, a source ending in "/export/obj" is saved as "&lt;current
    ''' directory&gt;\xml\obj.xml". The path is returned even when the download fails, so callers
    ''' must check that the file exists.
    ''' </summary>
    Public Function GetFileFromWeb(ByVal fullPath As String) As String
        Dim returnPath As String = String.Empty
        Try
            Dim fileName As String = String.Empty
            If (fullPath.Contains(Path.AltDirectorySeparatorChar)) Then
                fileName = fullPath.Substring(fullPath.LastIndexOf(Path.AltDirectorySeparatorChar) + 1)
            Else
                fileName = fullPath.Substring(fullPath.LastIndexOf(Path.DirectorySeparatorChar) + 1)
            End If
            returnPath = Directory.GetCurrentDirectory & "\xml\" & fileName
            ' This is a substring test, so a name that contains ".xml" anywhere gets no suffix.
            If Not returnPath.Contains(".xml") Then
                returnPath = returnPath + ".xml"
            End If
            ' Removes a copy left from an earlier run before downloading over it.
            If File.Exists(returnPath) Then File.Delete(returnPath)
            Using wClient As New WebClient
                wClient.DownloadFile(fullPath, returnPath)
            End Using
        Catch ex As System.Net.HttpListenerException
            MessageBox.Show("Nahlášena chyba: " + fullPath + " - " + ex.Message, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As WebException
            ' When the server sent an error response, its body is appended to the message so the
            ' server's own explanation is visible.
            Dim HTMLData As String = ""
            If Not IsNothing(ex.Response) Then
                Using reader As StreamReader = New StreamReader(ex.Response.GetResponseStream)
                    HTMLData = reader.ReadToEnd
                End Using
            End If
            MessageBox.Show("Nahlášena chyba: " + fullPath + " - " + ex.Message + " " + HTMLData, "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return returnPath
    End Function

    ''' <summary>
    ''' Finds "http" anywhere in TBVybSou, ignoring case, and downloads the file first in that case.
    ''' RBCsv selects CSV parsing and any other choice selects XML. The path must contain the
    ''' matching ".csv" or ".xml", or the list stays empty. The count label and SetDatObj are
    ''' updated in every case, and the returned list is already sorted by SetDatObj.
    ''' </summary>
    Public Function GetListObjFromFile() As List(Of Hlavni.RowObj)
        Dim list As New List(Of Hlavni.RowObj)
        Dim dtW As New PJK.DateWork
        With Hlavni
            Dim pathFile As String = .TBVybSou.Text
            If .TBVybSou.Text.ToLower.Contains("http") Then
                pathFile = GetFileFromWeb(.TBVybSou.Text)
            End If
            If Not pathFile.Equals(String.Empty) Then
                If File.Exists(pathFile) Then
                    If .RBCsv.Checked Then
                        If pathFile.ToLower.Contains(".csv") Then
                            Dim delim As String = .TBOddel.Text
                            ' The default delimiter is ";" when TBOddel is empty.
                            If delim.Equals(String.Empty) Then delim = ";"
                            Using reader As StreamReader = New StreamReader(pathFile)
                                While reader.EndOfStream = False
                                    Dim poleString() As String = zalnoviaFile.Get_pole(reader.ReadLine, delim)
                                    ' Only lines with exactly three fields, in the order number,
                                    ' date and state, are used. Other lines are skipped, and so
                                    ' are rows whose number is empty.
                                    If poleString.Length = 3 Then
                                        Dim cis As String = zalnoviaFile.Dej_pole(poleString, 0)
                                        Dim dat As String = zalnoviaFile.Dej_pole(poleString, 1)
                                        Dim format = .TBDatumFormat.Text
                                        ' DejDatum converts the date text using the pattern from
                                        ' TBDatumFormat, with "DD.MM.RRRR" as the default.
                                        If format.Equals(String.Empty) Then format = "DD.MM.RRRR"
                                        dat = dtW.DejDatum(dat, format)
                                        Dim vyrizene As String = zalnoviaFile.Dej_pole(poleString, 2)
                                        If Not cis.Equals(String.Empty) Then
                                            list.Add(New Hlavni.RowObj(cis, dat, vyrizene))
                                        End If
                                    End If
                                End While
                            End Using
                        End If
                    Else
                        If pathFile.ToLower.Contains(".xml") Then
                            ' Element names are compared in lower case against the configured
                            ' names, which default to itemobj, cislo, datumobj and typobj, so
                            ' matching ignores case. A flag marks which field is open, and text
                            ' nodes fill it. Closing the item element adds a row and clears the
                            ' values. For example,
                            ' <itemobj><cislo>12</cislo><typobj>A</typobj></itemobj> adds ("12",
                            ' the converted empty date, "A").
                            Using reader As XmlReader = XmlReader.Create(pathFile)
                                Dim readCis As Boolean = False
                                Dim readDat As Boolean = False
                                Dim readTyp As Boolean = False
                                Dim cDat As String = ""
                                Dim dDat As String = ""
                                Dim tDat As String = ""
                                Dim itemobj = "itemobj"
                                If Not .TBItem.Text.Equals(String.Empty) Then itemobj = .TBItem.Text.ToLower
                                Dim cisloobj = "cislo"
                                If Not .TBCisObj.Text.Equals(String.Empty) Then cisloobj = .TBCisObj.Text.ToLower
                                Dim datumobj = "datumobj"
                                If Not .TBDatObj.Text.Equals(String.Empty) Then datumobj = .TBDatObj.Text.ToLower
                                Dim typobj = "typobj"
                                If Not .TBTypObj.Text.Equals(String.Empty) Then typobj = .TBTypObj.Text.ToLower
                                Do While reader.Read
                                    If reader.NodeType = XmlNodeType.Element Then
                                        ' An empty element such as <cislo/> has no end tag, so
                                        ' its flag stays off.
                                        If reader.Name.ToLower = cisloobj Then
                                            readCis = Not reader.IsEmptyElement
                                        End If
                                        If reader.Name.ToLower = datumobj Then
                                            readDat = Not reader.IsEmptyElement
                                        End If
                                        If reader.Name.ToLower = typobj Then
                                            readTyp = Not reader.IsEmptyElement
                                        End If
                                    End If
                                    ' If a field's text arrives as several text or CDATA nodes,
                                    ' only the last one is kept.
                                    If reader.NodeType = XmlNodeType.Text Or reader.NodeType = XmlNodeType.CDATA Then
                                        If readCis Then cDat = reader.Value
                                        If readDat Then dDat = reader.Value
                                        If readTyp Then tDat = reader.Value
                                    End If
                                    If reader.NodeType = XmlNodeType.EndElement Then
                                        If reader.Name.ToLower = cisloobj Then readCis = False
                                        If reader.Name.ToLower = datumobj Then readDat = False
                                        If reader.Name.ToLower = typobj Then readTyp = False
                                        ' Unlike the CSV branch, an item is added even when its
                                        ' number is empty.
                                        If reader.Name.ToLower = itemobj Then
                                            Dim format = .TBDatumFormat.Text
                                            If format.Equals(String.Empty) Then format = "DD.MM.RRRR"
                                            dDat = dtW.DejDatum(dDat, format)
                                            list.Add(New Hlavni.RowObj(cDat, dDat, tDat))
                                            cDat = ""
                                            dDat = ""
                                            tDat = ""
                                        End If
                                    End If
                                Loop
                            End Using
                        End If
                    End If
                End If
            End If
            .LLoadPoc.Text = "Načteno obj. k fakt.: " & list.Count
            SetDatObj(list)

        End With
        Return list
    End Function

    ''' <summary>
    ''' Sorts the list in place, earliest first, by the numeric key from Dej_dat_cis. It then takes
    ''' the first entry's date for DTOd and the last entry's date for DTDo. It clears ChBVse and
    ''' calls SetVse. When ChBDnes is checked, the end date is replaced by the current time. An
    ''' empty list changes nothing.
    ''' </summary>
    Public Sub SetDatObj(ByVal listObj As List(Of Hlavni.RowObj))
        With Hlavni
            If listObj.Count > 0 Then
                listObj.Sort(Function(x, y) zalnoviaDate.Dej_dat_cis(x.datObj).CompareTo(zalnoviaDate.Dej_dat_cis(y.datObj)))
                Dim d As Date
                If Not listObj.Item(0).datObj.Equals(String.Empty) Then
                    ' Only 10-character dates, such as dd.mm.yyyy, that parse in the current
                    ' culture are applied. Other dates leave the range unchanged.
                    If listObj.Item(0).datObj.Length = 10 AndAlso Date.TryParse(listObj.Item(0).datObj, d) Then .DTOd.Value = d
                End If
                If Not listObj.Item(listObj.Count - 1).datObj.Equals(String.Empty) Then
                    If listObj.Item(listObj.Count - 1).datObj.Length = 10 AndAlso Date.TryParse(listObj.Item(listObj.Count - 1).datObj, d) Then .DTDo.Value = d
                End If
                .ChBVse.Checked = False
                .SetVse()
                If .ChBDnes.Checked Then .DTDo.Value = Date.Now
            End If
        End With
    End Sub

    ''' <summary>
    ''' An empty list counts as matching every order, so with no source file every row stays
    ''' eligible. Otherwise the order number must equal an entry's cisObj exactly, including case,
    ''' and the search is linear.
    ''' </summary>
    Public Function IsObjList(ByVal listObj As List(Of Hlavni.RowObj), ByVal cisObj As String) As Boolean
        If listObj.Count > 0 Then
            For Each radekObj In listObj
                If cisObj.Equals(radekObj.cisObj) Then Return True
            Next
        Else
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' For each grid row, the order number comes from the IntCObj column when ChBIntCisObj is
    ''' checked and from CisObj otherwise. A matching row is set to "Ano" in Fak only if Vyr is
    ''' "Ne". Rows that do not match keep their current Fak value, because nothing is reset here.
    ''' </summary>
    Public Sub SetObjKFak(ByVal listObj As List(Of Hlavni.RowObj))
        With Hlavni
            For i = 0 To .GVData.Rows.Count - 1
                If .ChBIntCisObj.Checked Then
                    If (IsObjList(listObj, .GVData.Rows(i).Cells(.IntCObj).Value.ToString)) Then
                        If .GVData.Item(.Vyr, i).Value = "Ne" Then .GVData.Item(.Fak, i).Value = "Ano"
                    End If
                Else
                    If IsObjList(listObj, .GVData.Rows(i).Cells(.CisObj).Value.ToString) Then
                        If .GVData.Item(.Vyr, i).Value = "Ne" Then .GVData.Item(.Fak, i).Value = "Ano"
                    End If
                End If
            Next
        End With
    End Sub

End Class
