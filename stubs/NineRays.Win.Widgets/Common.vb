' Stand-in for the NineRays.Win.Widgets control library: shared enums and the Bevel / Digits property objects.
Namespace NineRays.Win.Widgets
    Public Enum BevelStyle
        None = 0
        Classic = 1
        Button = 2
        Recessed = 3
    End Enum

    Public Enum ShapeKinds
        Rectangle = 0
        Ellipse = 1
        Octagon = 2
    End Enum

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Bevel
        Private ReadOnly m_Owner As Control
        Private m_Style As BevelStyle = BevelStyle.None
        Private m_Inner As Boolean = True, m_Outer As Boolean = True
        Public Sub New(ByVal owner As Control)
            m_Owner = owner
        End Sub
        Public Property Style() As BevelStyle
            Get
                Return m_Style
            End Get
            Set(ByVal value As BevelStyle)
                m_Style = value : m_Owner.Invalidate()
            End Set
        End Property
        Public Property InnerBorder() As Boolean
            Get
                Return m_Inner
            End Get
            Set(ByVal value As Boolean)
                m_Inner = value : m_Owner.Invalidate()
            End Set
        End Property
        Public Property OutterBorder() As Boolean
            Get
                Return m_Outer
            End Get
            Set(ByVal value As Boolean)
                m_Outer = value : m_Owner.Invalidate()
            End Set
        End Property
        ' Draws the border on r and returns the area left inside it.
        Friend Function Draw(ByVal g As Graphics, ByVal r As Rectangle) As Rectangle
            Dim b As Border3DStyle
            Select Case m_Style
                Case BevelStyle.None : Return r
                Case BevelStyle.Classic : b = Border3DStyle.Flat
                Case BevelStyle.Button : b = If(m_Inner = m_Outer, Border3DStyle.Raised, If(m_Inner, Border3DStyle.RaisedInner, Border3DStyle.RaisedOuter))
                Case Else : b = If(m_Inner = m_Outer, Border3DStyle.Sunken, If(m_Inner, Border3DStyle.SunkenInner, Border3DStyle.SunkenOuter))
            End Select
            ControlPaint.DrawBorder3D(g, r, b)
            r.Inflate(-2, -2)
            Return r
        End Function
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Digits
        Private ReadOnly m_Owner As Control
        Private m_Active As Color = Color.Red, m_Inactive As Color = Color.FromArgb(40, 0, 0)
        Private m_AntiAlias As Boolean
        Private m_DigitHeight, m_DigitWidth As Integer ' 0: fit to the control
        Private m_DigitSpace As Integer = 4, m_SegmentSpace As Integer = 1, m_SegmentThickness As Integer = 3
        Public Sub New(ByVal owner As Control)
            m_Owner = owner
        End Sub
        Private Sub SetI(ByRef field As Integer, ByVal value As Integer)
            field = Math.Max(0, value) : m_Owner.Invalidate()
        End Sub
        Public Property ActiveColor() As Color
            Get
                Return m_Active
            End Get
            Set(ByVal value As Color)
                m_Active = value : m_Owner.Invalidate()
            End Set
        End Property
        Public Property InactiveColor() As Color
            Get
                Return m_Inactive
            End Get
            Set(ByVal value As Color)
                m_Inactive = value : m_Owner.Invalidate()
            End Set
        End Property
        Public Property AntiAlias() As Boolean
            Get
                Return m_AntiAlias
            End Get
            Set(ByVal value As Boolean)
                m_AntiAlias = value : m_Owner.Invalidate()
            End Set
        End Property
        Public Property DigitHeight() As Integer
            Get
                Return m_DigitHeight
            End Get
            Set(ByVal value As Integer)
                SetI(m_DigitHeight, value)
            End Set
        End Property
        Public Property DigitWidth() As Integer
            Get
                Return m_DigitWidth
            End Get
            Set(ByVal value As Integer)
                SetI(m_DigitWidth, value)
            End Set
        End Property
        Public Property DigitSpace() As Integer
            Get
                Return m_DigitSpace
            End Get
            Set(ByVal value As Integer)
                SetI(m_DigitSpace, value)
            End Set
        End Property
        Public Property SegmentSpace() As Integer
            Get
                Return m_SegmentSpace
            End Get
            Set(ByVal value As Integer)
                SetI(m_SegmentSpace, value)
            End Set
        End Property
        Public Property SegmentThickness() As Integer
            Get
                Return m_SegmentThickness
            End Get
            Set(ByVal value As Integer)
                SetI(m_SegmentThickness, Math.Max(1, value))
            End Set
        End Property
    End Class
End Namespace
