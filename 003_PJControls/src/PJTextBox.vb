' A TextBox that draws its own border lines and a soft shadow on its parent after the native
' control paints. After the base window procedure handles a WM_PAINT, WndProc hands a Graphics for
' the control's own window to PridatLines. It then calls PridatStin, which clears the shadow box
' on the parent and fills a rounded, translucent gradient path around the control. The box comes
' from GetX, GetY, GetWidth and GetHeight, which grow the bounds by the shadow margins only while
' Shadow is True. The property setters store the value and trigger a repaint.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing
Imports System


Public Class PJTextBox
    Inherits System.Windows.Forms.TextBox

#Region "Ikony a efekty okraje"

    ''' <summary>
    ''' Windows paint message number; only this message redraws the lines and the shadow.
    ''' </summary>
    Private Const WM_PAINT As Integer = &HF

    'Vykresleni okraje
    Dim _borderColor As Color = Color.Navy

    Public Property NewBorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(value As Color)
            _borderColor = value
            ' Invalidate queues a repaint, while the setters below use Refresh, which repaints at
            ' once.
            Me.Invalidate()
        End Set
    End Property
    'Radius
    'Pocet kulatosti
    Dim _radius As Integer = 5

    Public Property Radius() As Integer
        Get
            Return _radius
        End Get
        Set(value As Integer)
            _radius = value
            Me.Refresh()
        End Set
    End Property
    'Stin
    Dim _shadow As Boolean = True
    Dim _startShadow As Integer = 3
    Dim _endShadow As Integer = 2
    Dim _topShadow As Integer = 3
    Dim _bottomShadow As Integer = 2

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
        Return New LinearGradientBrush(pointStart, pointEnd,
                                             Color.FromArgb(10, Color.Black),
                                             Color.FromArgb(80, Color.Black))
    End Function

    ''' <summary>
    ''' With the defaults, a box at (20, 40) sized 150 x 24 gets a shadow box at (17, 37) sized 155
    ''' x 29.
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
            x = x - _startShadow
        End If
        Return x
    End Function

    Private Function GetY(ByVal y As Integer) As Integer
        If _shadow Then
            y -= _topShadow
        End If
        Return y
    End Function

    ''' <summary>
    ''' Built in parent coordinates from Location. Each corner arc has a bounding square of side
    ''' Radius, so the rounding equals half of Radius.
    ''' </summary>
    Private Function GetGPShadow() As GraphicsPath
        Dim w As Integer = GetWidth(Me.Width)
        Dim h As Integer = GetHeight(Me.Height)
        Dim x As Integer = GetX(Me.Location.X)
        Dim y As Integer = GetY(Me.Location.Y)
        Dim s As Integer = _radius
        Dim gp As New GraphicsPath()
        gp.StartFigure()
        gp.AddArc(x, y, s, s, 180, 90)
        gp.AddArc(x + w - s, y, s, s, 270, 90)
        gp.AddArc(x + w - s, y + h - s, s, s, 0, 90)
        gp.AddArc(x, y + h - s, s, s, 90, 90)
        gp.CloseFigure()
        Return gp
    End Function

    Private Sub PridatStin()
        Dim p As Control = Me.Parent
        ' The brushes, the path and the Graphics hold GDI handles, so each call frees them.
        Using bgrBrush = New SolidBrush(p.BackColor), g As Graphics = p.CreateGraphics()


            ' Clears the box to the parent's back colour first, so the translucent fill does not
            ' darken with each repaint.
            g.FillRectangle(
                                             bgrBrush,
                                             New Rectangle(
                                             GetX(Me.Location.X),
                                             GetY(Me.Location.Y),
                                             GetWidth(Me.Width),
                                             GetHeight(Me.Height)))
            'Barva stinu'
            Dim br1 As New Point(GetX(Me.Location.X), GetY(Me.Location.Y))
            ' The gradient runs along the box diagonal, from almost transparent at the top left to
            ' darker at the bottom right.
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
        Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle 'Pri akumulaci textboxy je nutne mit krajove okraje aby pri zmene barvy se to poznalo
        Me.Font = New Font(FontFamily.GenericSansSerif, 10)
    End Sub
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base control paints first, so the lines drawn next stay on top of the native border.
        MyBase.WndProc(m)
        If (m.Msg = WM_PAINT) Then
            ' The Graphics for the control's window is released before the shadow is drawn on the
            ' parent.
            Using g As Graphics = Graphics.FromHwnd(Me.Handle)
                PridatLines(g)
            End Using
            PridatStin()
        End If
    End Sub


    ''' <summary>
    ''' The top and left edges get the border colour, and the right and bottom get white one pixel
    ''' inside, because x = Width and y = Height lie just outside the control.
    ''' </summary>
    Private Sub PridatLines(g As Graphics)
        Using p As New Pen(_borderColor)
            g.DrawLine(p, 0, 0, Me.Width, 0)
            g.DrawLine(p, 0, 0, 0, Me.Height)
            Using p2 As Pen = New Pen(Color.White)
                g.DrawLine(p2, Me.Width - 1, 0, Me.Width - 1, Me.Height)
                g.DrawLine(p2, 0, Me.Height - 1, Me.Width - 1, Me.Height - 1)
            End Using
        End Using
    End Sub
End Class
