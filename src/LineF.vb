''' <summary>
''' Represents a straight line as Single coefficients of A·x + B·y + C = 0 and answers point and
''' line queries with PointF values. Normals, parallels and intersections are built from the
''' coefficients. AddPoint, SubPoint, Scale and Rotate change the coefficients in place.
''' Coefficients are never normalised, and every test compares exact values.
''' </summary>
Public Structure LineF
    Public A As Single
    Public B As Single
    Public C As Single

    Public Sub New(ByVal a As Single, ByVal b As Single, ByVal c As Single)
        Me.A = a
        Me.B = b
        Me.C = c
    End Sub

    Public Sub New(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        ' Points (0,0) and (1,1) give A = -1, B = 1, C = 0, i.e. y = x, and both points make the
        ' expression zero.
        A = y1 - y2
        B = x2 - x1
        C = x1 * y2 - y1 * x2
    End Sub

    Public Sub New(ByVal p1 As PointF, ByVal p2 As PointF)
        Me.New(p1.X, p1.Y, p2.X, p2.Y)
    End Sub

    Public Overloads Function Equals(ByVal l As LineF) As Boolean
        ' Scaled coefficients describe the same line but compare unequal.
        If Me.A <> l.A OrElse Me.B <> l.B OrElse Me.C <> l.C Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Overloads Overrides Function ToString() As String
        Return "A=" & Me.A.ToString & ", B=" & Me.B.ToString & ", C=" & Me.C.ToString
    End Function

    Public Function Normal(ByVal p As PointF) As LineF
        ' The normal direction becomes the new line's direction, and C is chosen so that p
        ' satisfies the new equation.
        Return New LineF(B, -A, A * p.Y - B * p.X)

    End Function

    Public Function Parallel(ByVal p As PointF) As LineF
        Return New LineF(-A, -B, (A * p.X + B * p.Y))

    End Function

    Public Function Side(ByVal p As PointF) As Single
        Return p.X * A + p.Y * B + C
    End Function

    Public Function Distance(ByVal p As PointF) As Single
        ' Side's value divided by the normal's length is a signed distance, positive where Side is
        ' positive.
        Return Side(p) / Math.Sqrt(A * A + B * B)
    End Function

    Public Function IsNormal(ByVal l As LineF) As Boolean
        Return (A * l.A + B * l.B = 0.0)
    End Function

    Public Function IsParallel(ByVal l As LineF) As Boolean
        Return (A * l.B - B * l.A = 0)
    End Function

    Public Function IsHorizontal() As Boolean
        Return (A = 0)
    End Function

    Public Function IsVertical() As Boolean
        Return (B = 0)
    End Function

    Public Function XIntercept() As PointF
        If A = 0 Then
            Return New PointF(Single.NaN, Single.NaN)
        Else
            Return New PointF(-C / A, 0)
        End If
    End Function

    Public Function YIntercept() As PointF
        If B = 0 Then
            Return New PointF(Single.NaN, Single.NaN)
        Else
            Return New PointF(0, -C / B)
        End If
    End Function

    Public Function Intersection(ByVal l As LineF) As PointF
        Dim d As Single

        ' Cramer's rule: a zero determinant means parallel or coincident lines and gives NaN. x =
        ' 1 (1, 0, -1) and y = 2 (0, 1, -2) meet at (1, 2).
        d = A * l.B - B * l.A
        If d = 0 Then
            Return New PointF(Single.NaN, Single.NaN)
        Else
            Return New PointF((B * l.C - C * l.B) / d, (C * l.A - A * l.C) / d)
        End If
    End Function

    Public Function Projection(ByVal p As PointF) As PointF
        Return Intersection(Normal(p))
    End Function

    Public Function Reflection(ByVal p As PointF) As PointF
        Dim pt As PointF

        pt = p
        ' p is scaled by -1 about the foot of its perpendicular on the line.
        pt.ScaleAbout(Projection(p), -1)
        Return pt
    End Function


    Public Sub AddPoint(ByVal p As PointF)
        ' Shifts the line by the vector p, so any point q on the old line gives q + p on the new
        ' one.
        C = C - (A * p.X + B * p.Y)
    End Sub

    Public Sub SubPoint(ByVal p As PointF)
        C = C + (A * p.X + B * p.Y)
    End Sub

    Public Sub Scale(ByVal rate As Single)
        ' Dividing only A and B scales the line about the origin: x = 1, as (1, 0, -1), with rate
        ' 2 becomes x = 2.
        A = A / rate
        B = B / rate
    End Sub

    Public Sub Rotate(ByVal angle As Single)
        Dim cosByAngle As Single
        Dim sinByAngle As Single
        Dim newA As Single

        cosByAngle = Math.Cos(angle)
        sinByAngle = Math.Sin(angle)
        ' Rotates the normal (A, B) counterclockwise while keeping C, which turns the line about
        ' the origin.
        newA = cosByAngle * Me.A - sinByAngle * Me.B
        Me.B = cosByAngle * Me.B + sinByAngle * Me.A
        Me.A = newA
    End Sub

End Structure
