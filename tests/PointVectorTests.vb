Public Class PointVectorTests
    <Fact>
    Public Sub PointsMeasureRotateScaleAndCompare()
        Dim a As New PointR(1, 1)
        Dim b As New PointR(5, 4)
        Near(PointR.MidPoint(a, b), 3, 2.5)
        ' This is 0.25 of the way from a to b: (1 + 0.25 × 4, 1 + 0.25 × 3) = (2, 1.75).
        Near(PointR.VectorPoint(a, b, 0.25), 2, 1.75)
        Assert.Equal(5.0, a.DistanceTo(b))
        Assert.Equal(9.0, a.DotProduct(b))
        Assert.Equal(Math.PI / 4, a.Angle, 12)
        a.Angle = Math.PI / 2
        Near(a, 0, Math.Sqrt(2))
        Dim r As New PointR(1, 0)
        r.Rotate(Math.PI / 2)
        Near(r, 0, 1)
        r = New PointR(3, 1)
        r.RotateAbout(New PointR(2, 1), Math.PI)
        Near(r, 1, 1)
        ' Traced: scaling by 3 about (2, 1) gives (−1, 1), doubling gives (−2, 2), and adding (1,
        ' 1) then taking away (0, 3) leaves (−1, 0).
        r.ScaleAbout(New PointR(2, 1), 3)
        r.Scale(2)
        r.Add(1, 1)
        r.Subtract(New PointR(0, 3))
        Near(r, -1, 0)
        Assert.True(New PointR(1, 2).Equals(New PointR(1, 2)))
        Assert.False(New PointR(1, 2).Equals(New PointR(1, 3)))
        Assert.Equal("(X=1, Y=2)", New PointR(1, 2).ToString)

        Dim f As New PointF(3, 1)
        Near(PointF.MidPoint(f, New PointF(5, 5)), 4, 3)
        Assert.Equal(5.0F, New PointF(0, 0).DistanceTo(New PointF(3, 4)))
        f.RotateAbout(New PointF(2, 1), CSng(Math.PI / 2))
        Near(f, 2, 2)
        f.Angle = 0
        Near(f, CSng(Math.Sqrt(8)), 0)

        Dim i As New PointI(1, 2)
        ' The sums (−3, 7) are halved with the fraction dropped, giving (−1, 3).
        Assert.True(PointI.MidPoint(i, New PointI(-4, 5)).Equals(New PointI(-1, 3)))
        Assert.Equal(5.0F, New PointI(0, 0).DistanceTo(New PointI(3, 4)))
        i.Subtract(New PointI(1, 1))
        i.Add(2, 3)
        Assert.Equal("(X=2, Y=4)", i.ToString)
    End Sub

    <Fact>
    Public Sub VectorsSizeTurnMoveAndMeet()
        Dim v As New VectorR(New PointR(1, 1), New PointR(4, 5))
        Assert.Equal(5.0, v.Size)
        Near(v.Delta, 3, 4)
        Assert.Equal(Math.Atan2(4, 3), v.Angle, 12)
        Assert.Equal(25.0, v.DotProduct(v))
        Near(v.VectorPoint(0.5), 2.5, 3)
        ' With the tail kept at (1, 1), size 10 doubles the delta to (6, 8), so the head is (7,
        ' 9).
        v.Size = 10
        Near(v.Head, 7, 9)
        ' Turning the delta (6, 8) about the tail gives (−8, 6) and a head at (−7, 7).
        v.Rotate(Math.PI / 2)
        Near(v.Head, -7, 7)
        v.MoveTo(New PointR(0, 0))
        Near(v.Head, -8, 6)
        v.Shift(New PointR(8, 0))
        ' After the shift the tail is (8, 0); halving the delta (−8, 6) puts the head at (4, 3).
        v.Scale(0.5)
        Near(v.Head, 4, 3)
        Dim unit As New VectorR(New PointR(0, 0), New PointR(1, 1))
        v.Add(unit)
        Near(v.Head, 5, 4)
        v.Subtract(unit)
        v.Invert()
        Assert.True(v.Equals(New VectorR(New PointR(4, 3), New PointR(8, 0))))
        Assert.True(unit.ToLine.Equals(New LineR(-1, 1, 0)))

        Dim bisector As LineR = New VectorR(New PointR(0, 0), New PointR(4, 0)).PerpendicularBisector
        Assert.True(bisector.IsVertical)
        Assert.Equal(0.0, bisector.Side(New PointR(2, 7)))

        Dim h As New VectorR(New PointR(0, 1), New PointR(4, 1))
        Near(h.Intersection(New VectorR(New PointR(1, -1), New PointR(1, 3))), 1, 1)
        ' The lines meet at (5,1), past the end of h: no crossing, the default point.
        Near(h.Intersection(New VectorR(New PointR(5, -1), New PointR(5, 3))), 0, 0)

        Dim box As New RectangleR(0, 0, 2, 2)
        Dim across As New VectorR(New PointR(-1, 1), New PointR(3, 1))
        ' HitTest only reports the crossing; the tail stays at (−1, 1).
        Assert.True(across.HitTest(box))
        Near(across.Tail, -1, 1)
        Assert.False(New VectorR(New PointR(3, 3), New PointR(4, 5)).HitTest(box))

        Dim vf As New VectorF(New PointF(0, 0), New PointF(3, 4))
        Assert.Equal(5.0F, vf.Size)
        vf.Rotate(CSng(Math.PI))
        Near(vf.Head, -3, -4)
        ' The lines y = 4x/3 and y = −4(x + 3)/3 meet at x = −1.5.
        Near(vf.Intersection(New VectorF(New PointF(-3, 0), New PointF(0, -4))), -1.5, -2)
        Assert.True(New VectorF(New PointF(-1, 1), New PointF(3, 1)).HitTest(New RectangleF(0, 0, 2, 2)))

        Dim vi As New VectorI(New PointI(1, 1), New PointI(2, 3))
        vi.MoveTo(New PointI(5, 5))
        ' Adding itself doubles the delta (1, 2), so the head goes from (6, 7) to (7, 9) before
        ' Invert swaps the ends.
        vi.Add(vi)
        vi.Invert()
        Assert.True(vi.Equals(New VectorI(New PointI(7, 9), New PointI(5, 5))))
    End Sub

    <Fact>
    Public Sub ArrowHeadUsesTheLastAttributesSet()
        ' Angle 0 as the very first attributes: both wings lie on the shaft, Wing back from Head.
        VectorR.SetArrowAttributes(0, 3, 4)
        VectorF.SetArrowAttributes(0, 3, 4)
        Near(New VectorR(New PointR(0, 0), New PointR(10, 0)).ArrowHead(1), 6, 0)
        Near(New VectorF(New PointF(0, 0), New PointF(0, 10)).ArrowHead(3), 0, 6)
        VectorR.SetArrowAttributes(Math.PI / 6, 3, 4)
        VectorF.SetArrowAttributes(CSng(Math.PI / 6), 3, 4)
        ' Index 0 is the head, 1 and 3 are wings 4 long at π/6 each side (2√3 back, 2 across), and
        ' 2 is the point 3 back on the shaft.
        Dim right = New VectorR(New PointR(0, 0), New PointR(10, 0)).ArrowHead
        Near(right(0), 10, 0)
        Near(right(1), 10 - 2 * Math.Sqrt(3), -2)
        Near(right(2), 7, 0)
        Near(right(3), 10 - 2 * Math.Sqrt(3), 2)
        Dim up = New VectorF(New PointF(0, 0), New PointF(0, 10)).ArrowHead
        ' In both directions wing 1 lies to the right of travel; 10 − 2√3 ≈ 6.536.
        Near(up(1), 2, 6.536)
        Near(up(2), 0, 7)
        Near(up(3), -2, 6.536)

        VectorR.SetArrowAttributes(Math.PI / 2, 1, 2)
        right = New VectorR(New PointR(0, 0), New PointR(10, 0)).ArrowHead
        ' A right angle sets the wings square to the shaft at the head.
        Near(right(1), 10, -2)
        Near(right(2), 9, 0)
    End Sub

    <Fact>
    Public Sub CircleAndVectorsPrintTheirFields()
        Assert.Equal("Center=(X=1, Y=2), Radius=3", New Circle(New PointR(1, 2), 3).ToString)
        Assert.Equal("Tail=(X=1, Y=1), Head=(X=4, Y=5)", New VectorR(New PointR(1, 1), New PointR(4, 5)).ToString)
        Assert.Equal("Tail=(X=1, Y=1), Head=(X=4, Y=5)", New VectorF(New PointF(1, 1), New PointF(4, 5)).ToString)
        Assert.Equal("Tail=(X=1, Y=1), Head=(X=4, Y=5)", New VectorI(New PointI(1, 1), New PointI(4, 5)).ToString)
    End Sub
End Class
