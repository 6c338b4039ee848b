''' <summary>
''' Traces a rose curve whose polar radius is Radius times cos((Numerator / Denominator) times the
''' angle). CurvePoint turns one angle into a Cartesian point, and GenerateCurve samples evenly
''' spaced angles over one full traversal.
''' </summary>
Public Class Rose
    Private m_Numerator As Integer
    Private m_Denominator As Integer
    Private m_AngleFactor As Double
    Private m_Radius As Double
    Public Sub New(ByVal numerator As Integer, ByVal denominator As Integer, ByVal radius As Double)
        m_Numerator = numerator
        m_Denominator = denominator
        m_Radius = radius
        ' VB's / returns a Double, so 3 and 2 give 1.5, not 1.
        m_AngleFactor = m_Numerator / m_Denominator
    End Sub
    Public Function Clone() As Rose
        Return New Rose(Numerator, Denominator, Radius)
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
    Public Function CurvePoint(ByVal angle As Double) As PointR
        Dim r As Double = m_Radius * System.Math.Cos(m_AngleFactor * angle)
        Return New PointR(r * System.Math.Cos(angle), r * System.Math.Sin(angle))
    End Function
    Public Function GenerateCurve(ByVal points As Integer) As PointR()
        Dim p(points - 1) As PointR
        Dim range As Double = Math.PI
        ' Mod binds after *, so the product's parity decides the range: 3/1 closes over π, while
        ' 2/1 needs 2π. The range is then stretched by Denominator.
        If Numerator * Denominator Mod 2 = 0 Then
            range *= 2
        End If
        ' The first and last samples fall at 0 and at the full range; points = 0 gives an empty
        ' array.
        Dim angleIncr As Double = range * Denominator / (points - 1)
        For i As Integer = 0 To points - 1
            p(i) = CurvePoint(i * angleIncr)
        Next
        Return p
    End Function
End Class
