''' <summary>
''' Describes an ellipse by its center, its two semi-axes held as the X and Y of Radius, and a tilt
''' angle. CurvePoint maps a parameter angle to the axis-aligned point, rotates it by Tilt and moves
''' it to Center. The focus methods and GenerateCurve build on CurvePoint. Which semi-axis is major
''' is decided afresh on each call from the current Radius.
''' </summary>
Public Class Ellipse
    Public Center As PointR
    Public Radius As PointR

    Public Tilt As Double

    Public Sub New(ByVal center As PointR, ByVal radius As PointR, ByVal tilt As Double)
        Me.Center = center
        Me.Radius = radius
        Me.Tilt = tilt
    End Sub


    Public Function Clone() As Ellipse
        Return New Ellipse(Center, Radius, Tilt)
    End Function

    Public ReadOnly Property MajorAxis() As Double
        Get
            ' Equal semi-axes count as Y being major, since IsMajorAxisX needs X strictly larger.
            If IsMajorAxisX() Then
                Return Radius.X
            Else
                Return Radius.Y
            End If
        End Get
    End Property

    Public ReadOnly Property MinorAxis() As Double
        Get
            If IsMajorAxisX() Then
                Return Radius.Y
            Else
                Return Radius.X
            End If
        End Get
    End Property

    Public ReadOnly Property LinearEccentricity() As Double
        Get
            Dim answer As Double
            Dim a As Double
            Dim b As Double


            a = MajorAxis()
            b = MinorAxis()
            ' Focal distance c = sqrt(a² - b²). Semi-axes 5 and 3 give 4, and equal semi-axes give
            ' 0.
            answer = Math.Sqrt(a * a - b * b)
            Return answer
        End Get
    End Property

    Public Sub MoveTo(ByVal center As PointR)
        ' PRE: (x, y) is a point.
        ' POST: The ellipse has been moved to (x, y).
        Me.Center = center
    End Sub

    Public Sub Resize(ByVal radius As PointR)
        ' PRE: Radius is a point.
        ' POST: The ellipse has been resize to radius.
        Me.Radius = radius
    End Sub

    Public Sub Scale(ByVal rate As Double)
        Radius.Scale(rate)
    End Sub

    Public Function IsMajorAxisX() As Boolean
        Return (Radius.X > Radius.Y)
    End Function

    Public Function CurvePoint(ByVal angle As Double) As PointR
        Dim paramP As PointR

        paramP = New PointR(Radius.X * Math.Cos(angle), Radius.Y * Math.Sin(angle))
        paramP.Rotate(Tilt)
        paramP.Add(Center)
        Return paramP

    End Function

    ''' <summary>
    ''' The end of the major axis is passed to ScaleAbout with Center and the ratio c/a; for a = 5,
    ''' b = 3 the ratio is 0.8. F2 uses the opposite end of the same axis.
    ''' </summary>
    Public Function F1() As PointR
        If IsMajorAxisX() Then
            F1 = CurvePoint(0)
            F1.ScaleAbout(Center, LinearEccentricity() / Radius.X)
        Else
            F1 = CurvePoint(Math.PI / 2)
            F1.ScaleAbout(Center, LinearEccentricity() / Radius.Y)
        End If
    End Function

    Public Function F2() As PointR
        If IsMajorAxisX() Then
            F2 = CurvePoint(Math.PI)
            F2.ScaleAbout(Center, LinearEccentricity() / Radius.X)
        Else
            F2 = CurvePoint(3 * Math.PI / 2)
            F2.ScaleAbout(Center, LinearEccentricity() / Radius.Y)

        End If
    End Function

    Public Function GenerateCurve(ByVal points As Integer) As PointR()
        Dim pt(points - 1) As PointR
        Dim i As Integer
        Dim delta As Double

        ' The step 2π/(points - 1) puts the last sample at 2π, repeating the first and closing the
        ' outline. Five points give 0, π/2, π, 3π/2 and 2π.
        delta = (2 * Math.PI) / (points - 1)
        For i = 0 To points - 1
            pt(i) = CurvePoint(i * delta)
        Next
        Return pt

    End Function
End Class
