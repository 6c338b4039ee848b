''' <summary>
''' Checks the three rectangle types, which keep their corners sorted, on hand-placed cases. It
''' covers placing and reading points by named Position, growing to enclose a point, overlap and
''' containment counting the border, scaling about a Position, and clipping points, rectangles and
''' line segments. Segment clipping moves both endpoints passed in onto the border and returns False
''' when no part of the segment lies inside.
''' </summary>
Public Class RectangleTests
    <Fact>
    Public Sub RectanglesPlaceMeasureEncloseAndHit()
        Dim r As New RectangleR(0, 0, 4, 2)
        Near(r.Size, 4, 2)
        Near(r.Center, 2, 1)
        Near(r(RectangleR.Position.XMaxYMid), 4, 1)
        Near(r.PointAt(RectangleR.Position.XMinYMax), 0, 2)
        Dim placed As New RectangleR(New PointR(10, 10), RectangleR.Position.XMidYMid, New PointR(4, 2))
        Assert.True(placed.Equals(New RectangleR(8, 9, 12, 11)))
        ' Placing the max corner at the origin gives (−4, −2) to (0, 0), and enclosing (1, −3)
        ' stretches it to (−4, −3) to (1, 0).
        r.MoveTo(New PointR(0, 0), RectangleR.Position.XMaxYMax)
        r.EnclosePoint(New PointR(1, -3))
        Assert.Equal("Origin=(X=-4, Y=-3), Corner=(X=1, Y=0)", r.ToString)
        ' Touching at the single corner (1, 0) counts as a hit.
        Assert.True(r.HitTest(New RectangleR(1, 0, 5, 5)))
        Assert.False(r.HitTest(New RectangleR(2, 0, 5, 5)))
        Assert.True(r.Contains(1, -3))
        Assert.False(r.Contains(New PointR(1.5, 0)))
        Dim p As New PointR(5, -10)
        r.Clip(p)
        Near(p, 1, -3)

        Dim f As New RectangleF(New PointF(1, 1), RectangleF.Position.XMinYMin, New PointF(2, 4))
        Near(f.Center, 2, 3)
        Near(f(RectangleF.Position.XMaxYMax), 3, 5)
        f.EnclosePoint(New PointF(0, 0))
        Assert.True(f.Equals(New RectangleF(0, 0, 3, 5)))
        Assert.True(f.Contains(3, 5))
        Assert.False(f.HitTest(New RectangleF(4, 0, 5, 1)))

        ' Integer bounds are inclusive: 0 to 9 is 10 wide, and the centre 4.5 drops to 4.
        Dim i As New RectangleI(0, 0, 9, 9)
        Assert.Equal(10, i.XSize)
        Assert.True(i.Center.Equals(New PointI(4, 4)))
        Dim inner As New RectangleI(5, 5, 20, 20)
        i.Clip(inner)
        Assert.True(inner.Equals(New RectangleI(5, 5, 9, 9)))
        Assert.False(i.Contains(10, 0))
    End Sub

    <Fact>
    Public Sub CornersGivenInAnyOrderAreSorted()
        Assert.True(New RectangleR(5, 4, 2, 1).Equals(New RectangleR(2, 1, 5, 4)))
        Assert.Equal("Origin=(X=2, Y=1), Corner=(X=5, Y=4)", New RectangleF(New PointF(5, 4), New PointF(2, 1)).ToString)
        Assert.Equal("Origin=(X=2, Y=1), Corner=(X=5, Y=4)", New RectangleI(5, 4, 2, 1).ToString)
    End Sub

    <Fact>
    Public Sub SegmentsAreClippedCohenSutherland()
        Dim r As New RectangleR(0, 0, 10, 10)
        Dim a As New PointR(-5, -5), b As New PointR(-1, 20)
        Assert.False(r.Clip(a, b))
        a = New PointR(-5, 2) : b = New PointR(2, -5)
        ' The ends lie outside different edges, yet the line x + y = −3 misses the square.
        Assert.False(r.Clip(a, b))
        a = New PointR(-5, 8) : b = New PointR(8, -5)
        Assert.True(r.Clip(a, b))
        Near(a, 0, 3)
        Near(b, 3, 0)
        a = New PointR(1, 1) : b = New PointR(9, 9)
        Assert.True(r.Clip(a, b))
        Near(a, 1, 1)
        Near(b, 9, 9)

        Dim f As New RectangleF(0, 0, 10, 10)
        Dim fa As New PointF(12, 5), fb As New PointF(5, 12)
        Assert.True(f.Clip(fa, fb))
        Near(fa, 10, 7)
        Near(fb, 7, 10)
        fa = New PointF(12, 9) : fb = New PointF(9, 12)
        ' x + y = 21 passes beyond the corner (10, 10), where x + y = 20.
        Assert.False(f.Clip(fa, fb))
    End Sub

    <Fact>
    Public Sub ScaleAboutKeepsThePointAtThePosition()
        Dim r As New RectangleR(0, 0, 4, 2)
        ' The centre (2, 1) stays put while the size (4, 2) becomes (2, 6).
        r.ScaleAbout(New PointR(0.5, 3), RectangleR.Position.XMidYMid)
        Assert.True(r.Equals(New RectangleR(1, -2, 3, 4)))
        r = New RectangleR(0, 0, 4, 2)
        r.ScaleAbout(New PointR(0.5, 3), RectangleR.Position.XMinYMin)
        Assert.True(r.Equals(New RectangleR(0, 0, 2, 6)))
        Dim f As New RectangleF(0, 0, 4, 2)
        f.ScaleAbout(New PointF(0.5, 3), RectangleF.Position.XMaxYMax)
        Assert.True(f.Equals(New RectangleF(2, -4, 4, 2)))
    End Sub
End Class
