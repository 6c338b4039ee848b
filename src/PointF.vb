Option Explicit On

'' <summary>Single precision point in real coordinates</summary>
Public Structure PointF

#Region "Public Class methods"

    ''' <summary>New PointF from coordinates</summary>
    Public Sub New(ByVal x As Single, ByVal y As Single)
        Me.X = x : Me.Y = y
    End Sub

    ''' <summary>New PointF as centred between 2 points</summary>
    Public Shared Function MidPoint(ByVal p0 As PointF, ByVal p1 As PointF) As PointF
        ' The function name acts as the return variable. It starts as (0,0) and both fields
        ' are set.
        MidPoint.X = (p0.X + p1.X) / 2.0F
        MidPoint.Y = (p0.Y + p1.Y) / 2.0F
    End Function

    ''' <summary>New PointF as distant along a vector from the first point</summary>
    Public Shared Function VectorPoint(ByVal p0 As PointF, ByVal p1 As PointF, ByVal rate As Single) As PointF
        ' Linear interpolation: rate 0 gives p0, 1 gives p1 and 0.5 the midpoint. Values
        ' outside 0..1 extend past either end.
        VectorPoint.X = p0.X + (p1.X - p0.X) * rate
        VectorPoint.Y = p0.Y + (p1.Y - p0.Y) * rate
    End Function

#End Region

#Region "Public Instance methods"
    ''' <summary The point Equals another point</summary>
    Public Overloads Function Equals(ByVal p As PointF) As Boolean
        ' Exact comparison; a NaN coordinate is never Equal, even to itself.
        If Me.X <> p.X OrElse Me.Y <> p.Y Then Return False
        Return True
    End Function

    ''' <summary Return some nice representation of the Point</summary>
    Public Overrides Function ToString() As String
        Return "(X=" + Me.X.ToString + ", Y=" + Me.Y.ToString + ")"
    End Function

    ''' <summary The straight distance from the point to the origin</summary>
    Public Function DistanceToOrigin() As Single
        DistanceToOrigin = CSng(System.Math.Sqrt(Me.X * Me.X + Me.Y * Me.Y))
    End Function

    ''' <summary The straight distance from the point to another point</summary>
    Public Function DistanceTo(ByVal p As PointF) As Single
        Dim dx As Single = p.X - Me.X
        Dim dy As Single = p.Y - Me.Y
        DistanceTo = CSng(System.Math.Sqrt(dx * dx + dy * dy))
    End Function

    ''' <summary Multiply of cartesian coordinates of point by another point</summary>
    Public Function DotProduct(ByVal p As PointF) As Single
        DotProduct = Me.X * p.X + Me.Y * p.Y
    End Function

    ''' <summary>The angle of the point about the origin</summary>
    Public Property Angle() As Single
        Get
            Return CSng(System.Math.Atan2(Me.Y, Me.X))
        End Get
        Set(v As Single)
            ' invalidate X and Y
            Dim d As Single = Me.DistanceToOrigin
            Me.X = CSng(d * System.Math.Cos(v))
            Me.Y = CSng(d * System.Math.Sin(v))
        End Set
    End Property

    ''' <summary The point rotated about the origin</summary>
    Public Sub Rotate(ByVal angle As Single)
        Dim newX As Single
        ' This is a counterclockwise rotation: (1,0) by pi/2 goes to about (0,1), within
        ' Single rounding.
        Dim cos As Single = CSng(System.Math.Cos(angle))
        Dim sin As Single = CSng(System.Math.Sin(angle))
        ' newX is held apart because the new Y still needs the old X.
        newX = Me.X * cos - Me.Y * sin
        Me.Y = Me.X * sin + Me.Y * cos
        Me.X = newX
    End Sub

    ''' <summary>The point rotated about a point</summary>
    Public Sub RotateAbout(ByVal p As PointF, ByVal angle As Single)
        ' Order matters: move p to the origin, rotate, then move back.
        Me.Subtract(p)
        Me.Rotate(angle)
        Me.Add(p)
    End Sub

    ''' <summary>The point scaled about the origin</summary>
    Public Sub Scale(ByVal rate As Single)
        Me.X *= rate
        Me.Y *= rate
    End Sub

    ''' <summary>The point scaled about a point</summary>
    Public Sub ScaleAbout(ByVal p As PointF, ByVal rate As Single)
        Me.Subtract(p)
        Me.Scale(rate)
        Me.Add(p)
    End Sub

    '' <summary>The point offset by numbers</summary>
    Public Sub Add(ByVal dx As Single, ByVal dy As Single)
        Me.X += dx : Me.Y += dy
    End Sub

    '' <summary>The point offset by a point</summary>
    Public Sub Add(ByVal p As PointF)
        Me.X += p.X : Me.Y += p.Y
    End Sub

    '' <summary>The point offset by negative numbers</summary>
    Public Sub Subtract(ByVal dx As Single, ByVal dy As Single)
        Me.X -= dx : Me.Y -= dy
    End Sub

    '' <summary>The point offset by a negative point</summary>
    Public Sub Subtract(ByVal p As PointF)
        Me.X -= p.X : Me.Y -= p.Y
    End Sub
#End Region

#Region "Public Instance fields"
    ''' <summary>Cartesian x coordinate</summary>
    Public X As Single
    ''' <summary>Cartesian y coordinate</summary>
    Public Y As Single
#End Region

End Structure
