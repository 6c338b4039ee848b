''' <summary>
''' Represents a directed segment of Single-precision points from Tail to Head. Most operations move
''' only Head about a fixed Tail, while MoveTo and Shift move both ends. ArrowHead reads arrow
''' settings shared by every instance, so SetArrowAttributes must run before arrows are built.
''' </summary>
Public Structure VectorF
    Public Tail As PointF
    Public Head As PointF
#Region "constructors and destructors"
    Public Sub New(ByVal tail As PointF, ByVal head As PointF)
        Me.Tail = tail
        Me.Head = head
    End Sub
#End Region
    Public Function Equals(ByVal v As VectorF) As Boolean
        If Tail.Equals(v.Tail) = False OrElse Head.Equals(v.Head) = False Then _
            Return False
        Return True
    End Function
    Public Overrides Function ToString() As String
        Return "Tail=" & Tail.ToString & ", Head=" & Head.ToString
    End Function
#Region "size and angle"
    Public Property Size() As Single
        Get
            Return Tail.DistanceTo(Head)
        End Get
        Set(ByVal Value As Single)
            ' Rescales about Tail by the ratio of the new length to the current one; on a
            ' zero-length vector that ratio is infinite or NaN.
            Scale(Value / Size)
        End Set
    End Property
    Public ReadOnly Property Delta() As PointF
        Get
            Return New PointF(Head.X - Tail.X, Head.Y - Tail.Y)
        End Get
    End Property
    Public ReadOnly Property Angle() As Single
        Get
            Return Delta.Angle
        End Get
    End Property
#End Region
    Public Sub Rotate(ByVal angle As Single)
        Head.RotateAbout(Tail, angle)
    End Sub
    ''' <summary>
    ''' Head is made relative before Tail is replaced, which keeps the offset: Tail (1, 1) and Head
    ''' (4, 5) moved to (0, 0) give Head (3, 4).
    ''' </summary>
    Public Sub MoveTo(ByVal p As PointF)
        Head.Subtract(Tail)
        Head.Add(p)
        Tail = p
    End Sub
    Public Sub Shift(ByVal p As PointF)
        Tail.Add(p)
        Head.Add(p)
    End Sub
    Public Sub Scale(ByVal rate As Single)
        Head.ScaleAbout(Tail, rate)
    End Sub
    ''' <summary>
    ''' Only Head moves, by the other vector's delta, so Tail stays put.
    ''' </summary>
    Public Sub Add(ByVal v As VectorF)
        Head.Add(v.Delta)
    End Sub
    Public Sub Subtract(ByVal v As VectorF)
        Head.Subtract(v.Delta)
    End Sub
    ' compute the dot product of the two vectors
    Public Function DotProduct(ByVal v As VectorF) As Single
        Dim v1 As PointF = Delta
        Dim v2 As PointF = v.Delta
        Return v1.X * v2.X + v1.Y * v2.Y
    End Function
    Public Sub Invert()
        Dim p As PointF = Tail
        Tail = Head
        Head = p
    End Sub
    ''' <summary>
    ''' A rate of 0 gives Tail, 1 gives Head and 0.5 gives the midpoint.
    ''' </summary>
    Public Function VectorPoint(ByVal rate As Single) As PointF
        Dim p As PointF = Head
        p.ScaleAbout(Tail, rate)
        Return p
    End Function
    Public Function PerpendicularBisector() As LineF
        Return ToLine.Normal(VectorPoint(0.5))
    End Function
    Public Function Intersection(ByVal v2 As VectorF) As PointF
        Dim intx As PointF
        Dim v1l As LineF = ToLine()
        Dim v2l As LineF = v2.ToLine()
        ' A product above 0 means both ends of one segment lie on one side of the other's line, so
        ' the segments cannot cross and a default point is returned. An end lying on the line
        ' (Side 0) still passes.
        If v1l.Side(v2.Tail) * v1l.Side(v2.Head) > 0 OrElse _
            v2l.Side(Tail) * v2l.Side(Head) > 0 Then Return intx
        Return v1l.Intersection(v2l)
    End Function
    Public Function HitTest(ByVal r As RectangleF) As Boolean
        ' The copies keep Clip's ByRef trimming from altering this vector.
        Dim t As PointF = Tail
        Dim h As PointF = Head
        Return r.Clip(t, h)
    End Function
    Public Function ToLine() As LineF
        Return New LineF(Tail, Head)
    End Function
    ' cache data for painting optimization
    Private Shared m_Angle As Single
    Private Shared m_CosAngle As Single = 1
    Private Shared m_SinAngle As Single
    Private Shared m_Shaft As Single
    Private Shared m_Wing As Single
    ' set the parameters of the arrow head
    Public Shared Sub SetArrowAttributes( _
    ByVal angle As Single, ByVal shaft As Single, ByVal wing As Single)
        ' store the attributes
        If angle <> m_Angle Then
            ' Cosine and sine are recomputed only when the angle changes; their start values 1 and
            ' 0 already match the initial angle 0.
            m_Angle = angle
            m_CosAngle = CSng(Math.Cos(angle))
            m_SinAngle = CSng(Math.Sin(angle))
        End If
        m_Shaft = shaft
        m_Wing = wing
    End Sub
    ''' <summary>
    ''' Arrow-head outline at Head: Head, the first wing tip, the point on the shaft, the second
    ''' wing tip. The wings lie Wing from Head, back toward Tail turned by +angle and -angle.
    ''' </summary>
    Public Function ArrowHead() As PointF()
        ' Size must be nonzero here, since u is divided by it.
        Dim u As PointF = Delta
        ' unit direction from Head back toward Tail
        u.Scale(-1 / Size)
        ' Example: Tail (0, 0), Head (10, 0), angle 30°, wing 4 and shaft 3 give u = (-1, 0), wing
        ' tips near (6.54, -2) and (6.54, 2), and a shaft point at (7, 0).
        Return New PointF() {Head, _
            New PointF(Head.X + m_Wing * (u.X * m_CosAngle - u.Y * m_SinAngle), Head.Y + m_Wing * (u.X * m_SinAngle + u.Y * m_CosAngle)), _
            New PointF(Head.X + m_Shaft * u.X, Head.Y + m_Shaft * u.Y), _
            New PointF(Head.X + m_Wing * (u.X * m_CosAngle + u.Y * m_SinAngle), Head.Y + m_Wing * (u.Y * m_CosAngle - u.X * m_SinAngle))}
    End Function
End Structure
