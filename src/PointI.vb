Option Explicit On

''' <summary>Integer precision point in real coordinates</summary>
Public Structure PointI

#Region "Public Class methods"

    ''' <summary>New PointI from coordinates</summary>
    Public Sub New(ByVal x As Integer, ByVal y As Integer)
        Me.X = x : Me.Y = y
    End Sub

    ''' <summary>New PointI as centred between 2 points</summary>
    Public Shared Function MidPoint(ByVal p0 As PointI, ByVal p1 As PointI) As PointI
        ' Integer division truncates toward zero: (1+2)\2 = 1 and (-1 + -2)\2 = -1. The sum is
        ' taken in Integer and overflows for coordinates near the type's limits.
        MidPoint.X = (p0.X + p1.X) \ 2
        MidPoint.Y = (p0.Y + p1.Y) \ 2
    End Function

#End Region

#Region "Public Instance methods"

    ''' <summary>Can point Equals another point</summary>
    Public Overloads Function Equals(ByVal p As PointI) As Boolean
        If Me.X <> p.X OrElse Me.Y <> p.Y Then Return False
        Return True
    End Function

    ''' <summary>Return some nice representation of the Point</summary>
    Public Overrides Function ToString() As String
        Return "(X=" + Me.X.ToString + ", Y=" + Me.Y.ToString + ")"
    End Function

    ''' <summary>The point offset by numbers</summary>
    Public Sub Add(ByVal dx As Integer, ByVal dy As Integer)
        Me.X += dx : Me.Y += dy
    End Sub

    ''' <summary>The point offset by a point</summary>
    Public Sub Add(ByVal p As PointI)
        Me.X += p.X : Me.Y += p.Y
    End Sub

    ''' <summary>The point offset by negative numbers</summary>
    Public Sub Subtract(ByVal dx As Integer, ByVal dy As Integer)
        Me.X -= dx : Me.Y -= dy
    End Sub

    ''' <summary>The point offset by a negative point</summary>
    Public Sub Subtract(ByVal p As PointI)
        Me.X -= p.X : Me.Y -= p.Y
    End Sub

    ''' <summary>The point distance from the origin (0,0)</summary>
    Public Function DistanceToOrigin() As Single
        ' X*X is computed in Integer before Sqrt, so a coordinate beyond 46340 in magnitude
        ' overflows.
        Return CSng(System.Math.Sqrt(Me.X * Me.X + Me.Y * Me.Y))
    End Function

    ''' <summary>The point distance from a point</summary>
    Public Function DistanceTo(ByVal p As PointI) As Single
        ' The differences and their squares stay in Integer, with the same overflow limit as
        ' DistanceToOrigin.
        Dim dx As Integer = p.X - Me.X
        Dim dy As Integer = p.Y - Me.Y
        Return CSng(System.Math.Sqrt(dx * dx + dy * dy))
    End Function

#End Region

#Region "Public Instance fields"
    ''' <summary>Cartesian x coordinate</summary>
    Public X As Integer
    ''' <summary>Cartesian y coordinate</summary>
    Public Y As Integer
#End Region

End Structure
