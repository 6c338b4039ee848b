''' <summary>
''' Traces a curve parallel to the rose of Rose by pushing each rose point a distance K along the
''' curve's unit normal. GenerateCurve samples it over the same angle range that Rose uses.
''' </summary>
Public Class RoseParallel
    Private m_Numerator As Integer
    Private m_Denominator As Integer
    Private m_AngleFactor As Double
    Private m_Radius As Double
    Private m_K As Double
    Public Sub New(ByVal numerator As Integer, ByVal denominator As Integer, ByVal radius As Double, ByVal k As Double)
        m_Numerator = numerator
        m_Denominator = denominator
        m_Radius = radius
        m_K = k
        m_AngleFactor = m_Numerator / m_Denominator
    End Sub
    Public Function Clone() As RoseParallel
        Return New RoseParallel(Numerator, Denominator, Radius, K)
    End Function
    Public ReadOnly Property Numerator() As Integer
        Get
            Return m_Numerator
        End Get
    End Property
    Public ReadOnly Property Denominator() As Integer
        Get
            Return m_Denominator
        End Get
    End Property
    Public ReadOnly Property Radius() As Double
        Get
            Return m_Radius
        End Get
    End Property
    Public ReadOnly Property K() As Double
        Get
            Return m_K
        End Get
    End Property
    Public Function CurvePoint(ByVal angle As Double) As PointR
        Dim r As Double = m_Radius * System.Math.Cos(m_AngleFactor * angle)
        Dim cosa As Double = System.Math.Cos(angle)
        Dim sina As Double = System.Math.Sin(angle)
        Dim x0 As Double = r * cosa
        Dim y0 As Double = r * sina
        ' rr is the derivative of r with respect to the angle, and (dx, dy) is the tangent of the
        ' Cartesian curve, obtained by the product rule.
        Dim rr As Double = -m_AngleFactor * m_Radius * System.Math.Sin(m_AngleFactor * angle)
        Dim dx As Double = rr * cosa - r * sina
        Dim dy As Double = rr * sina + r * cosa
        Dim sz As Double = System.Math.Sqrt(dx * dx + dy * dy)
        ' Where the tangent vanishes there is no normal direction, so the unshifted point is
        ' returned.
        If sz = 0 Then
            Return New PointR(x0, y0)
        Else
            ' (dy, -dx) / sz is the unit tangent turned by -90°, so a positive K shifts to the
            ' right of the direction of travel in y-up axes and a negative K shifts to the left.
            Return New PointR(x0 + m_K * dy / sz, y0 - m_K * dx / sz)
        End If
    End Function
    Public Function GenerateCurve(ByVal points As Integer) As PointR()
        Dim p(points - 1) As PointR
        Dim range As Double = Math.PI
        ' Same parity test as in Rose: an odd product closes after π times Denominator.
        If Numerator * Denominator Mod 2 = 0 Then
            range *= 2
        End If
        Dim angleIncr As Double = range * Denominator / (points - 1)
        For i As Integer = 0 To points - 1
            p(i) = CurvePoint(i * angleIncr)
        Next
        Return p
    End Function
End Class
