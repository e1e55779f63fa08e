''' <summary>
''' Malé nemodální okno průběhu, které zůstává nad oknem programu, dokud běží načítání na pozadí.
''' </summary>
Public Class Progress
    Private frm As Form
    Private lbl As Label

    ''' <summary>Ukáže okno s pruhem daného stylu, titulkem a textem; další dva texty přibudou pod něj, nejsou-li prázdné.</summary>
    Public Sub ShowIn(styl As ProgressBarStyle, titulek As String, text As String, text2 As String, text3 As String)
        If frm Is Nothing OrElse frm.IsDisposed Then
            frm = New Form With {.FormBorderStyle = FormBorderStyle.FixedToolWindow, .ControlBox = False, .ShowInTaskbar = False, .TopMost = True,
                                 .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(360, 90), .BackColor = SystemColors.ActiveCaption}
            lbl = New Label With {.Location = New Point(10, 8), .Size = New Size(340, 44)}
            frm.Controls.AddRange(New Control() {lbl, New ProgressBar With {.Name = "PB", .Location = New Point(10, 56), .Size = New Size(340, 22), .MarqueeAnimationSpeed = 30}})
        End If
        CType(frm.Controls("PB"), ProgressBar).Style = styl
        frm.Text = titulek
        lbl.Text = String.Join(vbNewLine, {text, text2, text3}.Where(Function(t) t <> ""))
        frm.Show()
        frm.Refresh()
    End Sub

    Public Sub Hide()
        If frm IsNot Nothing AndAlso Not frm.IsDisposed Then frm.Hide()
    End Sub

    Public Sub Close()
        If frm IsNot Nothing AndAlso Not frm.IsDisposed Then frm.Close()
        frm = Nothing
    End Sub
End Class
