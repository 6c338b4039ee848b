Option Explicit On

Imports System

''' <summary>Linear algebra line in real coordinates (no slope). </summary>
Public Structure LineR

#Region "Public Class methods"

    ''' <summary>New LineR from param</summary>
    Public Sub New(ByVal a As Double, ByVal b As Double, ByVal c As Double)
        Me.A = a : Me.B = b : Me.C = c
    End Sub

    ''' <summary>New LineR from two points</summary>
    Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        ' The coefficients make both points satisfy A*x + B*y + C = 0. For (0,0) and (1,1)
        ' this gives A=-1, B=1, C=0. Two equal points give all zeros, and Distance then
        ' divides by zero.
        Me.A = y1 - y2
        Me.B = x2 - x1
        Me.C = x1 * y2 - y1 * x2
    End Sub

    ''' <summary>New LineR from two points</summary>
    Public Sub New(ByVal p1 As PointR, ByVal p2 As PointR)
        Me.New(p1.X, p1.Y, p2.X, p2.Y)
    End Sub
#End Region

#Region "Public Instance methods"
    ''' <summary>The line Equals another line</summary>
    Public Overloads Function Equals(ByVal l As LineR) As Boolean
        ' Coefficients must match exactly, so the same line written as (2A, 2B, 2C) is not
        ' Equal.
        If Me.A <> l.A OrElse Me.B <> l.B OrElse Me.C <> l.C Then Return False
        Return True
    End Function

    ''' <summary>Return some nice representation of the line</summary>
    Public Overrides Function ToString() As String
        Return "A=" + A.ToString + ", B=" + B.ToString + ", C=" + C.ToString
    End Function

    ''' <summary>Normal to the line including the point</summary>
    Public Function Normal(ByVal p As PointR) As LineR
        ' Swapping A and B turns the line's direction into the new normal, and C is chosen so
        ' that p lies on the result.
        Return New LineR(Me.B, -Me.A, Me.A * p.Y - Me.B * p.X)
    End Function

    ''' <summary>Parallel to the line including the point</summary>
    Public Function Parallel(ByVal p As PointR) As LineR
        Return New LineR(-Me.A, -Me.B, Me.A * p.X + Me.B * p.Y)
    End Function

    ''' <summary>Hyper distance of point from the line</summary>
    Public Function Side(ByVal p As PointR) As Double
        ' Zero on the line; the sign tells which side of the line p lies on.
        Return p.X * Me.A + p.Y * Me.B + Me.C
    End Function

    ''' <summary>Signed distance of point from the line</summary>
    Public Function Distance(ByVal p As PointR) As Double
        ' Dividing by the length of (A, B) gives the true distance, still signed. For A=1,
        ' B=0, C=0 the point (3,5) gives 3.
        Return Me.Side(p) / System.Math.Sqrt(Me.A * Me.A + Me.B * Me.B)
    End Function

    ''' <summary>Line is Normal to line</summary>
    Public Function IsNormal(ByVal l As LineR) As Boolean
        Return Me.A * l.A + Me.B * l.B = 0.0
    End Function

    ''' <summary>Line is Parallel to line</summary>
    Public Function IsParallel(ByVal l As LineR) As Boolean
        Return Me.A * l.B - Me.B * l.A = 0.0
    End Function

    ''' <summary>Line is Horizontal</summary>
    Public Function IsHorizontal() As Boolean
        Return Me.A = 0.0
    End Function

    ''' <summary>Line is Vertical</summary>
    Public Function IsVertical() As Boolean
        Return Me.B = 0.0
    End Function

    ''' <summary>X intercept of the line or PointR(NaN,NaN) if A=0.0 (undefined)</summary>
    Public Function XIntercept() As PointR
        If Me.A = 0.0 Then Return New PointR(Double.NaN, Double.NaN)
        Return New PointR(-Me.C / Me.A, 0.0)
    End Function

    ''' <summary>Y intercept of the line or PointR(NaN,NaN) if B=0.0 (undefined)</summary>
    Public Function YIntercept() As PointR
        If Me.B = 0.0 Then Return New PointR(Double.NaN, Double.NaN)
        Return New PointR(0.0, -Me.C / Me.B)
    End Function

    ''' <summary>Intersection point with line or PointR(NaN,NaN) if lines Parallel (undefined)</summary>
    Public Function Intersection(ByVal l As LineR) As PointR
        ' Cramer's rule on the two line equations; D is zero exactly when the normals are
        ' parallel. For x=1 (1,0,-1) and y=2 (0,1,-2), D=1 and the result is (1,2).
        Dim D As Double = Me.A * l.B - Me.B * l.A
        If D = 0.0 Then Return New PointR(Double.NaN, Double.NaN)
        Return New PointR((Me.B * l.C - Me.C * l.B) / D, (Me.C * l.A - Me.A * l.C) / D)
    End Function

    ''' <summary>Projection of point on line</summary>
    Public Function Projection(ByVal p As PointR) As PointR
        ' Intersecting with the normal through p gives the foot of the perpendicular from p.
        Return Me.Intersection(Me.Normal(p))
    End Function

    ''' <summary>Reflection of point on line</summary>
    Public Function Reflection(ByVal p As PointR) As PointR
        ' PointR is a structure, so this is a copy and p is left unchanged. Scaling by -1
        ' about the foot mirrors the point across the line.
        Dim pInvert = p
        pInvert.ScaleAbout(Me.Projection(p), -1.0)
        Return pInvert
    End Function


    ''' <summary>Transform line by adding a point</summary>
    Public Sub AddPoint(ByVal p As PointR)
        ' Shifting every point by p keeps A and B; only C changes, so that q + p satisfies the
        ' new equation whenever q satisfied the old one.
        Me.C = Me.C - (Me.A * p.X + Me.B * p.Y)
    End Sub

    ''' <summary>Transform line by subtracting a point</summary>
    Public Sub SubPoint(ByVal p As PointR)
        Me.C = Me.C + (Me.A * p.X + Me.B * p.Y)
    End Sub

    ''' <summary>Transform line by scale</summary>
    Public Sub Scale(ByVal rate As Double)
        ' Points scaled by rate satisfy the equation with A and B divided by rate. A rate of 0
        ' gives infinite coefficients.
        Me.A = Me.A / rate
        Me.B = Me.B / rate
    End Sub


    ''' <summary>Transform line by rotation about origin</summary>
    Public Sub Rotate(ByVal angle As Double)
        Dim newA As Double
        Dim cosA As Double = System.Math.Cos(angle)
        Dim sinA As Double = System.Math.Sin(angle)
        ' Rotates the normal (A, B). C stays the same because rotation about the origin keeps
        ' the line's distance from it.
        newA = Me.A * cosA - Me.B * sinA
        Me.B = Me.A * sinA + Me.B * cosA
        Me.A = newA
    End Sub
#End Region

#Region "Public Instance fields"
    Public A As Double      'Normal to line
    Public B As Double      'Normal to line
    Public C As Double      'Vector to line
#End Region

End Structure
