' Keeps an axis-aligned rectangle as two PointF fields, Origin holding the smaller X and Y and
' Corner the larger, so that the size, containment and clipping checks can compare against Origin
' as the minimum and Corner as the maximum. The Position enum names nine anchor points: PointAt
' reads one, MoveTo translates the rectangle so that anchor lands on a given point, and SizeAbout
' and ScaleAbout resize while keeping an anchor fixed. Line clipping follows Cohen-Sutherland:
' Code gives each endpoint an outcode built from XYCodeMask bits, and Divide moves an outside
' endpoint onto one boundary per pass until both endpoints are inside or both are outside on the
' same side.
Option Explicit On

''' <summary>Single precision rectangle in real coordinates</summary>
Partial Public Structure RectangleF

#Region "Public Class methods"

    ''' <summary>New RectangleF from coordinates</summary>
    Public Sub New(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        ' Sorts each axis so Origin gets the smaller value. For example, New(5, 1, 2, 3) gives
        ' Origin (2, 1) and Corner (5, 3).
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
    '
    ''' <summary>New RectangleF from points</summary>
    Public Sub New(ByVal p1 As PointF, ByVal p2 As PointF)
        Me.New(p1.X, p1.Y, p2.X, p2.Y)
    End Sub

    '' <summary>New RectangleF size about a point</summary>
    Public Sub New(ByVal p As PointF, ByVal pos As RectangleF.Position, ByVal size As PointF)
        ' Origin is still (0, 0) here, so Corner starts equal to size. MoveTo then shifts both
        ' corners so the anchor pos lands on p. The size is used as given.
        Me.Corner.X = Me.Origin.X + size.X
        Me.Corner.Y = Me.Origin.Y + size.Y
        Me.MoveTo(p, pos)
    End Sub
#End Region

#Region "Public Instance methods"

    '' <summary>The rectangle Equals another rectangle</summary>
    Public Overloads Function Equals(ByVal r As RectangleF) As Boolean
        ' Compares both corners exactly, so rectangles that differ only by Single rounding are not
        ' equal.
        If Not Me.Origin.Equals(r.Origin) OrElse Not Me.Corner.Equals(r.Corner) Then Return False
        Return True
    End Function

    '' <summary>Return some nice representation of the RectangleF</summary>
    Public Overrides Function ToString() As String
        Return "Origin=" + Me.Origin.ToString + ", Corner=" + Me.Corner.ToString
    End Function

    '' <summary>The rectangle horizontal size</summary>
    Public ReadOnly Property XSize() As Single
        Get
            ' Plain difference with no +1, so a rectangle whose corners are the same point has
            ' size 0.
            Return Me.Corner.X - Me.Origin.X
        End Get
    End Property

    '' <summary>The rectangle vertical size</summary>
    Public ReadOnly Property YSize() As Single
        Get
            Return Me.Corner.Y - Me.Origin.Y
        End Get
    End Property

    '' <summary>The rectangle size</summary>
    Public ReadOnly Property Size() As PointF
        Get
            Return New PointF(Me.Corner.X - Me.Origin.X,
                              Me.Corner.Y - Me.Origin.Y)
        End Get
    End Property

    '' <summary>The rectangle centre</summary>
    Public ReadOnly Property Center() As PointF
        Get
            Return New PointF((Me.Origin.X + Me.Corner.X) / 2.0F,
                              (Me.Origin.Y + Me.Corner.Y) / 2.0F)
        End Get
    End Property

    '' <summary>The rectangle position point</summary>
    Default Public ReadOnly Property PointAt(ByVal pos As RectangleF.Position) As PointF
        Get
            ' Works out X and Y in two separate Selects: the first picks Min, Mid or Max on X and
            ' the second on Y. For Origin (0, 0) and Corner (4, 2), XMaxYMid gives (4, 1).
            Select Case pos
                Case RectangleF.Position.XMinYMin, RectangleF.Position.XMinYMid, RectangleF.Position.XMinYMax
                    PointAt.X = Me.Origin.X
                Case RectangleF.Position.XMidYMin, RectangleF.Position.XMidYMid, RectangleF.Position.XMidYMax
                    PointAt.X = (Me.Origin.X + Me.Corner.X) / 2.0F
                Case RectangleF.Position.XMaxYMin, RectangleF.Position.XMaxYMid, RectangleF.Position.XMaxYMax
                    PointAt.X = Me.Corner.X
            End Select
            Select Case pos
                Case RectangleF.Position.XMinYMin, RectangleF.Position.XMidYMin, RectangleF.Position.XMaxYMin
                    PointAt.Y = Me.Origin.Y
                Case RectangleF.Position.XMinYMid, RectangleF.Position.XMidYMid, RectangleF.Position.XMaxYMid
                    PointAt.Y = (Me.Origin.Y + Me.Corner.Y) / 2.0F
                Case RectangleF.Position.XMinYMax, RectangleF.Position.XMidYMax, RectangleF.Position.XMaxYMax
                    PointAt.Y = Me.Corner.Y
            End Select
        End Get
    End Property

    '' <summary>Scale the rectangle size about a point</summary>
    Public Sub ScaleAbout(ByVal pScale As PointF, ByVal pos As RectangleF.Position)
        ' The scale factors multiply the current sizes. For example, pScale (2, 0.5) on a 4 x 2
        ' rectangle asks SizeAbout for 8 x 1.
        Dim p As New PointF(Me.XSize * pScale.X, Me.YSize * pScale.Y)
        Me.SizeAbout(p, pos)
    End Sub

    '' <summary>The rectangle resized while the point at pos stays where it was</summary>
    Public Sub SizeAbout(ByVal size As PointF, ByVal pos As RectangleF.Position)
        ' The anchor must be read before Corner changes, because PointAt depends on Corner. For
        ' Origin (0, 0), Corner (4, 2), size (2, 2) and XMaxYMax, p is (4, 2), Corner briefly
        ' becomes (2, 2), and MoveTo ends with Origin (2, 0) and Corner (4, 2).
        Dim p As PointF = Me.PointAt(pos)
        Me.Corner.X = Me.Origin.X + size.X
        Me.Corner.Y = Me.Origin.Y + size.Y
        Me.MoveTo(p, pos)
    End Sub

    '' <summary>The rectangle translated to a point</summary>
    Public Sub MoveTo(ByVal p As PointF, ByVal pos As RectangleF.Position)
        ' Both sizes are saved before Origin moves, so that each Corner can be rebuilt from the
        ' new Origin. For p (10, 10), XMidYMid and a 4 x 2 size, Origin becomes (8, 9) and Corner
        ' (12, 11).
        Dim dx As Single = Me.XSize
        Dim dy As Single = Me.YSize
        Select Case pos
            Case RectangleF.Position.XMinYMin, RectangleF.Position.XMinYMid, RectangleF.Position.XMinYMax
                Me.Origin.X = p.X
            Case RectangleF.Position.XMidYMin, RectangleF.Position.XMidYMid, RectangleF.Position.XMidYMax
                Me.Origin.X = p.X - dx / 2.0F
            Case RectangleF.Position.XMaxYMin, RectangleF.Position.XMaxYMid, RectangleF.Position.XMaxYMax
                Me.Origin.X = p.X - dx
        End Select
        Me.Corner.X = Me.Origin.X + dx
        Select Case pos
            Case RectangleF.Position.XMinYMin, RectangleF.Position.XMidYMin, RectangleF.Position.XMaxYMin
                Me.Origin.Y = p.Y
            Case RectangleF.Position.XMinYMid, RectangleF.Position.XMidYMid, RectangleF.Position.XMaxYMid
                Me.Origin.Y = p.Y - dy / 2.0F
            Case RectangleF.Position.XMinYMax, RectangleF.Position.XMidYMax, RectangleF.Position.XMaxYMax
                Me.Origin.Y = p.Y - dy
        End Select
        Me.Corner.Y = Me.Origin.Y + dy
    End Sub

    '' <summary> Sometimes not true for full-precision rectangle after rotation</summary>
    Public Sub EnclosePoint(ByVal p As PointF)
        ' Only grows the rectangle: each coordinate of p that lies outside pushes the matching
        ' edge out to it.
        If p.X < Me.Origin.X Then Me.Origin.X = p.X
        If p.Y < Me.Origin.Y Then Me.Origin.Y = p.Y
        If p.X > Me.Corner.X Then Me.Corner.X = p.X
        If p.Y > Me.Corner.Y Then Me.Corner.Y = p.Y
    End Sub

    '' <summary>Does the rectangle intersect another r</summary>
    Public Function HitTest(ByVal r As RectangleF) As Boolean
        ' Edges are inclusive, so rectangles that only share a border or a corner still count as
        ' hitting.
        If Me.Origin.X <= r.Corner.X AndAlso Me.Origin.Y <= r.Corner.Y AndAlso
            Me.Corner.X >= r.Origin.X AndAlso Me.Corner.Y >= r.Origin.Y Then Return True
        Return False
    End Function

    '' <summary>Does the rectangle contain a point</summary>
    Public Function Contains(ByVal x As Single, ByVal y As Single) As Boolean
        If Me.Origin.X <= x AndAlso Me.Corner.X >= x AndAlso Me.Origin.Y <= y AndAlso Me.Corner.Y >= y Then Return True
        Return False
    End Function

    '' <summary>Does the rectangle contain a point</summary>
    Public Function Contains(ByVal p As PointF) As Boolean
        If Me.Origin.X <= p.X AndAlso Me.Corner.X >= p.X AndAlso Me.Origin.Y <= p.Y AndAlso Me.Corner.Y >= p.Y Then Return True
        Return False
    End Function

    '' <summary>Clip point into rectangle</summary>
    Public Sub Clip(ByRef x As Single, ByRef y As Single)
        ' Clamps each axis separately, first to the minimum and then to the maximum.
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

    '' <summary>Clip point into rectangle</summary>
    Public Sub Clip(ByRef p As PointF)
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

    '' <summary> Cohen-Sutherland line clipping using outcode. </summary>
    Public Function Clip(ByRef p1 As PointF, ByRef p2 As PointF) As Boolean
        Dim c1, c2 As Integer

        ' The endpoints are passed ByRef. When this returns True they have been moved onto the
        ' clipped segment; when it returns False they may have been partly moved.
        c1 = Me.Code(p1)
        c2 = Me.Code(p2)
        Do
            ' A bit set in both outcodes means both endpoints are beyond the same boundary, so no
            ' part of the segment can be inside.
            If (c1 And c2) <> 0 Then Return False
            If c1 = 0 AndAlso c2 = 0 Then Return True

            ' Only one endpoint and one boundary are handled per pass, followed by a recode. For
            ' the rectangle (0, 0)-(10, 10), p1 (-5, 5) and p2 (5, 5), p1 is moved to (0, 5), its
            ' code becomes 0, and the next pass returns True.
            If c1 <> 0 Then
                Me.Divide(p1, p2, c1)
                c1 = Me.Code(p1)    'ReCode p1
            ElseIf c2 <> 0 Then
                Me.Divide(p2, p1, c2)
                c2 = Me.Code(p2)    'ReCode p2
            End If
        Loop
    End Function

    '' <summary>Create outcode for Cohen-Sutherland line clipping</summary>
    Private Function Code(ByVal p As PointF) As Integer
        ' XMin and XMax are tested with ElseIf, as are YMin and YMax, so at most one bit per axis
        ' is set.
        Dim c As Integer = 0          'Inside all 4 boundaries
        If p.X < Me.Origin.X Then
            c = c Or XYCodeMask.XMin
        ElseIf p.X > Me.Corner.X Then
            c = c Or XYCodeMask.XMax
        End If
        If p.Y < Me.Origin.Y Then
            c = c Or XYCodeMask.YMin
        ElseIf p.Y > Me.Corner.Y Then
            c = c Or XYCodeMask.YMax
        End If
        Return c
    End Function

    ''' <summary>Create midpoint for Cohen-Sutherland line clipping</summary>
    Private Sub Divide(ByRef p1 As PointF, p2 As PointF, c As Integer)
        ' When this runs, the shared-bit check in Clip has already passed, so p2 is not beyond the
        ' boundary being crossed. That keeps the denominator nonzero: for XMin, p2.X >= Origin.X >
        ' p1.X. The new coordinate is interpolated along the segment, and p1 is then snapped onto
        ' the boundary.
        If (c And XYCodeMask.XMin) <> 0 Then
            p1.Y = p1.Y + (p2.Y - p1.Y) * (Me.Origin.X - p1.X) / (p2.X - p1.X)
            p1.X = Me.Origin.X
        ElseIf (c And XYCodeMask.XMax) <> 0 Then
            p1.Y = p1.Y + (p2.Y - p1.Y) * (Me.Corner.X - p1.X) / (p2.X - p1.X)
            p1.X = Me.Corner.X
        ElseIf (c And XYCodeMask.YMin) <> 0 Then
            p1.X = p1.X + (p2.X - p1.X) * (Me.Origin.Y - p1.Y) / (p2.Y - p1.Y)
            p1.Y = Me.Origin.Y
        ElseIf (c And XYCodeMask.YMax) <> 0 Then
            p1.X = p1.X + (p2.X - p1.X) * (Me.Corner.Y - p1.Y) / (p2.Y - p1.Y)
            p1.Y = Me.Corner.Y
        End If
    End Sub
#End Region

#Region "Public Instance Enumerations"
    ''' <summary>Position of a point around a rectangle</summary>
    Public Enum Position
        XMinYMin
        XMinYMid
        XMinYMax
        XMidYMin
        XMidYMid
        XMidYMax
        XMaxYMin
        XMaxYMid
        XMaxYMax
    End Enum
#End Region

#Region "Private Instance Enumerations"
    ''' <summary>
    ''' Each boundary has its own bit, so outcodes can be combined with Or and tested with And.
    ''' </summary>
    Private Enum XYCodeMask
        XMin = 1
        XMax = 2
        YMin = 4
        YMax = 8
    End Enum
#End Region

#Region "Public Instance fields"
    ''' <summary>Top left corner of the rectangle</summary>
    Public Origin As PointF
    ''' <summary>Bottom right corner of the rectangle</summary>
    Public Corner As PointF
#End Region

End Structure
