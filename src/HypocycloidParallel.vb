''' <summary>
''' Traces a curve offset by distance K from the hypocycloid drawn by the same formula for these
''' cusps, revolutions and delta. CurvePoint evaluates the base point and its derivative in the
''' angle, then shifts the point K units along the unit normal. GenerateCurve samples it over
''' 2π·Revolutions. T3 caches offset/R2 for the derivative.
''' </summary>
Public Class HypocycloidParallel
    Private m_Cusps As Integer
    Private m_Revolutions As Integer
    Private m_Delta As Double

    Private m_R1 As Double
    Private m_R2 As Double
    Private m_Offset As Double
    Private m_T1 As Double
    Private m_T2 As Double
    Private m_T3 As Double
    Private m_K As Double

    Public Sub New(ByVal cusps As Integer, ByVal revolutions As Integer, ByVal delta As Double, ByVal k As Double)
        m_Cusps = cusps
        m_Revolutions = revolutions
        m_Delta = delta
        m_R1 = m_Cusps
        m_R2 = m_Revolutions
        m_K = k
        m_Offset = m_Delta * m_R2
        m_T1 = m_R1 - m_R2
        m_T2 = m_T1 / m_R2
        m_T3 = m_Offset / m_R2
    End Sub


    Public Function Clone() As HypocycloidParallel
        Return New HypocycloidParallel(Cusps, Revolutions, Delta, K)
    End Function

    Public ReadOnly Property Cusps() As Integer
        Get
            Return m_Cusps
        End Get
    End Property

    Public ReadOnly Property Revolutions() As Integer
        Get
            Return m_Revolutions
        End Get
    End Property


    Public ReadOnly Property OuterRadius() As Double
        Get
            Return Math.Abs(m_T1) + m_Offset
        End Get
    End Property

    Public ReadOnly Property InnerRadius() As Double
        Get
            Return Math.Abs(m_T1) - m_Offset
        End Get
    End Property

    Public ReadOnly Property Delta() As Double
        Get
            Return m_Delta
        End Get
    End Property

    Public ReadOnly Property K() As Double
        Get
            Return m_K
        End Get

    End Property


    Public Function CurvePoint(ByVal angle As Double) As PointR
        Dim smallAngle As Double
        Dim cosAngle As Double
        Dim d As Double
        Dim e As Double
        Dim f As Double
        Dim g As Double
        Dim sinAngle As Double
        Dim cosSmallAngle As Double
        Dim sinSmallAngle As Double

        Dim h As Double

        smallAngle = angle * m_T2
        cosAngle = Math.Cos(angle)
        sinAngle = Math.Sin(angle)
        cosSmallAngle = Math.Cos(smallAngle)
        sinSmallAngle = Math.Sin(smallAngle)
        f = m_T1 * cosAngle + m_Offset * cosSmallAngle
        g = m_T1 * sinAngle - m_Offset * sinSmallAngle
        ' (d, e) is the derivative of (f, g) in the angle. The sine term adds here because the
        ' base x adds offset·cos(smallAngle).
        d = -m_T1 * (sinAngle + sinSmallAngle * m_T3)
        e = m_T1 * (cosAngle - cosSmallAngle * m_T3)
        h = Math.Sqrt(d * d + e * e)
        ' At a cusp the derivative vanishes: with 3, 1, 1 at angle 0, d = -2·(0 + 0) = 0 and e =
        ' 2·(1 - 1) = 0. The base point is returned unshifted.
        If h = 0.0 Then
            Return New PointR(f, g)
        Else
            ' (e, -d)/h is the unit normal to the right of travel, so the sign of K picks the
            ' side.
            Return New PointR(f + m_K * e / h, g - m_K * d / h)
        End If

    End Function

    Public Function GenerateCurve(ByVal points As Integer) As PointR()
        Dim pt(points - 1) As PointR
        Dim i As Integer
        Dim delta As Double

        delta = (2 * Math.PI * Revolutions) / (points - 1)
        For i = 0 To points - 1
            pt(i) = CurvePoint(i * delta)
        Next
        Return pt

    End Function
End Class
