' Holds an axis-aligned rectangle as two corner points, with Origin carrying the smaller X and Y
' and Corner the larger. The four-number constructor enforces that order, and the point-pair
' constructor goes through it. PointAt reads one of nine anchor points, MoveTo places the box so
' that such a point lands on a target, and SizeAbout and ScaleAbout combine the two to resize
' around a fixed anchor. Segment clipping repeats Code and Divide until the segment is accepted or
' rejected.
Partial Public Structure RectangleR
    Public Origin As PointR ' the point at the minimum-X and minimum-Y corner
    Public Corner As PointR ' the point at the maximum-X and maximum-Y corner
#Region "constructors and destructors"
    ''' <summary>
    ''' Sorts each axis so Origin gets the smaller value; for (5, 1, 2, 3), Origin becomes (2, 1)
    ''' and Corner becomes (5, 3). Equal values take the Else branch and give zero width or height.
    ''' </summary>
    Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        If x1 < x2 Then
            Origin.X = x1
            Corner.X = x2
        Else
            Origin.X = x2
            Corner.X = x1
        End If
        If y1 < y2 Then
            Origin.Y = y1
            Corner.Y = y2
        Else
            Origin.Y = y2
            Corner.Y = y1
        End If
    End Sub
    Public Sub New(ByVal p1 As PointR, ByVal p2 As PointR)
        Me.New(p1.X, p1.Y, p2.X, p2.Y)
    End Sub
    ''' <summary>
    ''' A new structure starts with Origin at (0, 0), so Corner becomes size and the box is size.X
    ''' by size.Y before MoveTo places it. The size is used as given and is not reordered.
    ''' </summary>
    Public Sub New(ByVal p As PointR, ByVal pos As Position, ByVal size As PointR)
        Corner.X = Origin.X + size.X
        Corner.Y = Origin.Y + size.Y
        MoveTo(p, pos)
    End Sub
#End Region
    Public Function Equals(ByVal r As RectangleR) As Boolean
        If Origin.Equals(r.Origin) = False OrElse Corner.Equals(r.Corner) = False Then _
            Return False
        Return True
    End Function
    Public Overrides Function ToString() As String
        Return "Origin=" & Origin.ToString & _
            ", Corner=" & Corner.ToString
    End Function
#Region "size"
    Public ReadOnly Property XSize() As Double
        Get
            Return (Corner.X - Origin.X)
        End Get
    End Property
    Public ReadOnly Property YSize() As Double
        Get
            Return (Corner.Y - Origin.Y)
        End Get
    End Property
    Public ReadOnly Property Size() As PointR
        Get
            Return New PointR(Corner.X - Origin.X, Corner.Y - Origin.Y)
        End Get
    End Property
    Public ReadOnly Property Center() As PointR
        Get
            Return New PointR((Origin.X + Corner.X) / 2, (Origin.Y + Corner.Y) / 2)
        End Get
    End Property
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
    ''' <summary>
    ''' This is the default property, so r(pos) works. X and Y are chosen separately from the
    ''' position's column and row; with Origin (0, 0) and Corner (4, 2), XMidYMax gives (2, 2).
    ''' </summary>
    Default Public ReadOnly Property PointAt(ByVal pos As Position) As PointR
        Get
            Dim p As PointR
            Select Case pos
                Case Position.XMinYMin, Position.XMinYMid, Position.XMinYMax
                    p.X = Origin.X
                Case Position.XMidYMin, Position.XMidYMid, Position.XMidYMax
                    p.X = (Origin.X + Corner.X) / 2
                Case Position.XMaxYMin, Position.XMaxYMid, Position.XMaxYMax
                    p.X = Corner.X
            End Select
            Select Case pos
                Case Position.XMinYMin, Position.XMidYMin, Position.XMaxYMin
                    p.Y = Origin.Y
                Case Position.XMinYMid, Position.XMidYMid, Position.XMaxYMid
                    p.Y = (Origin.Y + Corner.Y) / 2
                Case Position.XMinYMax, Position.XMidYMax, Position.XMaxYMax
                    p.Y = Corner.Y
            End Select
            Return p
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Multiplies the current width and height separately; a 4 by 2 box scaled by (0.5, 2) about
    ''' XMidYMid keeps its center and becomes 2 by 4.
    ''' </summary>
    Public Sub ScaleAbout(ByVal pScale As PointR, ByVal pos As Position)
        Dim pSize As PointR = New PointR(XSize * pScale.X, YSize * pScale.Y)
        SizeAbout(pSize, pos)
    End Sub
    ''' <summary>
    ''' Gives the rectangle that size while the point at pos stays where it was.
    ''' </summary>
    Public Sub SizeAbout(ByVal size As PointR, ByVal pos As Position)
        ' The anchor must be read before Corner changes, because afterwards PointAt would describe
        ' the resized box.
        Dim p As PointR = PointAt(pos)
        Corner.X = Origin.X + size.X
        Corner.Y = Origin.Y + size.Y
        MoveTo(p, pos)
    End Sub
#Region "move and enclose"
    ''' <summary>
    ''' Both sizes are saved first because Origin is overwritten before Corner is rebuilt from it.
    ''' Moving a 4 by 2 box so XMaxYMid lands on (10, 10) gives Origin (6, 9) and Corner (10, 11).
    ''' </summary>
    Public Sub MoveTo(ByVal p As PointR, ByVal pos As Position)
        Dim xs As Double = XSize
        Dim ys As Double = YSize
        Select Case pos
            Case Position.XMinYMin, Position.XMinYMid, Position.XMinYMax
                Origin.X = p.X
            Case Position.XMidYMin, Position.XMidYMid, Position.XMidYMax
                Origin.X = p.X - xs / 2
            Case Position.XMaxYMin, Position.XMaxYMid, Position.XMaxYMax
                Origin.X = p.X - xs
        End Select
        Corner.X = Origin.X + xs
        Select Case pos
            Case Position.XMinYMin, Position.XMidYMin, Position.XMaxYMin
                Origin.Y = p.Y
            Case Position.XMinYMid, Position.XMidYMid, Position.XMaxYMid
                Origin.Y = p.Y - ys / 2
            Case Position.XMinYMax, Position.XMidYMax, Position.XMaxYMax
                Origin.Y = p.Y - ys
        End Select
        Corner.Y = Origin.Y + ys
    End Sub
    ''' <summary>
    ''' Only the sides the point lies beyond are pushed out, so a point already inside changes
    ''' nothing.
    ''' </summary>
    Public Sub EnclosePoint(ByVal p As PointR)
        If p.X < Origin.X Then Origin.X = p.X
        If p.Y < Origin.Y Then Origin.Y = p.Y
        If p.X > Corner.X Then Corner.X = p.X
        If p.Y > Corner.Y Then Corner.Y = p.Y
    End Sub
#End Region
#Region "hit test"
    ''' <summary>
    ''' The boxes miss only if one lies wholly past an edge of the other; because the tests are
    ''' strict, shared edges or corners count as a hit.
    ''' </summary>
    Public Function HitTest(ByVal r As RectangleR) As Boolean
        If Origin.X > r.Corner.X OrElse _
            Origin.Y > r.Corner.Y OrElse _
            Corner.X < r.Origin.X OrElse _
            Corner.Y < r.Origin.Y Then Return False
        Return True
    End Function
    Public Function Contains(ByVal x As Double, ByVal y As Double) As Boolean
        If Origin.X > x OrElse _
            Corner.X < x OrElse _
            Origin.Y > y OrElse _
            Corner.Y < y Then Return False
        Return True
    End Function
    Public Function Contains(ByVal p As PointR) As Boolean
        If Origin.X > p.X OrElse _
            Corner.X < p.X OrElse _
            Origin.Y > p.Y OrElse _
            Corner.Y < p.Y Then Return False
        Return True
    End Function
#End Region
#Region "clipping"
    Public Sub Clip(ByRef x As Double, ByRef y As Double)
        If x < Origin.X Then x = Origin.X
        If x > Corner.X Then x = Corner.X
        If y < Origin.Y Then y = Origin.Y
        If y > Corner.Y Then y = Corner.Y
    End Sub
    Public Sub Clip(ByRef p As PointR)
        If p.X < Origin.X Then p.X = Origin.X
        If p.X > Corner.X Then p.X = Corner.X
        If p.Y < Origin.Y Then p.Y = Origin.Y
        If p.Y > Corner.Y Then p.Y = Corner.Y
    End Sub
    ''' <summary>
    ''' Cohen-Sutherland style loop: each pass moves one outside endpoint onto an edge line and
    ''' recomputes its code. A shared bit means both ends are past the same edge, so False is
    ''' returned. Two zero codes mean the trimmed p1 and p2 are inside. For box (0, 0)-(10, 10) and
    ''' segment (-5, 5)-(5, 5), p1 has code XMin, Divide moves it to (0, 5), its code becomes 0, and
    ''' True is returned.
    ''' </summary>
    Public Function Clip(ByRef p1 As PointR, ByRef p2 As PointR) As Boolean
        Dim code1 As Integer = Code(p1)
        Dim code2 As Integer = Code(p2)
        Do
            If (code1 And code2) <> 0 Then Return False
            If code1 = 0 AndAlso code2 = 0 Then Return True
            If code1 <> 0 Then
                Divide(p1, p2, code1)
                code1 = Code(p1)
            ElseIf code2 <> 0 Then
                Divide(p2, p1, code2)
                code2 = Code(p2)
            End If
        Loop
    End Function
    ''' <summary>
    ''' Builds a four-bit outside code; ElseIf is enough because a point cannot be both below Origin
    ''' and above Corner on one axis.
    ''' </summary>
    Private Function Code(ByVal p As PointR) As Integer
        Dim c As Integer = 0
        If p.X < Origin.X Then
            c = c Or XYCodeMask.XMin
        ElseIf p.X > Corner.X Then
            c = c Or XYCodeMask.XMax
        End If
        If p.Y < Origin.Y Then
            c = c Or XYCodeMask.YMin
        ElseIf p.Y > Corner.Y Then
            c = c Or XYCodeMask.YMax
        End If
        Return c
    End Function
    ''' <summary>
    ''' Slides p1 along the segment toward p2 onto the edge named by the first set bit, testing X
    ''' edges before Y edges. The denominator cannot be zero, because if p2 were past the same edge,
    ''' the shared bit would have ended Clip before this call.
    ''' </summary>
    Private Sub Divide(ByRef p1 As PointR, ByVal p2 As PointR, ByVal c As Integer)
        If (c And XYCodeMask.XMin) <> 0 Then
            p1.Y += (p2.Y - p1.Y) * (Origin.X - p1.X) / (p2.X - p1.X)
            p1.X = Origin.X
        ElseIf (c And XYCodeMask.XMax) <> 0 Then
            p1.Y += (p2.Y - p1.Y) * (Corner.X - p1.X) / (p2.X - p1.X)
            p1.X = Corner.X
        ElseIf (c And XYCodeMask.YMin) <> 0 Then
            p1.X += (p2.X - p1.X) * (Origin.Y - p1.Y) / (p2.Y - p1.Y)
            p1.Y = Origin.Y
        ElseIf (c And XYCodeMask.YMax) <> 0 Then
            p1.X += (p2.X - p1.X) * (Corner.Y - p1.Y) / (p2.Y - p1.Y)
            p1.Y = Corner.Y
        End If
    End Sub
#End Region
    ''' <summary>
    ''' One bit per edge: 1, 2, 4 and 8.
    ''' </summary>
    Private Enum XYCodeMask
        XMin = 1
        XMax = XMin << 1
        YMin = XMax << 1
        YMax = YMin << 1
    End Enum
End Structure
