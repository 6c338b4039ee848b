''' <summary>
''' Traces a hypocycloid, or a hypotrochoid for other Delta, with Cusps and Revolutions as the fixed
''' and rolling radii. Delta is the traced point's distance from the rolling center in rolling
''' radii. The constructor caches the values that CurvePoint reuses.
''' </summary>
Public Class Hypocycloid
    Private m_Cusps As Integer
    Private m_Revolutions As Integer
    Private m_Delta As Double

    Private m_R1 As Double
    Private m_R2 As Double
    Private m_Offset As Double
    Private m_T1 As Double
    Private m_T2 As Double

    Public Sub New(ByVal cusps As Integer, ByVal revolutions As Integer, ByVal delta As Double)
        m_Cusps = cusps
        m_Revolutions = revolutions
        m_Delta = delta
        m_R1 = m_Cusps
        m_R2 = m_Revolutions
        m_Offset = m_Delta * m_R2
        ' T1 is negative when Revolutions exceeds Cusps, which is why the radius properties take
        ' its absolute value. For 3, 1, 1: T1 = 2, T2 = 2, offset 1, giving (3, 0) at angle 0 with
        ' outer radius 3 and inner radius 1.
        m_T1 = m_R1 - m_R2
        m_T2 = m_T1 / m_R2
    End Sub


    Public Function Clone() As Hypocycloid
        Return New Hypocycloid(Cusps, Revolutions, Delta)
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

    Public Function CurvePoint(ByVal angle As Double) As PointR
        Dim smallAngle As Double

        smallAngle = angle * m_T2
        Return New PointR(m_T1 * Math.Cos(angle) + m_Offset * Math.Cos(smallAngle), m_T1 * Math.Sin(angle) - m_Offset * Math.Sin(smallAngle))
    End Function

    Public Function GenerateCurve(ByVal points As Integer) As PointR()
        Dim pt(points - 1) As PointR
        Dim i As Integer
        Dim delta As Double

        ' T2·Revolutions equals Cusps - Revolutions, a whole number, so the sweep closes the
        ' curve.
        delta = (2 * Math.PI * Revolutions) / (points - 1)
        For i = 0 To points - 1
            pt(i) = CurvePoint(i * delta)
        Next
        Return pt
    End Function
End Class
