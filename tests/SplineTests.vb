''' <summary>
''' Checks BSpline and CubicSpline, each filled by a generic helper through its own AddKnot. The
''' cubic spline passes through every knot and the B-spline runs from the first knot to the last.
''' Deleting knots by index shrinks a spline to empty, after which adding works again.
''' </summary>
Public Class SplineTests
    Private Shared Function Knots(Of T As New)(ByVal add As Action(Of T, PointR), ByVal ParamArray xy() As Double) As T
        Dim spline As New T()
        For i As Integer = 0 To xy.Length - 1 Step 2
            add(spline, New PointR(xy(i), xy(i + 1)))
        Next
        Return spline
    End Function

    <Fact>
    Public Sub BSplineRunsFromTheFirstKnotToTheLast()
        Dim b As BSpline = Knots(Of BSpline)(Sub(s, p) s.AddKnot(p), 0, 0, 1, 2, 2, 0, 3, 2, 4, 0)
        b.Kvalue = 3
        Dim curve As PointR() = b.GenerateCurve(7)
        Near(curve(0), 0, 0)
        Near(curve(3), 2, 0.5)
        Near(curve(6), 4, 0)
        ' Order 2 is the polygon through the knots.
        b.Kvalue = 2
        curve = b.GenerateCurve(5)
        Near(curve(1), 1, 2)
        Near(curve(3), 3, 2)
        ' Deleting index 1 three times removes (1, 2), (2, 0) and (3, 2), leaving (0, 0) and (4,
        ' 0).
        b.DeleteKnot(1)
        b.DeleteKnot(1)
        b.DeleteKnot(1)
        Assert.Equal(2, b.Count)
        Near(b(1), 4, 0)
        Assert.All(b.GenerateCurve(5), Sub(p) Near(p, 0, 0))
    End Sub

    <Fact>
    Public Sub CubicSplineInterpolatesEveryKnot()
        Dim c As CubicSpline = Knots(Of CubicSpline)(Sub(s, p) s.AddKnot(p), 0, 0, 1, 2, 2, 0, 3, 2)
        ' Seven points over four knots put a knot at every even index.
        Dim curve As PointR() = c.GenerateCurve(7)
        For i As Integer = 0 To 3
            Near(curve(2 * i), c(i).X, c(i).Y)
        Next
        Near(curve(1), 0.5, 2)
        Near(curve(3), 1.5, 1)
        c.DeleteKnot(0)
        ' Three knots remain, and the middle of three points is the knot (2, 0).
        Near(c.GenerateCurve(3)(1), 2, 0)
        c.DeleteKnot(2)
        Assert.All(c.GenerateCurve(4), Sub(p) Near(p, 0, 0))
    End Sub

    <Fact>
    Public Sub DeletingTheLastKnotEmptiesTheSpline()
        Dim b As New BSpline()
        b.AddKnot(New PointR(1, 1))
        ' Index 1 is past the only knot, and the count stays at 1.
        b.DeleteKnot(1)
        Assert.Equal(1, b.Count)
        b.DeleteKnot(0)
        Assert.Equal(0, b.Count)
        b.AddKnot(New PointR(2, 3))
        Near(b(0), 2, 3)
        Dim c As New CubicSpline()
        c.AddKnot(New PointR(1, 1))
        c.DeleteKnot(0)
        Assert.Equal(0, c.Count)
        c.AddKnot(New PointR(2, 3))
        Near(c(0), 2, 3)
    End Sub
End Class
