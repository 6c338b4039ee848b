Option Explicit On

''' <summary>Integer precision rectangle in real coordinates</summary>
Public Structure RectangleI

#Region "Public Class methods"

    ''' <summary>New RectangleI from coordinates</summary>
    Public Sub New(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        ' Sorted so Origin never exceeds Corner, which Contains and Clip rely on.
        If x1 < x2 Then
            Me.Origin.X = x1
            Me.Corner.X = x2
        Else
            Me.Origin.X = x2
            Me.Corner.X = x1
        End If
        If y1 < y2 Then
            Me.Origin.Y = y1
            Me.Corner.Y = y2
        Else
            Me.Origin.Y = y2
            Me.Corner.Y = y1
        End If
    End Sub

    ''' <summary>New RectangleI from points</summary>
    Public Sub New(p1 As PointI, p2 As PointI)
        Me.New(p1.X, p1.Y, p2.X, p2.Y)
    End Sub

#End Region

#Region "Public Instance methods"

    ''' <summary>Equal to another rectangle</summary>
    Public Overloads Function Equals(ByVal r As RectangleI) As Boolean
        If Not Me.Origin.Equals(r.Origin) OrElse Not Me.Corner.Equals(r.Corner) Then Return False
        Return True
    End Function

    ''' <summary>Return some nice representation of the RectangleI</summary>
    Public Overrides Function ToString() As String
        Return "Origin=" + Me.Origin.ToString + ", Corner=" + Me.Corner.ToString
    End Function

    ''' <summary>The width of the rectangle.</summary>
    Public ReadOnly Property XSize() As Integer
        Get
            ' Counts whole cells inclusively: Origin.X 0 and Corner.X 9 give XSize 10, and a
            ' single-cell rectangle has size 1.
            Return Me.Corner.X - Me.Origin.X + 1
        End Get
    End Property

    ''' <summary>The High of the rectangle.</summary>
    Public ReadOnly Property YSize() As Integer
        Get
            ' Inclusive like XSize: Origin.Y equal to Corner.Y gives 1, not 0.
            Return Me.Corner.Y - Me.Origin.Y + 1
        End Get
    End Property

    ''' <summary>The Size of the rectangle.</summary>
    Public ReadOnly Property Size() As PointI
        Get
            Return New PointI(Corner.X - Origin.X + 1,
                              Corner.Y - Origin.Y + 1)
        End Get
    End Property

    ''' <summary>The Center of the rectangle.</summary>
    Public ReadOnly Property Center() As PointI
        Get
            ' Integer division truncates, so 0..9 has centre 4 and -9..0 has centre -4.
            Return New PointI((Origin.X + Corner.X) \ 2,
                              (Origin.Y + Corner.Y) \ 2)
        End Get
    End Property

    ''' <summary>Does the rectangle contain a point?</summary>
    Public Function Contains(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' Both corners count as inside, so points on the edges are contained.
        If Me.Origin.X > x OrElse Me.Corner.X < x OrElse Me.Origin.Y > y OrElse Me.Corner.Y < y Then Return False
        Return True
    End Function

    ''' <summary>Does the rectangle contain a point?</summary>
    Public Function Contains(ByVal p As PointI) As Boolean
        If Me.Origin.X > p.X OrElse Me.Corner.X < p.X OrElse Me.Origin.Y > p.Y OrElse Me.Corner.Y < p.Y Then Return False
        Return True
    End Function

    ''' <summary>Clip point into rectangle</summary>
    Public Sub Clip(ByRef x As Integer, ByRef y As Integer)
        ' Clamps each coordinate to the closed range Origin..Corner, edges included.
        If x < Me.Origin.X Then
            x = Me.Origin.X
        End If
        If x > Me.Corner.X Then
            x = Me.Corner.X
        End If
        If y < Me.Origin.Y Then
            y = Me.Origin.Y
        End If
        If y > Me.Corner.Y Then
            y = Me.Corner.Y
        End If
    End Sub

    ''' <summary>Clip point into rectangle</summary>
    Public Sub Clip(ByRef p As PointI)
        If p.X < Me.Origin.X Then
            p.X = Me.Origin.X
        End If
        If p.X > Me.Corner.X Then
            p.X = Me.Corner.X
        End If
        If p.Y < Me.Origin.Y Then
            p.Y = Me.Origin.Y
        End If
        If p.Y > Me.Corner.Y Then
            p.Y = Me.Corner.Y
        End If
    End Sub

    ''' <summary>Clip rectangle into rectangle</summary>
    Public Sub Clip(ByRef r As RectangleI)
        ' Clamping both corners gives the overlap: r from (5,5) to (20,20) clipped to
        ' (0,0)..(10,10) becomes (5,5)..(10,10). If r lies wholly outside, it collapses onto
        ' an edge or corner of this rectangle with size 1 on that axis.
        Me.Clip(r.Origin)
        Me.Clip(r.Corner)
    End Sub

#End Region

#Region "Public Instance fields"
    ''' <summary>Top left corner of the rectangle</summary>
    Public Origin As PointI
    ''' <summary>Bottom right corner of the rectangle</summary>
    Public Corner As PointI
#End Region

End Structure
