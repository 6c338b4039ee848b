Option Explicit On

Imports System

''' <summary>Parametric curve as a lissajou figure with parallel line local to each point on the curve</summary>
Public Class OscillatorParallel

#Region "Public Class methods"

    ''' <summary>New OscillatorParallel from params</summary>
    Public Sub New(ByVal amplitude As PointR, ByVal frequency As PointR, ByVal phaseDiff As Double, ByVal k As Double)
        Me.m_Amplitude = amplitude
        Me.m_Frequency = frequency
        Me.m_PhaseDiff = phaseDiff
        Me.m_K = k
    End Sub

    ''' <summary>New OscillatorParallel from params</summary>
    Public Sub New(ByVal xAmplitude As Double, ByVal yAmplitude As Double, ByVal xFrequency As Double, ByVal yFrequency As Double, ByVal phaseDiff As Double, ByVal k As Double)
        Me.m_Amplitude.X = xAmplitude
        Me.m_Amplitude.Y = yAmplitude
        Me.m_Frequency.X = xFrequency
        Me.m_Frequency.Y = yFrequency
        Me.m_PhaseDiff = phaseDiff
        Me.m_K = k
    End Sub

    ''' <summary>Clone this OscillatorParallel</summary>
    Public Function Clone() As OscillatorParallel
        Return New OscillatorParallel(Me.Amplitude, Me.Frequency, Me.PhaseDiff, Me.K)
    End Function
#End Region

#Region "Public Instance properties"
    ''' <summary>Amplitude factors of the original curve</summary>
    Public ReadOnly Property Amplitude() As PointR
        Get
            Return Me.m_Amplitude
        End Get
    End Property

    ''' <summary>Frequency factors of the original curve</summary>
    Public ReadOnly Property Frequency() As PointR
        Get
            Return Me.m_Frequency
        End Get
    End Property

    ''' <summary>Angle displacement between x and y</summary>
    Public ReadOnly Property PhaseDiff() As Double
        Get
            Return Me.m_PhaseDiff
        End Get
    End Property

    ''' <summary>Hypotenuse factor of the line origined on the curve and parallel to the tangent</summary>
    Public ReadOnly Property K() As Double
        Get
            Return Me.m_K
        End Get
    End Property
#End Region

#Region "Public Instance methods"
    ''' <summary>Coordinate at a particular angle</summary>
    Public Function CurvePoint(ByVal angle As Double) As PointR
        Dim A, B, C, D, E, F As Double
        Dim SinX As Double = System.Math.Sin(Me.m_Frequency.X * angle + Me.m_PhaseDiff)
        Dim SinY As Double = System.Math.Sin(Me.m_Frequency.Y * angle)
        ' A and B are the cosines, used for the derivative of each coordinate.
        A = System.Math.Cos(Me.m_Frequency.X * angle + Me.m_PhaseDiff)
        B = System.Math.Cos(Me.m_Frequency.Y * angle)
        'Set origin point
        E = Me.m_Amplitude.X * SinX
        F = Me.m_Amplitude.Y * SinY
        'Set hypotenuse catheti
        C = Me.m_Amplitude.X * Me.m_Frequency.X * A
        D = Me.m_Amplitude.Y * Me.m_Frequency.Y * B
        'Set hypotenuse displacement
        Dim Hypot As Double = System.Math.Sqrt(C * C + D * D)
        ' At a stationary point the tangent has no direction, so no offset is applied and the
        ' curve point itself is returned.
        If Hypot = 0.0 Then Return New PointR(E, F)
        ' (D, -C) divided by the length is the unit normal, the tangent turned a quarter turn
        ' clockwise, so the point sits at distance |K| from the curve. A tangent of (1,0) with
        ' K=2 gives an offset of (0,-2).
        Return New PointR(E + Me.m_K * D / Hypot, F - Me.m_K * C / Hypot)
    End Function

    ''' <summary>Create array of points representing the parametric curve</summary>
    Public Function GenerateCurve(ByVal points As Integer) As PointR()
        Dim i As Integer
        Dim curve(points - 1) As PointR
        ' Same sampling as Oscillator.GenerateCurve: the first point is at angle 0 and the
        ' last at 2*pi.
        Dim da As Double = 2.0 * System.Math.PI / (points - 1)
        For i = 0 To points - 1
            curve(i) = Me.CurvePoint(i * da)
        Next i
        Return curve
    End Function

#End Region

#Region "Private Instance fields"
    Private m_Amplitude As PointR
    Private m_Frequency As PointR
    Private m_PhaseDiff As Double
    Private m_K As Double
#End Region

End Class
