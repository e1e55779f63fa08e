Imports PJControls

Public Class PJControlsTests

    ''' <summary>
    ''' Takes the first child of the up-down that has type T and, when a name is given, that Name;
    ''' First throws if nothing matches, which fails the test.
    ''' </summary>
    Private Function Vnitrni(Of T As Control)(nud As PJNumericUpDown, Optional jmeno As String = Nothing) As T
        Return nud.Controls.OfType(Of T).First(Function(c) jmeno Is Nothing OrElse c.Name = jmeno)
    End Function

    <Fact>
    Public Sub NumericUpDown_TlacitkaFiltrMinimumAZmena()
        Dim nud As New PJNumericUpDown
        Dim zmeny As New List(Of String)
        ' Records every value reported through ValueChanged, so the test can later check that a
        ' button step raised the event.
        AddHandler nud.ValueChanged, Sub(s, e) zmeny.Add(nud.Value)

        ' A new control steps from 0: two clicks on "bt" give "2", then one click on "bd" gives
        ' "1".
        Vnitrni(Of Button)(nud, "bt").PerformClick()
        Vnitrni(Of Button)(nud, "bt").PerformClick()
        Assert.Equal("2", nud.Value)
        Vnitrni(Of Button)(nud, "bd").PerformClick()
        Assert.Equal("1", nud.Value)
        Assert.Contains("1", zmeny)

        ' Filtr textu: vložené "1a2" zůstane jako 12.
        Vnitrni(Of TextBox)(nud).Text = "1a2"
        Assert.Equal("12", nud.Value)

        ' Spodní mez: hodnota pod MinValue se zvedne na ni, tlačítko dolů pod ni nejde.
        nud.MinValue = 20
        Assert.Equal("20", nud.Value)
        ' The down button also stops at the minimum, and a Value of "5" assigned directly is
        ' raised to 20 as well.
        Vnitrni(Of Button)(nud, "bd").PerformClick()
        Assert.Equal("20", nud.Value)
        nud.Value = "5"
        Assert.Equal("20", nud.Value)

        ' Samotné "-" se nepřevede: MinValue ho nechá být a tlačítka ho berou jako 0.
        nud.Value = "-"
        nud.MinValue = 0
        Assert.Equal("-", nud.Value)
        ' "-" counts as 0, so up gives 1, and down from 0 would give -1 but MinValue 0 holds it at
        ' "0".
        Vnitrni(Of Button)(nud, "bt").PerformClick()
        Assert.Equal("1", nud.Value)
        nud.Value = "-"
        Vnitrni(Of Button)(nud, "bd").PerformClick()
        Assert.Equal("0", nud.Value)
    End Sub

    <Fact>
    Public Sub NumericUpDown_PropustiJenCislaMinusAOvladaciKlavesy()
        Dim tb = Vnitrni(Of TextBox)(New PJNumericUpDown)
        ' OnKeyPress is protected on Control, so it is found by reflection and invoked on the
        ' inner TextBox, which runs the box's key filtering as a real keystroke would.
        Dim stisk = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each znak In {"5"c, "-"c, ChrW(8), "a"c, ","c}
            Dim e As New KeyPressEventArgs(znak)
            stisk.Invoke(tb, {e})
            ' Handled must be True only for the rejected "a" and ","; digit, minus and backspace
            ' (ChrW(8)) pass through.
            Assert.Equal("a,".Contains(znak), e.Handled)
        Next
    End Sub

    <Fact>
    Public Sub OstatniPrvky_KresliOkrajAStin()
        Dim pozadi = Color.FromArgb(255, 200, 200, 200)
        ' A borderless form at the screen origin with a flat grey background of 200 gives fixed
        ' screen positions for sampling, and a shadow shows up as a darker pixel.
        Dim frm As New Form With {.BackColor = pozadi, .StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0), .ClientSize = New Size(400, 300), .FormBorderStyle = FormBorderStyle.None}
        Dim tb As New PJTextBox With {.Location = New Point(40, 20), .Width = 150, .NewBorderColor = Color.Red}
        Dim cb As New PJComboBox With {.Location = New Point(40, 90), .Width = 150, .NewBorderColor = Color.Red}
        Dim bt As New PJButton With {.Location = New Point(40, 170), .Size = New Size(116, 38), .NewBorderColor = Color.Red, .NewBorderSize = 2, .BackColor = Color.White}
        frm.Controls.AddRange(New Control() {tb, cb, bt})
        frm.Show()
        Try
            Okna.Cekej(Function() False, 2)
            For Each c As Control In {tb, cb, bt}
                ' Refresh followed by DoEvents repaints the control now, so the sampled screen
                ' pixels show its current drawing.
                c.Refresh()
                Application.DoEvents()
                ' Location is relative to the form's client area, so PointToScreen turns it into
                ' screen coordinates; the border is read on the top row 20 px in from the left.
                Dim roh = frm.PointToScreen(c.Location)
                ' Horní okraj v barvě NewBorderColor.
                Assert.Equal(Color.Red.ToArgb, Okna.BodObrazovky(New Point(roh.X + 20, roh.Y)).ToArgb)
                ' Stín na rodiči: tmavší než pozadí vpravo dole vedle prvku.
                Dim stin = Okna.BodObrazovky(New Point(roh.X + c.Width + 1, roh.Y + c.Height - 3))
                ' The shadow is read one pixel past the right edge and 3 above the bottom, on the
                ' form itself; its red channel must be below 200.
                Assert.True(stin.R < pozadi.R, c.GetType.Name & " bez stínu: " & stin.ToString)
            Next
        Finally
            ' Closing in Finally removes the form even when an assertion fails.
            frm.Close()
        End Try
    End Sub
End Class
