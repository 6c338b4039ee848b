Option Explicit On

Imports System

''' <summary>Double precision point in real coordinates</summary>
Public Structure PointR

#Region "Public Class methods"

    ''' <summary>New PointR from coordinates</summary>
    Public Sub New(ByVal x As Double, ByVal y As Double)
        Me.X = x : Me.Y = y
    End Sub

    ''' <summary>New PointR as centred between 2 points</summary>
    Public Shared Function MidPoint(ByVal p0 As PointR, ByVal p1 As PointR) As PointR
        ' The function name acts as the return variable. It starts as (0,0) and both fields
        ' are set.
        MidPoint.X = (p0.X + p1.X) / 2.0
        MidPoint.Y = (p0.Y + p1.Y) / 2.0
    End Function

    ''' <summary>New PointR as distant along a vector from the first point</summary>
    Public Shared Function VectorPoint(ByVal p0 As PointR, ByVal p1 As PointR, ByVal rate As Double) As PointR
        ' Linear interpolation: rate 0 gives p0, 1 gives p1 and 0.5 the midpoint. Values
        ' outside 0..1 extend past either end.
        VectorPoint.X = p0.X + (p1.X - p0.X) * rate
        VectorPoint.Y = p0.Y + (p1.Y - p0.Y) * rate
    End Function

#End Region

#Region "Public Instance methods"
    ''' <summary The point Equals another point</summary>
    Public Overloads Function Equals(ByVal p As PointR) As Boolean
        ' Exact comparison; a NaN coordinate is never Equal, even to itself.
        If Me.X <> p.X OrElse Me.Y <> p.Y Then Return False
        Return True
    End Function

    ''' <summary Return some nice representation of the Point</summary>
    Public Overrides Function ToString() As String
        Return "(X=" + Me.X.ToString + ", Y=" + Me.Y.ToString + ")"
    End Function

    ''' <summary The straight distance from the point to the origin</summary>
    Public Function DistanceToOrigin() As Double
        Return System.Math.Sqrt(Me.X * Me.X + Me.Y * Me.Y)
    End Function

    ''' <summary The straight distance from the point to another point</summary>
    Public Function DistanceTo(ByVal p As PointR) As Double
        Dim dx As Double = p.X - Me.X
        Dim dy As Double = p.Y - Me.Y
        Return System.Math.Sqrt(dx * dx + dy * dy)
    End Function

    ''' <summary Multiply of cartesian coordinates of point by another point</summary>
    Public Function DotProduct(ByVal p As PointR) As Double
        DotProduct = Me.X * p.X + Me.Y * p.Y
    End Function

    ''' <summary>The angle of the point about the origin</summary>
    Public Property Angle() As Double
        Get
            ' Atan2 gives an angle in -pi..pi measured from the positive x axis; (0,0) gives
            ' 0.
            Return System.Math.Atan2(Me.Y, Me.X)
        End Get
        Set(v As Double)
            ' invalidate X and Y
            Dim d As Double = Me.DistanceToOrigin
            ' Keeps the distance from the origin and replaces the direction. A point at the
            ' origin stays there whatever the angle.
            Me.X = d * System.Math.Cos(v)
            Me.Y = d * System.Math.Sin(v)
        End Set
    End Property

    ''' <summary The point rotated about the origin</summary>
    Public Sub Rotate(ByVal angle As Double)
        Dim newX As Double
        ' This is a counterclockwise rotation: (1,0) by pi/2 goes to about (0,1).
        Dim cos As Double = System.Math.Cos(angle)
        Dim sin As Double = System.Math.Sin(angle)
        ' newX is held apart because the new Y still needs the old X.
        newX = Me.X * cos - Me.Y * sin
        Me.Y = Me.X * sin + Me.Y * cos
        Me.X = newX
    End Sub

    ''' <summary>The point rotated about a point</summary>
    Public Sub RotateAbout(ByVal p As PointR, ByVal angle As Double)
        ' Order matters: move p to the origin, rotate, then move back.
        Me.Subtract(p)
        Me.Rotate(angle)
        Me.Add(p)
    End Sub

    ''' <summary>The point scaled about the origin</summary>
    Public Sub Scale(ByVal rate As Double)
        Me.X *= rate
        Me.Y *= rate
    End Sub

    ''' <summary>The point scaled about a point</summary>
    Public Sub ScaleAbout(ByVal p As PointR, ByVal rate As Double)
        ' A rate of -1 mirrors the point through p, which LineR.Reflection relies on.
        Me.Subtract(p)
        Me.Scale(rate)
        Me.Add(p)
    End Sub

    '' <summary>The point offset by numbers</summary>
    Public Sub Add(ByVal dx As Double, ByVal dy As Double)
        Me.X += dx : Me.Y += dy
    End Sub

    '' <summary>The point offset by a point</summary>
    Public Sub Add(ByVal p As PointR)
        Me.X += p.X : Me.Y += p.Y
    End Sub

    '' <summary>The point offset by negative numbers</summary>
    Public Sub Subtract(ByVal dx As Double, ByVal dy As Double)
        Me.X -= dx : Me.Y -= dy
    End Sub

    '' <summary>The point offset by a negative point</summary>
    Public Sub Subtract(ByVal p As PointR)
        Me.X -= p.X : Me.Y -= p.Y
    End Sub
#End Region

#Region "Public Instance fields"
    ''' <summary>Cartesian x coordinate</summary>
    Public X As Double
    ''' <summary>Cartesian y coordinate</summary>
    Public Y As Double
#End Region

End Structure
