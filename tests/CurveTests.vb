''' <summary>
''' Checks the parametric curves, and their parallels at distance k, against points worked out by
''' hand. Each curve is probed both through CurvePoint at a chosen angle and through
''' GenerateCurve(n), whose n points span the whole closing range with both ends, so each closed
''' curve here ends where it starts. OffsetAlongNormal checks a parallel point against its base
''' curve.
''' </summary>
Public Class CurveTests
    <Fact>
    Public Sub CycloidsTraceClosedCurvesBetweenTheirRadii()
        ' Radii of (3 + 1) ± 1 × 0.5 give 4.5 and 3.5, and angle 0 lies on the inner one.
        Dim epi As New Epicycloid(3, 1, 0.5)
        Near(epi.CurvePoint(0), 3.5, 0)
        Near(epi.CurvePoint(Math.PI / 2), -0.5, 4)
        Assert.Equal(4.5, epi.OuterRadius)
        Assert.Equal(3.5, epi.InnerRadius)
        Dim curve As PointR() = New Epicycloid(5, 2, 0.5).GenerateCurve(9)
        Near(curve(8), curve(0).X, curve(0).Y)
        ' Here (3 − 1) ± 1 × 0.5 give 2.5 and 1.5, and angle 0 lies on the outer one.
        Dim hypo As New Hypocycloid(3, 1, 0.5)
        Near(hypo.CurvePoint(0), 2.5, 0)
        Near(hypo.CurvePoint(Math.PI / 2), -0.5, 2)
        Assert.Equal(2.5, hypo.OuterRadius)
        Assert.Equal(1.5, hypo.InnerRadius)
        curve = hypo.GenerateCurve(4)
        Near(curve(3), 2.5, 0)
        ' More revolutions than cusps: the path radius is negative and its size is used.
        Assert.Equal(2.0, New Hypocycloid(1, 2, 0.5).OuterRadius)
    End Sub

    <Fact>
    Public Sub ParallelCycloidsLieKAlongTheNormal()
        Dim epi As New Epicycloid(3, 1, 0.5)
        Dim hypo As New Hypocycloid(3, 1, 0.5)
        Dim epiK As New EpicycloidParallel(3, 1, 0.5, 0.25)
        Dim hypoK As New HypocycloidParallel(3, 1, 0.5, 0.25)
        Near(epiK.CurvePoint(0), 3.75, 0)
        For Each a As Double In {0.3, 1.7, 4.0}
            OffsetAlongNormal(epi.CurvePoint(a), epi.CurvePoint(a + 0.000001), epiK.CurvePoint(a), 0.25)
            OffsetAlongNormal(hypo.CurvePoint(a), hypo.CurvePoint(a + 0.000001), hypoK.CurvePoint(a), 0.25)
        Next
        Dim curve As PointR() = epiK.GenerateCurve(5)
        Near(curve(4), 3.75, 0)
        curve = hypoK.GenerateCurve(5)
        Near(curve(4), curve(0).X, curve(0).Y)
        ' More revolutions than cusps: the radii use the size of the path radius, as Hypocycloid's do.
        hypoK = New HypocycloidParallel(2, 5, 0.1, 1)
        ' |2 − 5| ± 5 × 0.1 gives 3.5 and 2.5.
        Assert.Equal(3.5, hypoK.OuterRadius, 12)
        Assert.Equal(2.5, hypoK.InnerRadius, 12)
    End Sub

    ''' <summary>
    ''' The shifted point must be k from the base and square to the short chord ahead; the chord
    ''' only approximates the tangent, hence the six places.
    ''' </summary>
    Private Sub OffsetAlongNormal(ByVal p As PointR, ByVal ahead As PointR, ByVal shifted As PointR, ByVal k As Double)
        Assert.Equal(k, p.DistanceTo(shifted), 9)
        Dim tangent As New VectorR(p, ahead)
        Assert.Equal(0.0, tangent.DotProduct(New VectorR(p, shifted)), 6)
    End Sub

    <Fact>
    Public Sub ParallelCurvesKeepThePointWhereTheDerivativeVanishes()
        ' Delta 1 puts a cusp at angle 0.
        Near(New EpicycloidParallel(3, 1, 1.0, 0.5).CurvePoint(0), 3, 0)
        ' With no normal at a cusp the point stays on the base curve: (3 + 1) − 1 = 3 for the
        ' epicycloid and (3 − 1) + 1 = 3 here.
        Near(New HypocycloidParallel(3, 1, 1.0, 0.5).CurvePoint(0), 3, 0)
        ' Zero frequencies make the Lissajous figure stand still.
        Near(New OscillatorParallel(1, 1, 0, 0, Math.PI / 2, 0.5).CurvePoint(1), 1, 0)
    End Sub

    <Fact>
    Public Sub LissajousFiguresAndTheirParallels()
        Dim circle As New Oscillator(1, 1, 1, 1, Math.PI / 2)
        Near(circle.CurvePoint(0), 1, 0)
        Near(circle.CurvePoint(Math.PI / 2), 0, 1)
        ' The expected point matches 2 sin(π/4) = √2 and 3 sin(2 × π/4) = 3.
        Near(New Oscillator(New PointR(2, 3), New PointR(1, 2), 0).CurvePoint(Math.PI / 4), Math.Sqrt(2), 3)
        Dim curve As PointR() = circle.GenerateCurve(5)
        Near(curve(2), -1, 0)
        Near(curve(4), 1, 0)
        Dim ring As New OscillatorParallel(New PointR(1, 1), New PointR(1, 1), Math.PI / 2, 0.5)
        Near(ring.CurvePoint(0), 1.5, 0)
        Near(ring.CurvePoint(Math.PI / 2), 0, 1.5)
        curve = ring.GenerateCurve(5)
        Near(curve(3), 0, -1.5)
    End Sub

    <Fact>
    Public Sub RosesCloseOverTheRangeTheirParityGives()
        Dim odd As New Rose(3, 1, 2)
        ' r = 2 cos(π) = −2 points back through the origin: −2 × (cos π/3, sin π/3) = (−1, −√3).
        Near(odd.CurvePoint(Math.PI / 3), -1, -Math.Sqrt(3))
        ' The odd ratio 3/1 closes after π, so four points step by π/3.
        Dim curve As PointR() = odd.GenerateCurve(4)
        Near(curve(1), -1, -Math.Sqrt(3))
        Near(curve(3), 2, 0)
        ' 2/1 spans 2π: the middle of 5 points is at π.
        Near(New Rose(2, 1, 1).GenerateCurve(5)(2), -1, 0)
        ' 1/2 spans 2π times the denominator.
        Near(New Rose(1, 2, 1).GenerateCurve(3)(1), -1, 0)
        Dim shifted As New RoseParallel(3, 1, 2, 0.5)
        Near(shifted.CurvePoint(0), 2.5, 0)
        curve = shifted.GenerateCurve(4)
        Near(curve(3), 2.5, 0)
        ' The base point at π, (−1, 0), moves outward by 0.5.
        Near(New RoseParallel(2, 1, 1, 0.5).GenerateCurve(5)(2), -1.5, 0)
    End Sub

    <Fact>
    Public Sub GearTeethSwingBetweenTheRadii()
        Dim g As New Gear(4, 10, 2)
        Near(g.CurvePoint(0), 10, 0)
        ' The radius peaks at π/8 and dips at 3π/8, by tanh(2)/2 either side of 10.
        Assert.Equal(10 + Math.Tanh(2) / 2, g.CurvePoint(Math.PI / 8).DistanceToOrigin, 12)
        Assert.Equal(10 - Math.Tanh(2) / 2, g.CurvePoint(3 * Math.PI / 8).DistanceToOrigin, 12)
        Dim curve As PointR() = g.GenerateCurve(9)
        Near(curve(8), 10, 0)
        Near(curve(2), 0, 10)
    End Sub
End Class
