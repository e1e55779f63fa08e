' A numeric spinner built as a Panel that hosts a borderless TextBox and two flat buttons. The
' buttons add or subtract 1 through the text. Every text change, whether typed or set in code,
' goes through T_TextChanged, which strips unwanted characters, turns empty text into "0", raises
' values below MinValue up to it, copies the result into _value and raises ValueChanged. On each
' paint of the panel, a shadow is drawn on the parent surface and the buttons are re-laid out at
' the right edge and given the current button colour. Resize lays them out as well.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text.RegularExpressions

Public Class PJNumericUpDown
    Inherits System.Windows.Forms.Panel

#Region "Custom properties and events"

    'Custom ValueChanged event
    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.Category("Action"), _
     System.ComponentModel.Description("Invoked when text changed")> _
    Public Event ValueChanged As EventHandler

    'Fire this event whenever the Text property changes
    Protected Sub Value_Changed(ByVal sender As Object, ByVal e As EventArgs)
        ' Copies the text box text into Value, which writes it back into the text box, before
        ' ValueChanged is raised.
        Me.Value = sender.text
        RaiseEvent ValueChanged(Me, e)
    End Sub
#End Region

    Dim _radius As Integer = 10
    Dim _shadow As Boolean = True
    Dim _startShadow As Integer = 2
    Dim _endShadow As Integer = 0
    Dim _topShadow As Integer = 2
    Dim _bottomShadow As Integer = 0
    Dim _paddingLeft As Integer = 0

    Dim _minValue As Integer = 0
    Dim _value As String = ""
    Dim _buttonColor As Color = Color.CornflowerBlue

    ''' <summary>
    ''' The entry box and the buttons that add (bt) and subtract (bd) one. All three are created
    ''' with the panel and added to its Controls in the constructor.
    ''' </summary>
    Dim t As New TextBox
    Dim bt As New Button
    Dim bd As New Button


    Public Sub New()
        Me.InitializeComponent()

        Me.Size = New Size(100, 38)
        Me.BorderStyle = BorderStyle.Fixed3D
        Me.BackColor = Color.White
        Me.Font = New Font(FontFamily.GenericSansSerif, 10)

        'Hlavni tb
        _paddingLeft = 5
        t.Location = New Point(_paddingLeft, CInt(Me.Height / 2) - CInt(t.Height / 2) + 1)
        ' With the 100-pixel starting width this is 100 - (25 + 5 + 5) = 65, which leaves a
        ' quarter of the panel plus margins for the buttons.
        t.Size = New Size(Me.Width - (CInt(Me.Width / 4) + 5 + _paddingLeft), Me.Height)
        t.BorderStyle = BorderStyle.None
        t.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        ' Set before the handlers are attached below, so this does not run T_TextChanged or raise
        ' ValueChanged, and _value stays empty until the first text change.
        t.Text = _minValue
        t.TabIndex = 1
        Me.Controls.Add(t)
        t.Focus()


        AddHandler t.KeyPress, AddressOf T_KeyPress
        AddHandler t.TextChanged, AddressOf T_TextChanged

        'Tlacitka
        '---'
        bt.FlatStyle = FlatStyle.Flat
        bt.BackColor = Color.CornflowerBlue
        bt.Text = ""
        bt.Image = My.Resources.sort_arrow_min_top
        bt.Anchor = AnchorStyles.Right Or AnchorStyles.Top
        SetSize(bt, 1)

        bt.Name = "bt"
        bt.FlatAppearance.BorderSize = 0
        bt.TabIndex = 2
        Me.Controls.Add(bt)
        AddHandler bt.Click, AddressOf Bt_Click
        AddHandler bt.Paint, AddressOf B_Paint
        '---'
        bd.FlatStyle = FlatStyle.Flat
        bd.BackColor = Color.CornflowerBlue
        bd.Text = ""
        bd.Image = My.Resources.sort_arrow_min_down
        bd.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
        bd.Name = "bd"
        SetSize(bd, 2)

        bd.FlatAppearance.BorderSize = 0
        bd.TabIndex = 3
        Me.Controls.Add(bd)
        AddHandler bd.Click, AddressOf Bd_Click
        AddHandler bd.Paint, AddressOf B_Paint
    End Sub

    ''' <summary>
    ''' Works depth first: it sets the tip on the control, then recurses through each child, so
    ''' nested controls at any depth get the same text.
    ''' </summary>
    Private Sub SetTipRecurse(ByVal toolTip As ToolTip, ByVal control As Control, ByVal tip As String)
        toolTip.SetToolTip(control, tip)
        For Each child As Control In control.Controls
            SetTipRecurse(toolTip, child, tip)
        Next child
    End Sub

    ' Set the ToolTip text for a control and all its children.
    Public Sub SetTooltip(ByVal toolTip As ToolTip, ByVal control As Control, ByVal tip As String)
        SetTipRecurse(toolTip, control, tip)
    End Sub


    Private Sub B_Paint(sender As Object, e As PaintEventArgs)
        NakreslitOkraj(sender, e.Graphics)
    End Sub
    Private Sub Bt_Click(sender As Object, e As EventArgs)
        ' Empty text, a lone "-" or other text that does not convert counts as 0 before the
        ' implicit conversion to Double.
        If Not IsNumeric(t.Text) Then t.Text = "0"
        Dim val As Double = t.Text
        val += 1
        ' Writing t.Text runs T_TextChanged, so the new value is cleaned and clamped there; no
        ' upper limit is applied.
        t.Text = val
    End Sub

    Private Sub Bd_Click(sender As Object, e As EventArgs)
        If Not IsNumeric(t.Text) Then t.Text = "0"
        Dim val As Double = t.Text
        ' With MinValue 0 and text "0", this gives "-1", which T_TextChanged then raises back to
        ' "0".
        val -= 1
        t.Text = val
    End Sub


    Private Sub T_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Lets through digits, the minus sign and control keys such as Backspace or Ctrl+V, so
        ' pasted text passes here and is filtered in T_TextChanged instead.
        If Not Char.IsNumber(e.KeyChar) And (e.KeyChar = "-") = False And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub T_TextChanged(sender As Object, e As EventArgs)
        ' Raises ValueChanged with the raw text before cleanup, and the last line raises it again
        ' with the cleaned text, so each change fires the event at least twice.
        Value_Changed(sender, e) '--

        ' The class keeps digits, '-' and '?' and removes everything else. Writing the cleaned
        ' text back re-enters this handler with it.
        Dim reOK As New Regex("[^-?\d]")
        sender.Text = reOK.Replace(sender.Text, "")

        If t.Text.Equals(String.Empty) Then sender.text = "0"

        ' A lone "-" skips the comparison so the user can go on typing a negative number.
        If sender.text.Equals("-") = False Then
            Try
                ' sender is Object, so the comparison is late-bound and converts the text to a
                ' number. Text the conversion rejects lands in the Catch, which shows an error box
                ' and keeps the text.
                If sender.text < _minValue Then sender.text = _minValue
            Catch ex As Exception
                MessageBox.Show("Převod čísla není platný.", "Chyba", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        _value = sender.text
        Value_Changed(sender, e)
    End Sub


    Public Sub NakreslitOkraj(ByVal sender As Button, ByVal objG As Graphics)
        Dim r = New Rectangle(0, 0, sender.Width - 1, sender.Height - 1)
        objG.DrawRectangle(Pens.Black, r)

    End Sub

    Public Property NewButtonColor As Color
        Get
            Return _buttonColor
        End Get
        Set(value As Color)
            _buttonColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Value As String
        Get
            Return _value
        End Get
        Set(value As String)
            ' Writing t.Text runs T_TextChanged, which cleans the text and overwrites _value, so
            ' the stored value becomes the cleaned text rather than the one assigned.
            _value = value
            t.Text = _value
            Me.Refresh()
        End Set
    End Property

    Public Property MinValue As Integer
        Get
            Return _minValue
        End Get
        Set(value As Integer)
            _minValue = value

            ' Compares the text as a number; text that does not convert, such as a lone "-", is
            ' left as it is. Raising it here also runs T_TextChanged and ValueChanged.
            If IsNumeric(t.Text) AndAlso t.Text < _minValue Then t.Text = _minValue

            Me.Refresh()
        End Set
    End Property

    Public Property PaddingLeft As Integer
        Get
            Return _paddingLeft
        End Get
        Set(value As Integer)
            _paddingLeft = value
            ' Lays the text box out as the constructor does, so its right edge stays put.
            t.Left = _paddingLeft
            ' For example, PaddingLeft 10 on a 100-pixel panel gives a 60-pixel box starting at x
            ' = 10 and ending at x = 70, the same right edge as the default of 5.
            t.Width = Me.Width - (CInt(Me.Width / 4) + 5 + _paddingLeft)
            Me.Refresh()
        End Set
    End Property

    Public Property Radius() As Integer
        Get
            Return _radius
        End Get
        Set(value As Integer)
            _radius = value
            Me.Refresh()
        End Set
    End Property

    Public Property Shadow() As Boolean
        Get
            Return _shadow
        End Get
        Set(value As Boolean)
            _shadow = value
            Me.Refresh()
        End Set
    End Property

    Public Property StartShadow() As Integer
        Get
            Return _startShadow
        End Get
        Set(value As Integer)
            _startShadow = value
            Me.Refresh()
        End Set
    End Property

    Public Property EndShadow() As Integer
        Get
            Return _endShadow
        End Get
        Set(value As Integer)
            _endShadow = value
            Me.Refresh()
        End Set
    End Property
    Public Property TopShadow() As Integer
        Get
            Return _topShadow
        End Get
        Set(value As Integer)
            _topShadow = value
            Me.Refresh()
        End Set
    End Property

    Public Property BottomShadow() As Integer
        Get
            Return _bottomShadow
        End Get
        Set(value As Integer)
            _bottomShadow = value
            Me.Refresh()
        End Set
    End Property

    Private Function GetGradientBrush(ByVal pointStart As Point, ByVal pointEnd As Point) As Drawing2D.LinearGradientBrush
        Return New Drawing2D.LinearGradientBrush(pointStart, pointEnd,
                                             Color.FromArgb(10, Color.Black),
                                             Color.FromArgb(80, Color.Black))
    End Function

    ''' <summary>
    ''' The same geometry as the shadow box: with the defaults, a panel at (10, 10) sized 100 x 38
    ''' gets a shadow box at (8, 8) sized 102 x 40, so it shows only to the left and above.
    ''' </summary>
    Private Function GetWidth(w As Integer) As Integer
        If _shadow Then
            w += _startShadow + _endShadow
        End If
        Return w
    End Function

    Private Function GetHeight(h As Integer) As Integer
        If _shadow Then
            h += _topShadow + _bottomShadow
        End If
        Return h
    End Function

    Private Function GetX(x As Integer) As Integer
        If _shadow Then
            x -= _startShadow
        End If
        Return x
    End Function

    Private Function GetY(y As Integer) As Integer
        If _shadow Then
            y -= _topShadow
        End If
        Return y
    End Function

    Private Function GetGPShadow(sender As Object) As Drawing2D.GraphicsPath
        Dim w As Integer = GetWidth(sender.Width)
        Dim h As Integer = GetHeight(sender.Height)
        Dim loc As Point = sender.Location
        Dim x As Integer = GetX(loc.X)
        Dim y As Integer = GetY(loc.Y)
        Dim s As Integer = _radius
        Dim gp As New Drawing2D.GraphicsPath()
        gp.StartFigure()
        gp.AddArc(x, y, s, s, 180, 90)
        gp.AddArc(x + w - s, y, s, s, 270, 90)
        gp.AddArc(x + w - s, y + h - s, s, s, 0, 90)
        gp.AddArc(x, y + h - s, s, s, 90, 90)
        gp.CloseFigure()
        Return gp
    End Function


    Private Sub PridatStin(sender As Object)

        Dim p As Control = sender.Parent
        ' The brushes, the path and the Graphics hold GDI handles, so each paint frees them.
        Using bgrBrush = New SolidBrush(p.BackColor), g As Graphics = p.CreateGraphics()

            g.FillRectangle(
                                             bgrBrush,
                                             New Rectangle(
                                             GetX(Me.Location.X),
                                             GetY(Me.Location.Y),
                                             GetWidth(sender.Width),
                                             GetHeight(sender.Height)))
            'Barva stinu'
            Dim br1 As New Point(GetX(Me.Location.X), GetY(Me.Location.Y))
            Dim br2 As New Point(GetX(Me.Location.X) + GetWidth(sender.Width), GetY(Me.Location.Y) + GetHeight(sender.Height))
            'Kresleni stinu'
            Using br = GetGradientBrush(br1, br2), gp = GetGPShadow(sender)
                g.FillPath(br, gp)
            End Using
        End Using
    End Sub

    Private Sub PJNUD_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        PridatStin(sender)
        ' The buttons are laid out and recoloured on every paint, so a NewButtonColor change takes
        ' effect once its Invalidate is serviced.
        SetSize(bt, 1)
        SetSize(bd, 2)

        bt.BackColor = _buttonColor
        bd.BackColor = _buttonColor

    End Sub

    Private Sub SetSize(b As Button, typ As Integer)
        ' Raising Height here fires Resize, which calls SetSize again; that second pass finds the
        ' height at least 26 and goes on.
        If Me.Height < 26 Then Me.Height = 26
        Dim w As Integer = 22
        ' Height / 2 is a Double rounded into the Integer. A 38-pixel panel gives h = 19, so both
        ' buttons are 22 x 17 and the lower one starts at y = 17.
        Dim h As Integer = Me.Height / 2
        If h < 12 Then h = 12
        b.Size = New Size(w, h - 2)

        If typ = 1 Then
            ' Both buttons sit 4 pixels in from the right edge, at x = 74 on a 100-pixel panel. A
            ' typ other than 1 or 2 only resizes the button.
            b.Location = New Point(Me.Width - w - 4, 0)
        ElseIf typ = 2 Then
            b.Location = New Point(Me.Width - w - 4, h - 2)
        End If
    End Sub

    Private Sub PJNumericUpDown_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        SetSize(bt, 1)
        SetSize(bd, 2)
    End Sub

End Class
