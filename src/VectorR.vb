''' <summary>
''' Represents a Double-precision directed segment from Tail to Head, which Triangle uses for sides,
''' angles and midpoints. Rotate, Scale, Add and Subtract move Head about a fixed Tail, while MoveTo
''' and Shift translate both ends. ArrowHead reads arrow settings shared by all instances and stored
''' through SetArrowAttributes.
''' </summary>
Public Structure VectorR
    Public Tail As PointR
    Public Head As PointR
#Region "constructors and destructors"
    Public Sub New(ByVal tail As PointR, ByVal head As PointR)
        Me.Tail = tail
        Me.Head = head
    End Sub
#End Region
    Public Function Equals(ByVal v As VectorR) As Boolean
        If Tail.Equals(v.Tail) = False OrElse Head.Equals(v.Head) = False Then _
            Return False
        Return True
    End Function
    Public Overrides Function ToString() As String
        Return "Tail=" & Tail.ToString & ", Head=" & Head.ToString
    End Function
#Region "size and angle"
    Public Property Size() As Double
        Get
            Return Tail.DistanceTo(Head)
        End Get
        Set(ByVal Value As Double)
            ' The ratio of new to current length rescales Head about Tail, so a length of 5 set to
            ' 10 scales by 2. A zero length gives an infinite or NaN ratio.
            Scale(Value / Size)
        End Set
    End Property
    Public ReadOnly Property Delta() As PointR
        Get
            Return New PointR(Head.X - Tail.X, Head.Y - Tail.Y)
        End Get
    End Property
    Public ReadOnly Property Angle() As Double
        Get
            Return Delta.Angle
        End Get
    End Property
#End Region
    Public Sub Rotate(ByVal angle As Double)
        Head.RotateAbout(Tail, angle)
    End Sub
    Public Sub MoveTo(ByVal p As PointR)
        Head.Subtract(Tail)
        Head.Add(p)
        Tail = p
    End Sub
    Public Sub Shift(ByVal p As PointR)
        Tail.Add(p)
        Head.Add(p)
    End Sub
    Public Sub Scale(ByVal rate As Double)
        Head.ScaleAbout(Tail, rate)
    End Sub
    Public Sub Add(ByVal v As VectorR)
        Head.Add(v.Delta)
    End Sub
    Public Sub Subtract(ByVal v As VectorR)
        Head.Subtract(v.Delta)
    End Sub
    ' compute the dot product of this vector with the specified vector
    Public Function DotProduct(ByVal v As VectorR) As Double
        Dim v1 As PointR = Delta
        Dim v2 As PointR = v.Delta
        Return v1.X * v2.X + v1.Y * v2.Y
    End Function
    Public Sub Invert()
        Dim p As PointR = Tail
        Tail = Head
        Head = p
    End Sub
    ''' <summary>
    ''' Gives the point at fraction rate from Tail toward Head; Triangle uses 0.5 for midpoints.
    ''' </summary>
    Public Function VectorPoint(ByVal rate As Double) As PointR
        Dim p As PointR = Head
        p.ScaleAbout(Tail, rate)
        Return p
    End Function
    Public Function PerpendicularBisector() As LineR
        Return ToLine.Normal(VectorPoint(0.5))
    End Function
    Public Function Intersection(ByVal v2 As VectorR) As PointR
        Dim intx As PointR
        Dim v1l As LineR = ToLine()
        Dim v2l As LineR = v2.ToLine()
        ' Straddle test: a positive product means both ends of one segment are on the same side of
        ' the other's line, so a default PointR is returned. Only otherwise is the line
        ' intersection computed.
        If v1l.Side(v2.Tail) * v1l.Side(v2.Head) > 0 OrElse _
            v2l.Side(Tail) * v2l.Side(Head) > 0 Then Return intx
        Return v1l.Intersection(v2l)
    End Function
    Public Function HitTest(ByVal r As RectangleR) As Boolean
        ' The local copies absorb the ByRef trimming done by Clip.
        Dim t As PointR = Tail
        Dim h As PointR = Head
        Return r.Clip(t, h)
    End Function
    Public Function ToLine() As LineR
        Return New LineR(Tail, Head)
    End Function
    ' cache data for painting optimization
    Private Shared m_Angle As Double
    Private Shared m_CosAngle As Double = 1
    Private Shared m_SinAngle As Double
    Private Shared m_Shaft As Double
    Private Shared m_Wing As Double
    ' set the parameters of the arrow head
    Public Shared Sub SetArrowAttributes( _
    ByVal angle As Double, ByVal shaft As Double, ByVal wing As Double)
        ' store the attributes
        If angle <> m_Angle Then
            ' The trig values are cached per angle; the initial 1 and 0 equal the cosine and sine
            ' of the starting angle 0.
            m_Angle = angle
            m_CosAngle = Math.Cos(angle)
            m_SinAngle = Math.Sin(angle)
        End If
        m_Shaft = shaft
        m_Wing = wing
    End Sub
    ''' <summary>
    ''' Arrow-head outline at Head: Head, the first wing tip, the point on the shaft, the second
    ''' wing tip. The wings lie Wing from Head, back toward Tail turned by +angle and -angle.
    ''' </summary>
    Public Function ArrowHead() As PointR()
        ' Size must be nonzero, because u is divided by it to become a unit vector.
        Dim u As PointR = Delta
        ' unit direction from Head back toward Tail
        u.Scale(-1 / Size)
        ' The wing tips are u rotated by +angle and -angle, then scaled by Wing. With Head (0, 0),
        ' Tail (0, -10), angle 90°, wing 2 and shaft 1, u is (0, -1), the wings are (2, 0) and
        ' (-2, 0), and the shaft point is (0, -1).
        Return New PointR() {Head, _
            New PointR(Head.X + m_Wing * (u.X * m_CosAngle - u.Y * m_SinAngle), Head.Y + m_Wing * (u.X * m_SinAngle + u.Y * m_CosAngle)), _
            New PointR(Head.X + m_Shaft * u.X, Head.Y + m_Shaft * u.Y), _
            New PointR(Head.X + m_Wing * (u.X * m_CosAngle + u.Y * m_SinAngle), Head.Y + m_Wing * (u.Y * m_CosAngle - u.X * m_SinAngle))}
    End Function
End Structure
