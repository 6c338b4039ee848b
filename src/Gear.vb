''' <summary>
''' Draws a gear-like closed outline as a polar curve whose radius swings around A with Teeth lobes
''' per turn. B sets how square and how tall the teeth are.
''' </summary>
Public Class Gear
    Private m_Teeth As Integer
    Private m_A As Double
    Private m_B As Double

    Public Sub New(ByVal teeth As Integer, ByVal a As Double, ByVal b As Double)
        m_Teeth = teeth
        m_A = a
        m_B = b
    End Sub


    Public Function Clone() As Gear
        Return New Gear(Teeth, A, B)
    End Function

    Public ReadOnly Property Teeth() As Integer
        Get
            Return m_Teeth
        End Get
    End Property

    Public ReadOnly Property A() As Double
        Get
            Return m_A
        End Get
    End Property

    Public ReadOnly Property B() As Double
        Get
            Return m_B
        End Get
    End Property

    Public Function CurvePoint(ByVal angle As Double) As PointR
        Dim cusp As Double
        Dim radius As Double

        ' tanh keeps the radius within A ± tanh(B)/B, which stays inside A ± 1/B. A larger B
        ' flattens the tops and lowers the teeth; for example, A = 10 and B = 5 keep the radius
        ' between 9.8 and 10.2.
        cusp = m_B * Math.Sin(m_Teeth * angle)
        radius = Math.Tanh(cusp)
        radius = m_A + radius / m_B

        Return New PointR(radius * Math.Cos(angle), radius * Math.Sin(angle))
    End Function

    Public Function GenerateCurve(ByVal points As Integer) As PointR()
        Dim pt(points - 1) As PointR
        Dim i As Integer
        Dim delta As Double

        delta = (2 * Math.PI) / (points - 1)
        For i = 0 To points - 1
            pt(i) = CurvePoint(i * delta)
        Next
        Return pt
    End Function
End Class
