''' <summary>
''' Modální zpráva ve vzhledu sady. Titulek "Chyba" ukáže zprávu jako chybu, "Info" jako informaci.
''' </summary>
Public Class MessagePJ
    Public Sub ShowIn(titulek As String, text As String)
        ' ShowDialog does not dispose the form, so Using does. TopMost keeps the message above
        ' other windows.
        Using frm As New Form With {.Text = titulek, .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False, .MinimizeBox = False,
                                    .StartPosition = FormStartPosition.CenterScreen, .BackColor = SystemColors.ActiveCaption, .ClientSize = New Size(420, 150), .TopMost = True}
            ' Only the exact title "Chyba" gets the error icon; any other title gets the
            ' information icon.
            Dim ikona = If(titulek = "Chyba", SystemIcons.Error, SystemIcons.Information)
            Dim obr As New PictureBox With {.Image = ikona.ToBitmap, .Location = New Point(15, 20), .Size = New Size(32, 32)}
            Dim lbl As New Label With {.Text = text, .Location = New Point(60, 20), .Size = New Size(345, 75), .Font = New Font(FontFamily.GenericSansSerif, 10)}
            ' The button's DialogResult closes the dialog without a click handler, and
            ' AcceptButton lets Enter do the same.
            Dim ok As New PJControls.PJButton With {.Text = "OK", .Location = New Point(290, 102), .Size = New Size(116, 36), .BackColor = Color.CornflowerBlue, .DialogResult = DialogResult.OK}
            frm.Controls.AddRange(New Control() {obr, lbl, ok})
            frm.AcceptButton = ok
            frm.ShowDialog()
        End Using
    End Sub
End Class
