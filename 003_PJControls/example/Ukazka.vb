''' <summary>
''' Ukázka knihovny PJControls: formulář s jedním prvkem od každého druhu.
''' </summary>
Public Class Ukazka
    Inherits Form

    Public Sub New()
        Text = "PJControls"
        ClientSize = New Size(300, 240)
        BackColor = SystemColors.ActiveCaption
        ' The controls are placed by hand with fixed coordinates, one of each PJControls kind.
        Dim tb As New PJControls.PJTextBox With {.Location = New Point(20, 20), .Width = 200, .Text = "PJTextBox"}
        Dim cb As New PJControls.PJComboBox With {.Location = New Point(20, 65), .Width = 200}
        cb.Items.AddRange(New Object() {"PJComboBox", "Položka 2"})
        cb.SelectedIndex = 0
        Dim nud As New PJControls.PJNumericUpDown With {.Location = New Point(20, 110), .MinValue = 1}
        Dim bt As New PJControls.PJButton With {.Location = New Point(20, 170), .Size = New Size(116, 38), .Text = "PJButton", .BackColor = Color.CornflowerBlue}
        Controls.AddRange(New Control() {tb, cb, nud, bt})
    End Sub

    ''' <summary>
    ''' WinForms needs a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread>
    Public Shared Sub Main()
        ' Runs the message loop until this form is closed.
        Application.Run(New Ukazka)
    End Sub
End Class
