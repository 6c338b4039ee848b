Public Class Circle
    Public Center As PointR
    Public Radius As Double

    Public Sub New(ByVal center As PointR, ByVal radius As Double)
        Me.Center = center
        Me.Radius = radius
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal radius As Double)
        Me.New(New PointR(x, y), radius)
    End Sub

    ''' <summary>
    ''' The radius becomes the distance from center to the given point.
    ''' </summary>
    Public Sub New(ByVal center As PointR, ByVal pointOnCircle As PointR)
        Me.Center = center
        Me.Radius = Me.Center.DistanceTo(pointOnCircle)
    End Sub

    Public Function Clone() As Circle
        Return New Circle(Center, Radius)
    End Function

    Public Overloads Function Equals(ByVal c As Circle) As Boolean
        ' Radius is compared exactly, and Nothing never equals a circle.
        If c Is Nothing OrElse Not Center.Equals(c.Center) OrElse Radius <> c.Radius Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Overloads Overrides Function ToString() As String
        Return "Center=" & Center.ToString & ", Radius=" & Radius.ToString
    End Function

    Public Sub MoveTo(ByVal center As PointR)
        ' PRE: (x, y) is a point.
        ' POST: The circle has been moved to (x, y).
        Me.Center = center
    End Sub

    Public Sub Resize(ByVal radius As Double)
        ' PRE: Radius is the radius of a circle.
        ' POST: The circle has been resized to radius.
        Me.Radius = radius
    End Sub

    Public Sub Scale(ByVal rate As Double)
        ' PRE: Rate is a scaling factor.
        ' POST: The circle has been resized by the scaling factor.
        Radius = Radius * rate
    End Sub

    ''' <summary>
    ''' Angle is in radians, counterclockwise from the positive x axis, measured about Center.
    ''' </summary>
    Public Function CurvePoint(ByVal angle As Double) As PointR
        Dim p As PointR

        p = New PointR(Radius * Math.Cos(angle), Radius * Math.Sin(angle))
        p.Add(Center)
        Return p
    End Function

    Public Function Tangent(ByVal angle As Double) As LineR
        Dim p As PointR
        Dim l As LineR

        p = CurvePoint(angle)
        ' The tangent at p is the line through p perpendicular to the radius line from Center to
        ' p.
        l = New LineR(Center, p)
        Return l.Normal(p)
    End Function

    Public Sub TangentPoints(ByVal p As PointR, ByRef tangent1 As PointR, ByRef tangent2 As PointR)
        Dim pdist As Double
        Dim dist As Double
        Dim angle As Double
        Dim v As PointR
        Dim projectionAngle As Double
        Dim proj As PointR

        pdist = Center.DistanceTo(p)
        ' p must lie on or outside the circle. Inside, the square root of a negative value gives
        ' NaN tangent points.
        dist = Math.Sqrt(pdist * pdist - Radius * Radius)
        ' The angle of (Radius, dist) is the angle at Center between the ray to p and each tangent
        ' point. For example, R = 3 and pdist = 5 give dist = 4 and an angle of about 0.927 rad.
        v = New PointR(Radius, dist)
        angle = v.Angle
        proj = Projection(p)
        ' Subtracting Center makes the angle relative to the circle rather than the origin.
        proj.Subtract(Center)
        projectionAngle = proj.Angle
        tangent1 = CurvePoint(projectionAngle + angle)
        tangent2 = CurvePoint(projectionAngle - angle)
    End Sub

    Public Function Projection(ByVal p As PointR) As PointR
        ' PRE: (x,y) is a point.
        ' POST: Returns and endpoint of the perpendicular line
        '       that extends from the projection line that extends
        '       from the center of the circle through (x,y).
        Dim v As VectorR

        v = New VectorR(Center, p)
        v.Size = Radius
        Return v.Head

    End Function

    Public Function DistanceTo(ByVal x As Double, ByVal y As Double) As Double
        ' PRE: (x, y) is a point.
        ' POST: The distance from (x, y) to the circumference of
        '       the circle has been returned.
        '
        Dim dx As Double
        Dim dy As Double

        dx = x - Center.X
        dy = y - Center.Y

        ' Points inside and outside both give a positive distance, and the center gives Radius.
        DistanceTo = Math.Abs(Math.Sqrt(dx * dx + dy * dy) - Radius)
    End Function

    Public Function GenerateCurve(ByVal points As Integer) As PointR()
        Dim pt(points - 1) As PointR
        Dim i As Integer
        Dim delta As Double

        ' Using points - 1 steps makes the first and last samples coincide at 0 and 2*pi, which
        ' closes the curve. points must be at least 2.
        delta = (2 * Math.PI) / (points - 1)
        For i = 0 To points - 1
            pt(i) = CurvePoint(i * delta)
        Next
        Return pt

    End Function

End Class
