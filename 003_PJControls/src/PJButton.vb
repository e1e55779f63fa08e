' Draws a Windows Forms button with its own rectangular border and a soft rounded shadow painted
' onto its parent. OnPaint lets the base button paint first, then strokes the border from
' NewBorderColor and NewBorderSize, then calls PridatStin. The shadow rectangle starts from the
' button's Location and size and is widened by the four shadow offsets through GetX, GetY,
' GetWidth and GetHeight. Those helpers change nothing while Shadow is False. Every property
' setter invalidates or refreshes the button, so each change is repainted and the shadow is drawn
' again with it.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing
Imports System


''' <summary>
''' Button that draws its border in NewBorderColor and NewBorderSize over the native paint and a
''' rounded gradient shadow around itself on the parent.
''' </summary>
Public Class PJButton
    Inherits System.Windows.Forms.Button

#Region "Okraj a stin"

    'Vykresleni okraje
    Dim _borderColor As Color = Color.Black
    ''' <summary>
    ''' Pen width of the border; a value of 0 or less makes OnPaint skip the border entirely.
    ''' </summary>
    Dim _borderSize As Integer = 1

    Public Property NewBorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(value As Color)
            _borderColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Property NewBorderSize As Integer
        Get
            Return _borderSize
        End Get
        Set(value As Integer)
            _borderSize = value
            Me.Invalidate()
        End Set
    End Property
    'Radius
    Dim _radius As Integer = 10

    Public Property Radius() As Integer
        Get
            Return _radius
        End Get
        Set(value As Integer)
            _radius = value
            ' Refresh repaints at once, and that paint also redraws the shadow through OnPaint.
            Me.Refresh()
        End Set
    End Property
    'Stin
    Dim _shadow As Boolean = True
    ''' <summary>
    ''' Offsets in pixels beyond each edge: start and end widen the shadow to the left and right,
    ''' top and bottom extend it up and down. With the defaults the shadow sticks out only to the
    ''' right and below, by 4 px each.
    ''' </summary>
    Dim _startShadow As Integer = 0
    Dim _endShadow As Integer = 4
    Dim _topShadow As Integer = 0
    Dim _bottomShadow As Integer = 4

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

    Private Function GetGradientBrush(ByVal pointStart As Point, ByVal pointEnd As Point) As LinearGradientBrush
        ' The gradient runs from the first point to the second, from faint black (alpha 10) to
        ' darker black (alpha 80). With the points PridatStin passes, the shadow darkens toward
        ' the bottom-right.
        Return New LinearGradientBrush(pointStart, pointEnd,
                                             Color.FromArgb(10, Color.Black),
                                             Color.FromArgb(80, Color.Black))
    End Function

    ''' <summary>
    ''' GetWidth and GetHeight enlarge the rectangle and GetX and GetY move it. For example, a
    ''' 100x40 button at (20,30) with the default offsets gives x 20, y 30, width 104 and height 44.
    ''' </summary>
    Private Function GetWidth(ByVal w As Integer) As Integer
        If _shadow Then
            w += _startShadow + _endShadow
        End If
        Return w
    End Function

    Private Function GetHeight(ByVal h As Integer) As Integer
        If _shadow Then
            h += _topShadow + _bottomShadow
        End If
        Return h
    End Function

    Private Function GetX(ByVal x As Integer) As Integer
        If _shadow Then
            x -= _startShadow
        End If
        Return x
    End Function

    Private Function GetY(ByVal y As Integer) As Integer
        If _shadow Then
            y -= _topShadow
        End If
        Return y
    End Function

    Private Function GetGPShadow() As GraphicsPath
        ' Location is in the parent's client coordinates, which matches the Graphics that
        ' PridatStin gets from Parent.CreateGraphics.
        Dim w As Integer = GetWidth(Me.Width)
        Dim h As Integer = GetHeight(Me.Height)
        Dim x As Integer = GetX(Me.Location.X)
        Dim y As Integer = GetY(Me.Location.Y)
        Dim s As Integer = _radius
        Dim gp As New GraphicsPath()
        gp.StartFigure()
        ' Each corner arc sits in an s-by-s box, so the corner curve has radius s/2. The arcs run
        ' clockwise from the top-left, and CloseFigure joins them with straight edges.
        gp.AddArc(x, y, s, s, 180, 90)
        gp.AddArc(x + w - s, y, s, s, 270, 90)
        gp.AddArc(x + w - s, y + h - s, s, s, 0, 90)
        gp.AddArc(x, y + h - s, s, s, 90, 90)
        gp.CloseFigure()
        Return gp
    End Function

    ''' <summary>
    ''' Draws on the parent's surface, so it is skipped while the button has no parent.
    ''' </summary>
    Private Sub PridatStin()
        Dim p As Control = Me.Parent
        If IsNothing(p) Or Not _shadow Then Return

        ' This Graphics draws outside the parent's own paint cycle, so a repaint of the parent can
        ' cover the shadow until the button paints again.
        Using g As Graphics = p.CreateGraphics()
            ' Clears the shadow area with the parent's colour first, so the semi-transparent
            ' gradient does not darken with each repaint.
            Using bgrBrush As New SolidBrush(p.BackColor)
                g.FillRectangle(bgrBrush, New Rectangle(GetX(Me.Location.X), GetY(Me.Location.Y), GetWidth(Me.Width), GetHeight(Me.Height)))
            End Using
            'Barva stinu'
            Dim br1 As New Point(GetX(Me.Location.X), GetY(Me.Location.Y))
            ' This is the opposite corner of the shadow rectangle, which makes the gradient
            ' diagonal.
            Dim br2 As New Point(GetX(Me.Location.X) + GetWidth(Me.Width), GetY(Me.Location.Y) + GetHeight(Me.Height))
            'Kresleni stinu'
            Using br = GetGradientBrush(br1, br2), gp = GetGPShadow()
                g.FillPath(br, gp)
            End Using
        End Using
    End Sub

#End Region

    Public Sub New()
        InitializeComponent()
        ' The flat style with a zero native border leaves only the border drawn in OnPaint.
        Me.FlatStyle = FlatStyle.Flat
        Me.FlatAppearance.BorderSize = 0
        Me.Font = New Font(FontFamily.GenericSansSerif, 10)
    End Sub

    ''' <summary>
    ''' The native button paints first; the border is drawn over it, then the shadow on the parent.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If _borderSize > 0 Then
            ' The pen is centred on the rectangle, so half its width is moved inside the button.
            Dim d As Integer = _borderSize \ 2
            Using p As New Pen(_borderColor, _borderSize)
                ' A size of 1 gives d = 0 and the rectangle (0,0,W-1,H-1), which keeps the line on
                ' the last pixel column and row.
                e.Graphics.DrawRectangle(p, New Rectangle(d, d, Me.Width - _borderSize, Me.Height - _borderSize))
            End Using
        End If
        ' The shadow is redrawn on every paint, after the button and its border.
        PridatStin()
    End Sub
End Class
