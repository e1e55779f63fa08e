' Saves DataGridView contents to semicolon-separated text files named after each grid (the grid
' name plus .txt, in the working directory) and reloads or filters them back. LVSave writes the
' file that LVLoad, both LVVyber overloads and LVSaveChange later read, and those readers expect
' at least seven fields per line. NaplnGVData instead fills Hlavni.GVData and the supplier list
' CHLBDod from PJK.DataPohybu records, merging records that share an Id.
Imports System.IO
Public Class LVWork

    Private cisla As New PJK.Cisla

    Public Sub LVSave(lv As DataGridView)
        'uložení listView
        Using sram = New StreamWriter(lv.Name & ".txt")
            Dim rad As String
            ' Each grid row becomes one line with its cells joined by semicolons in column order;
            ' for example, cells A, 5 and x give A;5;x.
            For index As Integer = 0 To lv.Rows.Count - 1
                rad = ""
                For i As Integer = 0 To lv.Columns.Count - 1
                    If i = 0 Then
                        rad = lv.Rows.Item(index).Cells(i).Value
                    Else
                        rad = rad & ";" & lv.Rows.Item(index).Cells(i).Value
                    End If

                Next
                sram.WriteLine(rad)
            Next
        End Using
    End Sub

    Public Function LVLoad(lv As DataGridView) As DataGridView
        If IO.File.Exists(lv.Name & ".txt") = True Then
            Using sram = New StreamReader(lv.Name & ".txt")
                lv.Rows.Clear()
                Dim line As String()
                With Hlavni
                    Do Until sram.EndOfStream
                        line = sram.ReadLine.Split(";")
                        ' Only the first seven fields are used, and extra fields are ignored. A
                        ' line with fewer fields throws IndexOutOfRangeException.
                        lv.Rows.Add(line(0), line(1), line(2), line(3), line(4), line(5), line(6))
                    Loop

                End With
            End Using
        End If

        Return lv
    End Function

    Public Function LVVyber(lv As DataGridView, col As Integer, ChLB As CheckedListBox) As DataGridView 'načtení položek na základě typu v checklistboxu
        ' Filtering happens only when the file exists and ChbOnly is checked; otherwise the grid
        ' keeps its current rows.
        If IO.File.Exists(lv.Name & ".txt") = True And Hlavni.ChbOnly.Checked = True Then
            Using sram = New StreamReader(lv.Name & ".txt")
                lv.Rows.Clear()
                Dim line As String()
                With Hlavni

                    Do Until sram.EndOfStream
                        line = sram.ReadLine.Split(";")
                        ' With no items checked, chk has zero length, so no line matches and the
                        ' grid ends up empty.
                        Dim chk(ChLB.CheckedItems.Count - 1) As String
                        For i = 0 To ChLB.CheckedItems.Count - 1
                            chk(i) = ChLB.CheckedItems(i)
                        Next i
                        ' A line is kept when its zero-based column col exactly equals a checked
                        ' item's text; for example, col 1 with Y checked keeps a;Y;...
                        If Array.IndexOf(chk, line(col)) >= 0 Then
                            lv.Rows.Add(line(0), line(1), line(2), line(3), line(4), line(5), line(6))
                        End If


                    Loop
                End With
            End Using
        End If

        Return lv
    End Function

    Public Sub LVVyber(ByRef lv As DataGridView, col As Integer, txt As String)
        Using sram = New StreamReader(lv.Name & ".txt")
            lv.Rows.Clear()
            Dim line As String()
            With Hlavni

                Do Until sram.EndOfStream
                    line = sram.ReadLine.Split(";")
                    ' Here col is one-based and lines whose value equals txt are dropped, so col 2
                    ' with txt X removes every line that has X in its second field.
                    If line(col - 1) <> txt Then
                        lv.Rows.Add(line(0), line(1), line(2), line(3), line(4), line(5), line(6))
                    End If
                Loop
            End With
        End Using
    End Sub

    Public Sub LVDelete(lv As DataGridView)
        'mazání souboru .txt listView
        Dim jm As String = lv.Name & ".txt"

        If IO.File.Exists(jm) = True Then File.Delete(jm)

    End Sub

    Public Sub LVSaveChange(ByRef lv As DataGridView, col As Integer)
        'uložení listView do .txt po pozměnění
        Dim maxco As Integer = lv.Columns.Count - 1
        Dim pole(maxco, 0) As String
        Dim rad As Integer = 0
        Dim ok As Boolean
        Using sram = New StreamReader(lv.Name & ".txt")
            Dim line As String()

            Do Until sram.EndOfStream
                line = sram.ReadLine.Split(";")
                ' ReDim Preserve can only grow the last dimension, so rows are the second index.
                ' After the loop, rad is one past the last row.
                ReDim Preserve pole(maxco, rad)
                For col2 As Integer = 0 To maxco
                    pole(col2, rad) = line(col2)
                Next
                rad += 1

            Loop
        End Using
        ' rad now holds the last row index. An empty file gives -1, so no row is compared and the
        ' file is rewritten empty.
        rad = rad - 1

        ok = True
        For rad2 As Integer = 0 To rad

            For col2 As Integer = 0 To maxco
                ' A file row matches when every column except col equals the current grid row.
                ' Every matching row, duplicates included, gets column col from the current row.
                If pole(col2, rad2) <> lv.Rows.Item(lv.CurrentRow.Index).Cells(col2).Value And col2 <> col Then
                    ok = False
                    ' Setting the loop variable to maxco ends the column loop after this pass.
                    col2 = maxco
                End If
            Next
            If ok = True Then
                ' This needs a current grid row. For example, with col 2 and current row a;b;X,
                ' the file row a;b;c becomes a;b;X.
                pole(col, rad2) = lv.Rows.Item(lv.CurrentRow.Index).Cells(col).Value
            End If
            ok = True
        Next

        Using sram = New StreamWriter(lv.Name & ".txt")
            Dim rad2 As String
            For index As Integer = 0 To rad
                rad2 = ""
                For i As Integer = 0 To lv.Columns.Count - 1
                    If i = 0 Then
                        rad2 = pole(i, index)
                    Else
                        rad2 = rad2 & ";" & pole(i, index)
                    End If

                Next
                sram.WriteLine(rad2)
            Next
        End Using
    End Sub

    Public Sub NaplnGVData(pohyby As List(Of PJK.DataPohybu))
        With Hlavni
            Dim lisPom As New List(Of PJK.DataPohybu)
            Dim mnoz As String
            For i = 0 To pohyby.Count - 1
                Dim ok As Boolean = False
                ' Records are merged by Id. Two records with Id 5 and amounts 2 and 3 leave one
                ' record with amount 5, and the first one is kept.
                For k = 0 To lisPom.Count - 1 'spojení pozic se stejným OBJ dokladem
                    If pohyby.Item(i).Id = lisPom.Item(k).Id Then
                        Dim mn As Double = cisla.DejCisloVypocet(pohyby.Item(i).Mnozstvi)
                        Dim pr As Double = cisla.DejCisloVypocet(lisPom.Item(k).Mnozstvi)
                        Dim cm As Double = mn + pr
                        lisPom.Item(k).Mnozstvi = cm
                        ok = True
                    End If
                Next
                If ok = False Then
                    lisPom.Add(pohyby.Item(i))
                End If
            Next

            'naplnění podle nalezených položek
            mnoz = "0"
            For i = 0 To lisPom.Count - 1
                ' The fourth grid column shows 0 unless ChBObjMn is checked, in which case it
                ' repeats the merged amount.
                If .ChBObjMn.Checked = True Then
                    mnoz = lisPom.Item(i).Mnozstvi
                End If
                .GVData.Rows.Add(lisPom.Item(i).Ids, cisla.DejCisloVypocet(lisPom.Item(i).StavZas), cisla.DejCisloVypocet(lisPom.Item(i).Mnozstvi), cisla.DejCisloVypocet(mnoz), lisPom.Item(i).Nazev, lisPom.Item(i).NazDod, lisPom.Item(i).IdDod)
            Next
            'naplnění combo
            For i = 0 To lisPom.Count - 1
                ' Records with an empty IdDod add no supplier, and a name already in CHLBDod is
                ' not added again.
                If lisPom.Item(i).IdDod <> "" Then
                    Dim ok As Boolean = True
                    For ii = 0 To .CHLBDod.Items.Count - 1
                        If .CHLBDod.Items.Item(ii) = lisPom.Item(i).NazDod Then ok = False
                    Next
                    If ok = True Then .CHLBDod.Items.Add(lisPom.Item(i).NazDod)
                    ' The ChBVse state is applied to whichever item is last in CHLBDod at this
                    ' point.
                    If .ChBVse.Checked = True Then
                        .CHLBDod.SetItemChecked(.CHLBDod.Items.Count - 1, True)
                    Else
                        .CHLBDod.SetItemChecked(.CHLBDod.Items.Count - 1, False)
                    End If

                End If
            Next
        End With
    End Sub
End Class
