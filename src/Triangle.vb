''' <summary>
''' Computes triangle geometry from three vertices, naming side a, b or c after the vertex A, B or C
''' opposite it. Sides and vectors give midpoints, perpendiculars and bisectors as LineR values, and
''' each center is found by intersecting two of those lines. Each circle method first checks the
''' center's X for NaN, then takes the radius from the center to a point known to lie on the circle.
''' </summary>
Public Class Triangle
    Private m_A, m_B, m_C As PointR
    Public Sub New(ByVal vertexA As PointR, ByVal vertexB As PointR, ByVal vertexC As PointR)
        m_A = vertexA
        m_B = vertexB
        m_C = vertexC
    End Sub
    Public Function Clone() As Triangle
        Return New Triangle(VertexA, VertexB, VertexC)
    End Function
    Public ReadOnly Property VertexA() As PointR
        Get
            Return m_A
        End Get
    End Property
    Public ReadOnly Property VertexB() As PointR
        Get
            Return m_B
        End Get
    End Property
    Public ReadOnly Property VertexC() As PointR
        Get
            Return m_C
        End Get
    End Property
    ''' <summary>
    ''' IEEERemainder wraps the direction difference into [-π, π], so Abs gives the interior angle;
    ''' directions of 170° and -170° differ by 340°, which wraps to -20° and yields 20°.
    ''' </summary>
    Public Function AngleA() As Double
        Return Math.Abs(Math.IEEERemainder(VectorAB.Angle - VectorAC.Angle, 2 * Math.PI))
    End Function
    Public Function AngleB() As Double
        Return Math.Abs(Math.IEEERemainder(VectorBA.Angle - VectorBC.Angle, 2 * Math.PI))
    End Function
    Public Function AngleC() As Double
        Return Math.Abs(Math.IEEERemainder(VectorCB.Angle - VectorCA.Angle, 2 * Math.PI))
    End Function
    Public Function SideA() As LineR
        Return New LineR(m_B, m_C)
    End Function
    Public Function SideB() As LineR
        Return New LineR(m_C, m_A)
    End Function
    Public Function SideC() As LineR
        Return New LineR(m_A, m_B)
    End Function
    Public Function VectorAB() As VectorR
        Return New VectorR(m_A, m_B)
    End Function
    Public Function VectorAC() As VectorR
        Return New VectorR(m_A, m_C)
    End Function
    Public Function VectorBA() As VectorR
        Return New VectorR(m_B, m_A)
    End Function
    Public Function VectorBC() As VectorR
        Return New VectorR(m_B, m_C)
    End Function
    Public Function VectorCA() As VectorR
        Return New VectorR(m_C, m_A)
    End Function
    Public Function VectorCB() As VectorR
        Return New VectorR(m_C, m_B)
    End Function
    ''' <summary>
    ''' Halfway from B to C, the midpoint of side a.
    ''' </summary>
    Public Function MidPointA() As PointR
        Return VectorBC.VectorPoint(0.5)
    End Function
    Public Function MidPointB() As PointR
        Return VectorCA.VectorPoint(0.5)
    End Function
    Public Function MidPointC() As PointR
        Return VectorAB.VectorPoint(0.5)
    End Function
    Public Function PerpendicularBisectorA() As LineR
        Return SideA.Normal(MidPointA)
    End Function
    Public Function PerpendicularBisectorB() As LineR
        Return SideB.Normal(MidPointB)
    End Function
    Public Function PerpendicularBisectorC() As LineR
        Return SideC.Normal(MidPointC)
    End Function
    ''' <summary>
    ''' A line through vertex A built by LineR.Normal on side a, the same call the perpendicular
    ''' bisectors make with a midpoint.
    ''' </summary>
    Public Function AltitudeA() As LineR
        Return SideA.Normal(m_A)
    End Function
    Public Function AltitudeB() As LineR
        Return SideB.Normal(m_B)
    End Function
    Public Function AltitudeC() As LineR
        Return SideC.Normal(m_C)
    End Function
    Public Function MedianA() As LineR
        Return New LineR(m_A, MidPointA)
    End Function
    Public Function MedianB() As LineR
        Return New LineR(m_B, MidPointB)
    End Function
    Public Function MedianC() As LineR
        Return New LineR(m_C, MidPointC)
    End Function
    Public Function AngleBisectorA() As LineR
        Dim v0 As VectorR = VectorAB()
        Dim v1 As VectorR = VectorAC()
        ' Rotating AB by half the signed angle to AC points it between the two sides. Because the
        ' difference is not wrapped, the half angle may be off by π; that reverses the vector but
        ' leaves the same line after ToLine.
        v0.Rotate((v1.Angle - v0.Angle) / 2)
        Return v0.ToLine()
    End Function
    Public Function AngleBisectorB() As LineR
        Dim v0 As VectorR = VectorBA()
        Dim v1 As VectorR = VectorBC()
        v0.Rotate((v1.Angle - v0.Angle) / 2)
        Return v0.ToLine()
    End Function
    Public Function AngleBisectorC() As LineR
        Dim v0 As VectorR = VectorCA()
        Dim v1 As VectorR = VectorCB()
        v0.Rotate((v1.Angle - v0.Angle) / 2)
        Return v0.ToLine()
    End Function
    ''' <summary>
    ''' The normal to the bisector at A is the external bisector at that vertex, which the excenters
    ''' use.
    ''' </summary>
    Public Function NormalToAngleBisectorA() As LineR
        Return AngleBisectorA.Normal(m_A)
    End Function
    Public Function NormalToAngleBisectorB() As LineR
        Return AngleBisectorB.Normal(m_B)
    End Function
    Public Function NormalToAngleBisectorC() As LineR
        Return AngleBisectorC.Normal(m_C)
    End Function
    ''' <summary>
    ''' Two altitudes are enough, since the third passes through the same point.
    ''' </summary>
    Public Function OrthoCenter() As PointR
        Return AltitudeA.Intersection(AltitudeB)
    End Function
    ''' <summary>
    ''' Average of the vertices; for (0, 0), (3, 0) and (0, 3) it is (1, 1).
    ''' </summary>
    Public Function CenterOfGravity() As PointR
        Return New PointR((m_A.X + m_B.X + m_C.X) / 3, (m_A.Y + m_B.Y + m_C.Y) / 3)
    End Function
    ''' <summary>
    ''' Two internal bisectors meet at the point equidistant from all three sides.
    ''' </summary>
    Public Function InCenter() As PointR
        Return AngleBisectorA.Intersection(AngleBisectorB)
    End Function
    Public Function InCenterProjectedOnSideA() As PointR
        Dim p As PointR = InCenter()
        ' A NaN center is passed on as a NaN point instead of being projected.
        If Double.IsNaN(p.X) Then Return New PointR(Double.NaN, Double.NaN)
        Return SideA.Projection(p)
    End Function
    Public Function InCenterProjectedOnSideB() As PointR
        Dim p As PointR = InCenter()
        If Double.IsNaN(p.X) Then Return New PointR(Double.NaN, Double.NaN)
        Return SideB.Projection(p)
    End Function
    Public Function InCenterProjectedOnSideC() As PointR
        Dim p As PointR = InCenter()
        If Double.IsNaN(p.X) Then Return New PointR(Double.NaN, Double.NaN)
        Return SideC.Projection(p)
    End Function
    Public Function CircumCenter() As PointR
        Return PerpendicularBisectorA.Intersection(PerpendicularBisectorB)
    End Function
    ''' <summary>
    ''' The internal bisector at A meets the external bisector at B at the excenter opposite A, the
    ''' center of the circle that touches side a from outside.
    ''' </summary>
    Public Function EscribedCircleACenter() As PointR
        Return AngleBisectorA.Intersection(NormalToAngleBisectorB)
    End Function
    Public Function EscribedCircleBCenter() As PointR
        Return AngleBisectorB.Intersection(NormalToAngleBisectorC)
    End Function
    Public Function EscribedCircleCCenter() As PointR
        Return AngleBisectorC.Intersection(NormalToAngleBisectorA)
    End Function
    ''' <summary>
    ''' Foot of the perpendicular from the excenter to line BC, which is the tangent point on side
    ''' a.
    ''' </summary>
    Public Function EscribedCircleAPoint() As PointR
        Dim side As LineR = SideA()
        Return side.Normal(EscribedCircleACenter).Intersection(side)
    End Function
    Public Function EscribedCircleBPoint() As PointR
        Dim side As LineR = SideB()
        Return side.Normal(EscribedCircleBCenter).Intersection(side)
    End Function
    Public Function EscribedCircleCPoint() As PointR
        Dim side As LineR = SideC()
        Return side.Normal(EscribedCircleCCenter).Intersection(side)
    End Function
    ''' <summary>
    ''' Every vertex lies on the circumcircle, so A sets the radius.
    ''' </summary>
    Public Function CircumCircle() As Circle
        Dim p As PointR = CircumCenter()
        If Double.IsNaN(p.X) Then Return New Circle(Double.NaN, Double.NaN, Double.NaN)
        Return New Circle(p, m_A)
    End Function
    Public Function EscribedCircleA() As Circle
        Dim p As PointR = EscribedCircleACenter()
        If Double.IsNaN(p.X) Then Return New Circle(Double.NaN, Double.NaN, Double.NaN)
        Dim l As LineR = SideA()
        ' The radius reaches the tangent point on line BC, as in EscribedCircleAPoint.
        Return New Circle(p, l.Normal(p).Intersection(l))
    End Function
    Public Function EscribedCircleB() As Circle
        Dim p As PointR = EscribedCircleBCenter()
        If Double.IsNaN(p.X) Then Return New Circle(Double.NaN, Double.NaN, Double.NaN)
        Dim l As LineR = SideB()
        Return New Circle(p, l.Normal(p).Intersection(l))
    End Function
    Public Function EscribedCircleC() As Circle
        Dim p As PointR = EscribedCircleCCenter()
        If Double.IsNaN(p.X) Then Return New Circle(Double.NaN, Double.NaN, Double.NaN)
        Dim l As LineR = SideC()
        Return New Circle(p, l.Normal(p).Intersection(l))
    End Function
    Public Function InCircle() As Circle
        Dim p As PointR = InCenter()
        If Double.IsNaN(p.X) Then Return New Circle(Double.NaN, Double.NaN, Double.NaN)
        ' The inradius is the distance from the incenter to its projection on side a.
        Return New Circle(p, SideA.Projection(p))
    End Function
End Class
