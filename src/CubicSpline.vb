' Holds a growable list of points and samples a cubic spline through all of them, fitting x and y
' separately against the point index. GenerateCurve creates a CubicSplineIterator; its Reset
' copies the coordinates, has Coef solve each axis for per-segment coefficients, and sets the
' step. GetPoint then evaluates one sample per call. Segments are one parameter unit apart, so
' each piece runs u from 0 to 1 however far apart the points lie.
Partial Public Class CubicSpline
    Private m_Knots() As PointR
    Private m_Count As Integer = 0

    Public Sub AddKnot(ByVal p As PointR)
        ReDim Preserve m_Knots(m_Count)
        m_Knots(m_Count) = p
        m_Count = m_Count + 1
    End Sub

    Public Sub DeleteKnot(ByVal pos As Integer)
        Dim i As Integer

        ' A position at or beyond Count is ignored. Later points shift down, and the array becomes
        ' Nothing once empty.
        If pos < m_Count Then
            For i = pos + 1 To m_Count - 1
                m_Knots(i - 1) = m_Knots(i)
            Next i
            m_Count = m_Count - 1
            If m_Count = 0 Then
                m_Knots = Nothing
            Else
                ReDim Preserve m_Knots(m_Count - 1)
            End If

        End If
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return m_Count
        End Get
    End Property

    Default Public ReadOnly Property Knot(ByVal pos As Integer) As PointR
        Get
            Return m_Knots(pos)
        End Get
    End Property


    Public Function GenerateCurve(ByVal points As Integer) As PointR()
        Dim pt(points - 1) As PointR
        Dim i As Integer
        Dim cubicSpline As CubicSplineIterator

        ' With fewer than 3 points or samples, Reset is never called and each GetPoint returns the
        ' default PointR.
        cubicSpline = New CubicSplineIterator(Me, points)
        For i = 0 To points - 1
            pt(i) = cubicSpline.GetPoint
        Next
        Return pt


    End Function

    Partial Private Class CubicSplineIterator
        Private m_CubicSpline As CubicSpline
        Private m_Count As Integer
        Private m_K As Integer

        Private m_Bx() As Double
        Private m_Cx() As Double
        Private m_Dx() As Double
        Private m_Fx() As Double

        Private m_By() As Double
        Private m_Cy() As Double
        Private m_Dy() As Double
        Private m_Fy() As Double

        Private m_Delta As Double
        Private m_U As Double
        Private m_Points As Integer
        Private m_Current As Integer

        Public Sub New(ByVal cubicSpline As CubicSpline, ByVal points As Integer)
            If cubicSpline.Count >= 3 AndAlso points >= 3 Then
                m_CubicSpline = cubicSpline
                m_Points = points
                Reset()

            End If
        End Sub

        Public Sub Reset()
            Dim i As Integer

            ' Coefficients are rebuilt from the spline's current points, so calling Reset picks up
            ' points added or deleted since.
            m_Count = m_CubicSpline.Count
            ReDim m_Fx(m_Count - 1), m_Bx(m_Count - 1), m_Cx(m_Count - 1), m_Dx(m_Count - 1)
            ReDim m_Fy(m_Count - 1), m_By(m_Count - 1), m_Cy(m_Count - 1), m_Dy(m_Count - 1)
            For i = 0 To m_Count - 1
                m_Fx(i) = m_CubicSpline(i).X
                m_Fy(i) = m_CubicSpline(i).Y
            Next i
            Coef(m_Fx, m_Count, m_Bx, m_Cx, m_Dx)
            Coef(m_Fy, m_Count, m_By, m_Cy, m_Dy)
            ' Count - 1 segments are stepped evenly, so the last point falls on the last knot.
            m_Delta = (m_Count - 1) / (m_Points - 1)
            m_K = 0
            m_U = 0
            m_Current = 0
        End Sub

        Public Function GetPoint() As PointR
            Dim s As Double

            If m_Current < m_Points Then
                ' Segment k at u in 0..1; the last point is segment Count - 2 at u = 1.
                s = m_Current * m_Delta
                ' For 4 points and 7 samples the step is 0.5. Sample 6 gives s = 3, which Int
                ' keeps at 3 and Min clamps to 2, so u = 1.
                m_K = Math.Min(Int(s), m_Count - 2)
                m_U = s - m_K
                ' Horner form of f + b·u + c·u² + d·u³ for segment k.
                GetPoint = New PointR( _
                    m_Fx(m_K) + m_U * (m_Bx(m_K) + m_U * (m_Cx(m_K) + m_U * m_Dx(m_K))), _
                    m_Fy(m_K) + m_U * (m_By(m_K) + m_U * (m_Cy(m_K) + m_U * m_Dy(m_K))))
                m_Current = m_Current + 1
            End If
        End Function

        ''' <summary>
        ''' Solves a tridiagonal system at unit spacing. Its right side holds second differences,
        ''' with 4 on the diagonal and 1 off it. The end rows use -1 and third-difference estimates,
        ''' or zero when n = 3. Elimination writes the off-diagonal 1 as a literal, so d serves only
        ''' as scratch until the final loop.
        ''' </summary>
        Private Sub Coef(ByRef f() As Double, ByVal n As Integer, ByRef b() As Double, ByRef c() As Double, ByRef d() As Double)
            Dim i As Integer

            d(0) = 1.0
            c(1) = f(1) - f(0)
            For i = 1 To n - 2
                d(i) = 1.0
                b(i) = 4.0
                c(i + 1) = f(i + 1) - f(i)
                c(i) = c(i + 1) - c(i)
            Next i
            b(0) = -1.0
            b(n - 1) = -1.0
            If n = 3 Then
                c(0) = 0.0
                c(n - 1) = 0.0
            Else
                c(0) = (c(2) / 2.0 - c(1) / 2.0) / 3.0
                c(n - 1) = -(c(n - 2) / 2.0 - c(n - 3) / 2.0) / 3.0
            End If
            ' Forward elimination, then back substitution, leave each c(i) holding that point's
            ' curvature term.
            For i = 1 To n - 1
                b(i) = b(i) - 1.0 / b(i - 1)
                c(i) = c(i) - c(i - 1) / b(i - 1)
            Next i
            c(n - 1) = c(n - 1) / b(n - 1)
            For i = n - 2 To 0 Step -1
                c(i) = (c(i) - c(i + 1)) / b(i)
            Next i
            ' Turns the solved values into per-segment coefficients: b is the slope, d the cubic
            ' term, and c is tripled into the quadratic term. GetPoint only reads indices up to
            ' Count - 2, so the last entries are filler.
            b(n - 1) = f(n - 1) - f(n - 2) + c(n - 2) + 2.0 * c(n - 1)
            For i = 0 To n - 2
                b(i) = f(i + 1) - f(i) - c(i + 1) - 2.0 * c(i)
                d(i) = c(i + 1) - c(i)
                c(i) = 3.0 * c(i)
            Next i
            c(n - 1) = 3.0 * c(n - 1)
            d(n - 1) = d(n - 2)

        End Sub

    End Class
End Class
