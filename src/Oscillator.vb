Option Explicit On

Imports System

''' <summary>Parametric curve as a lissajou figure oscillator </summary>
Public Class Oscillator

#Region "Public Class methods"

    ''' <summary>New Oscillator from params</summary>
    Public Sub New(ByVal amplitude As PointR, ByVal frequency As PointR, ByVal phaseDiff As Double)
        Me.m_Amplitude = amplitude
        Me.m_Frequency = frequency
        Me.m_PhaseDiff = phaseDiff
    End Sub

    ''' <summary>New Oscillator from params</summary>
    Public Sub New(ByVal xAmplitude As Double, ByVal yAmplitude As Double, ByVal xFrequency As Double, ByVal yFrequency As Double, ByVal phaseDiff As Double)
        Me.m_Amplitude.X = xAmplitude
        Me.m_Amplitude.Y = yAmplitude
        Me.m_Frequency.X = xFrequency
        Me.m_Frequency.Y = yFrequency
        Me.m_PhaseDiff = phaseDiff
    End Sub

    ''' <summary>Clone this Oscillator</summary>
    Public Function Clone() As Oscillator
        Return New Oscillator(Me.Amplitude, Me.Frequency, Me.PhaseDiff)
    End Function
#End Region

#Region "Public Instance properties"
    ''' <summary>Amplitude factors of the original curve</summary>
    Public ReadOnly Property Amplitude() As PointR
        Get
            ' PointR is a structure, so callers get a copy and cannot change the curve through
            ' this property.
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
#End Region

#Region "Public Instance methods"
    ''' <summary>Coordinate at a particular angle</summary>
    Public Function CurvePoint(ByVal angle As Double) As PointR
        ' Only x carries the phase offset. With equal amplitudes, equal frequencies and a
        ' phase of pi/2, the figure is a circle.
        Dim x As Double = Me.m_Amplitude.X * System.Math.Sin(Me.m_Frequency.X * angle + Me.m_PhaseDiff)
        Dim y As Double = Me.m_Amplitude.Y * System.Math.Sin(Me.m_Frequency.Y * angle)
        Return New PointR(x, y)
    End Function

    ''' <summary>Create array of points representing the parametric curve</summary>
    Public Function GenerateCurve(ByVal points As Integer) As PointR()
        Dim i As Integer
        Dim curve(points - 1) As PointR
        ' Dividing by points - 1 puts the first sample at angle 0 and the last at 2*pi, so
        ' integer frequencies give a closed curve; 5 points step by pi/2. Zero points returns
        ' an empty array. One point gives a single NaN point, since 0 times infinity is NaN.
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
#End Region

End Class
