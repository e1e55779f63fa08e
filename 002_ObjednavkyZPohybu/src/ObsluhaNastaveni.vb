''' <summary>
''' Loads and saves program settings into the shared Hlavni object. NactiNast maps positional values
''' from PJK.ZpracNast onto Hlavni's connection fields. LoadNastOstatni and SaveNastOstatni
''' round-trip the filter controls through one semicolon-separated line in nastav.csv, and both use
''' the same ten-field order.
''' </summary>
Public Class ObsluhaNastaveni
    Private ReadOnly messPj As New PJK.MessagePJ

    Public Sub NactiNast()
        Try
            With Hlavni
                Dim zn As New PJK.ZpracNast
                ' Values are taken by position: LoadNast entries 0 to 6 feed the path, server,
                ' database, names and two flags, and LoadIni entries 0 to 6 feed the rest.
                .PoleNast = zn.LoadNast("nastav.txt")
                .PoleIni = zn.LoadIni(False, True)
                .PathPohoda = .PoleNast(0)
                .ServerName = .PoleNast(1)
                .Database = .PoleNast(2)
                .NameAdmin = .PoleNast(3)
                .NameUziv = .PoleNast(4)
                .NotMicrosoftPass = .PoleNast(5)
                .BezZalohy = .PoleNast(6)
                .IcZak = .PoleIni(0)
                .PassAdmin = .PoleIni(1)
                .PassUziv = .PoleIni(2)
                .EditSabl = .PoleIni(3)
                .DatPlatnosti = .PoleIni(4)
                .PlatNeomezovat = .PoleIni(5)
                .SkrytSQL = .PoleIni(6)
            End With
        Catch ex As Exception
            ' Any failure lands here, including a missing index or a value that will not convert,
            ' and fields assigned before the failure keep their new values.
            messPj.ShowIn("Chyba", "Nepodařilo se načíst nastavení." & vbNewLine & "Zkuste smazat soubor nastav.txt + nastav.ini a zkuste to znovu.")
        End Try

    End Sub

   
    Public Sub LoadNastOstatni() 'načtení nastavení editační plochy
        If IO.File.Exists("nastav.csv") Then 'kontrola na přítomnost soboru
            Using sram As New IO.StreamReader("nastav.csv")
                Dim dataO = sram.ReadLine
                If dataO <> "" Then
                    Dim pole As String() = dataO.Split(";") 'načtení dat ze souboru
                    Dim cnt As Integer = pole.Length
                    ' Each cnt guard lets a shorter line load only its leading fields. Text
                    ' converts implicitly to Boolean and Date, and a failed conversion is not
                    ' caught here.
                    If cnt > 0 Then Hlavni.ChLBDokl.SetItemChecked(0, pole(0))
                    If cnt > 1 Then Hlavni.ChLBDokl.SetItemChecked(1, pole(1))
                    If cnt > 2 Then Hlavni.ChLBDokl.SetItemChecked(2, pole(2))
                    If cnt > 3 Then Hlavni.ChLBDokl.SetItemChecked(3, pole(3))
                    If cnt > 4 Then Hlavni.CBSklad.Text = pole(4)
                    If cnt > 5 Then Hlavni.DTOd.Value = pole(5)
                    If cnt > 6 Then Hlavni.DTDo.Value = pole(6)
                    If cnt > 7 Then Hlavni.ChBVse.Checked = pole(7)
                    If cnt > 8 Then Hlavni.ChbOnly.Checked = pole(8)
                    If cnt > 9 Then Hlavni.ChBObjMn.Checked = pole(9)
                End If
            End Using
        End If
    End Sub

    Public Sub SaveNastOstatni()

        Using sram As New IO.StreamWriter("nastav.csv")
            Dim radek As String = ""
            With Hlavni
                ' The order must match LoadNastOstatni: four ChLBDokl flags, CBSklad, the two
                ' dates, then ChBVse, ChbOnly and ChBObjMn. ChLBDokl needs at least four items.
                radek = .ChLBDokl.GetItemChecked(0) & ";" & .ChLBDokl.GetItemChecked(1) & ";" & .ChLBDokl.GetItemChecked(2) & ";" & .ChLBDokl.GetItemChecked(3) & ";" & .CBSklad.Text & ";" & .DTOd.Value & ";" & .DTDo.Value & ";" & .ChBVse.Checked & ";" & .ChbOnly.Checked & ";" & .ChBObjMn.Checked
            End With
            sram.WriteLine(radek)
            sram.Flush()
        End Using
    End Sub

End Class
