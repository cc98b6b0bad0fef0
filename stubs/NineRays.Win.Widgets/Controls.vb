' Stand-in for the NineRays.Win.Widgets control library: ProgressBar, LevelBar, DigitalLED, MultimediaButton, Light.
Namespace NineRays.Win.Widgets
    Public MustInherit Class WidgetBase
        Inherits Control
        Public ReadOnly Property Bevel As Bevel
        Protected Sub New()
            Bevel = New Bevel(Me)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e) : Invalidate()
        End Sub
    End Class

    ' The two bars: filled from the left or the bottom, in blocks unless Smooth.
    Public MustInherit Class BarBase
        Inherits WidgetBase
        Private m_Smooth As Boolean
        Public Property Smooth As Boolean
            Get
                Return m_Smooth
            End Get
            Set(ByVal v As Boolean)
                m_Smooth = v : Invalidate()
            End Set
        End Property
        ' Fills the part frac (0..1) of r, from the left or (vertical) from the bottom, shading c1 to c2.
        Protected Sub DrawBar(ByVal g As Graphics, ByVal r As Rectangle, ByVal frac As Double, ByVal c1 As Color, ByVal c2 As Color, ByVal vertical As Boolean)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Dim full = If(vertical, r.Height, r.Width), n = CInt(full * Math.Max(0, Math.Min(1, frac)))
            Dim blk = If(m_Smooth, n, Math.Max(4, If(vertical, r.Width, r.Height) * 2 \ 3))
            Using br As New LinearGradientBrush(r, If(vertical, c2, c1), If(vertical, c1, c2), If(vertical, LinearGradientMode.Vertical, LinearGradientMode.Horizontal))
                For p = 0 To n - 1 Step blk + If(m_Smooth, 0, 2)
                    Dim l = Math.Min(blk, n - p)
                    If vertical Then g.FillRectangle(br, r.Left, r.Bottom - p - l, r.Width, l) Else g.FillRectangle(br, r.Left + p, r.Top, l, r.Height)
                Next
            End Using
        End Sub
    End Class

    Public Class ProgressBar
        Inherits BarBase
        Private m_Min As Integer, m_Max As Integer = 100, m_Value As Integer
        Private m_End As Color = Color.Blue
        Public Property Minimum As Integer
            Get
                Return m_Min
            End Get
            Set(ByVal v As Integer)
                m_Min = v : m_Max = Math.Max(m_Max, v) : Value = m_Value
            End Set
        End Property
        Public Property Maximum As Integer
            Get
                Return m_Max
            End Get
            Set(ByVal v As Integer)
                m_Max = v : m_Min = Math.Min(m_Min, v) : Value = m_Value
            End Set
        End Property
        Public Property Value As Integer
            Get
                Return m_Value
            End Get
            Set(ByVal v As Integer)
                m_Value = Math.Max(m_Min, Math.Min(m_Max, v)) : Invalidate()
            End Set
        End Property
        Public Property EndColor As Color
            Get
                Return m_End
            End Get
            Set(ByVal v As Color)
                m_End = v : Invalidate()
            End Set
        End Property
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim r = Bevel.Draw(e.Graphics, ClientRectangle)
            DrawBar(e.Graphics, r, If(m_Max > m_Min, (m_Value - m_Min) / (m_Max - m_Min), 0), SystemColors.Highlight, m_End, False)
            TextRenderer.DrawText(e.Graphics, Text, Font, r, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class

    Public Class LevelBar
        Inherits BarBase
        Private m_Value As Integer
        Private m_Start As Color = Color.Green, m_Middle As Color = Color.Yellow
        Public Property Value As Integer ' 0..100
            Get
                Return m_Value
            End Get
            Set(ByVal v As Integer)
                m_Value = Math.Max(0, Math.Min(100, v)) : Invalidate()
            End Set
        End Property
        Public Property StartColor As Color
            Get
                Return m_Start
            End Get
            Set(ByVal v As Color)
                m_Start = v : Invalidate()
            End Set
        End Property
        Public Property MiddleColor As Color
            Get
                Return m_Middle
            End Get
            Set(ByVal v As Color)
                m_Middle = v : Invalidate()
            End Set
        End Property
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            DrawBar(e.Graphics, Bevel.Draw(e.Graphics, ClientRectangle), m_Value / 100, m_Start, m_Middle, True)
        End Sub
    End Class

    Public Class DigitalLED
        Inherits WidgetBase
        Public ReadOnly Property Digits As Digits
        ' Segments a,b,c,d,e,f,g as bits 0..6 for "0".."9".
        Private Shared ReadOnly Codes() As Integer = {63, 6, 91, 79, 102, 109, 125, 7, 127, 111}
        Public Sub New()
            Digits = New Digits(Me)
        End Sub
        ' Six-cornered bar of half-thickness k along the line v(o..o+3) = x1,y1,x2,y2, shortened by gap at each end.
        Private Shared Function Segment(ByVal v() As Single, ByVal o As Integer, ByVal k As Single, ByVal gap As Single) As PointF()
            If v(o + 1) = v(o + 3) Then
                Dim a = v(o) + gap, b = v(o + 2) - gap, y = v(o + 1)
                Return {New PointF(a, y), New PointF(a + k, y - k), New PointF(b - k, y - k), New PointF(b, y), New PointF(b - k, y + k), New PointF(a + k, y + k)}
            End If
            Dim c = v(o + 1) + gap, e = v(o + 3) - gap, x = v(o)
            Return {New PointF(x, c), New PointF(x + k, c + k), New PointF(x + k, e - k), New PointF(x, e), New PointF(x - k, e - k), New PointF(x - k, c + k)}
        End Function
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g = e.Graphics, d = Digits, r = Bevel.Draw(g, ClientRectangle)
            g.SmoothingMode = If(d.AntiAlias, SmoothingMode.AntiAlias, SmoothingMode.None)
            Dim t = d.SegmentThickness, s = d.SegmentSpace
            Dim h = If(d.DigitHeight > 0, d.DigitHeight, r.Height - 2 * t), w = If(d.DigitWidth > 0, d.DigitWidth, Math.Max(h \ 2, 3 * t))
            Dim x = r.Left + t, y = r.Top + (r.Height - h) \ 2
            Using act As New SolidBrush(d.ActiveColor), inact As New SolidBrush(d.InactiveColor)
                For Each ch In If(Text, "")
                    If ch = "."c OrElse ch = ","c Then
                        g.FillRectangle(act, x, y + h - t, t, t) : x += t + d.DigitSpace : Continue For
                    End If
                    Dim code = If(ch >= "0"c AndAlso ch <= "9"c, Codes(AscW(ch) - 48), If(ch = "-"c, 64, 0))
                    Dim l = x + t / 2, rr = x + w - t / 2, tp = y + t / 2, m = y + h / 2, bt = y + h - t / 2
                    Dim v() As Single = {l, tp, rr, tp, rr, tp, rr, m, rr, m, rr, bt, l, bt, rr, bt, l, m, l, bt, l, tp, l, m, l, m, rr, m}
                    For i = 0 To 6
                        g.FillPolygon(If((code >> i And 1) = 1, act, inact), Segment(v, 4 * i, t / 2, s))
                    Next
                    x += w + d.DigitSpace
                Next
            End Using
        End Sub
    End Class

    Public Class MultimediaButton
        Inherits WidgetBase
        Private m_Face As Color = SystemColors.Control, m_Shape As ShapeKinds, m_Hot, m_Down As Boolean
        Public Property HighlightColor As Color = SystemColors.ControlLight
        Public Property PushDepth As Integer = 1
        Public Property FaceColor As Color
            Get
                Return m_Face
            End Get
            Set(ByVal v As Color)
                m_Face = v : Invalidate()
            End Set
        End Property
        Public Property Shape As ShapeKinds
            Get
                Return m_Shape
            End Get
            Set(ByVal v As ShapeKinds)
                m_Shape = v : OnResize(EventArgs.Empty)
            End Set
        End Property
        Private Function ShapePath(ByVal r As Rectangle) As GraphicsPath
            Dim p As New GraphicsPath, c = Math.Min(r.Width, r.Height) * 3 \ 10
            Select Case m_Shape
                Case ShapeKinds.Ellipse : p.AddEllipse(r)
                Case ShapeKinds.Octagon : p.AddPolygon({New Point(r.Left + c, r.Top), New Point(r.Right - c, r.Top), New Point(r.Right, r.Top + c), New Point(r.Right, r.Bottom - c),
                        New Point(r.Right - c, r.Bottom), New Point(r.Left + c, r.Bottom), New Point(r.Left, r.Bottom - c), New Point(r.Left, r.Top + c)})
                Case Else : p.AddRectangle(r)
            End Select
            Return p
        End Function
        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Using p = ShapePath(New Rectangle(0, 0, Width, Height))
                Region = If(m_Shape = ShapeKinds.Rectangle, Nothing, New Region(p))
            End Using
            Invalidate()
        End Sub
        Private Sub SetState(ByVal hot As Boolean, ByVal down As Boolean)
            m_Hot = hot : m_Down = down : Invalidate()
        End Sub
        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e) : SetState(True, m_Down)
        End Sub
        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e) : SetState(False, False)
        End Sub
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e) : SetState(m_Hot, e.Button = MouseButtons.Left)
        End Sub
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e) : SetState(m_Hot, False)
        End Sub
        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            MyBase.OnEnabledChanged(e) : SetState(False, False)
        End Sub
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g = e.Graphics, r As New Rectangle(0, 0, Width - 1, Height - 1), off = If(m_Down, PushDepth, 0)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using p = ShapePath(r), br As New SolidBrush(If(m_Hot AndAlso Enabled, HighlightColor, m_Face))
                g.FillPath(br, p)
                If Bevel.Style <> BevelStyle.None Then
                    Using pen As New Pen(If(m_Down OrElse Bevel.Style = BevelStyle.Recessed, SystemColors.ControlDarkDark, SystemColors.ControlDark), 2)
                        g.DrawPath(pen, p)
                    End Using
                End If
            End Using
            r.Offset(off, off)
            TextRenderer.DrawText(g, Text, Font, r, If(Enabled, ForeColor, SystemColors.GrayText), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End Sub
    End Class

    Public Class Light
        Inherits WidgetBase
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            Using br As New SolidBrush(ForeColor)
                e.Graphics.FillEllipse(br, Bevel.Draw(e.Graphics, ClientRectangle))
            End Using
        End Sub
    End Class
End Namespace
