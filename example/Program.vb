' A caller of the library: builds a few shapes and prints what they give.
Module Program
    Sub Main()
        Dim spline As New CubicSpline()
        spline.AddKnot(New PointR(0, 0))
        spline.AddKnot(New PointR(1, 2))
        spline.AddKnot(New PointR(2, 0))
        spline.AddKnot(New PointR(3, 2))
        Console.WriteLine("Cubic spline through 4 knots:")
        ' Seven points over four knots: the spline tests use these same knots and find knot i at
        ' point 2i, so every other printed point is a knot.
        For Each p As PointR In spline.GenerateCurve(7)
            Console.WriteLine("  " & p.ToString)
        Next

        Dim t As New Triangle(New PointR(0, 0), New PointR(4, 0), New PointR(0, 3))
        Console.WriteLine("Triangle (0,0) (4,0) (0,3):")
        Console.WriteLine("  incentre     " & t.InCenter.ToString)
        Console.WriteLine("  circumcircle " & t.CircumCircle.ToString)
        Console.WriteLine("  centroid     " & t.CenterOfGravity.ToString)

        Dim r As New RectangleR(0, 0, 10, 10)
        Dim p1 As New PointR(-5, 0)
        Dim p2 As New PointR(15, 10)
        ' Clip moves p1 and p2 onto the border and returns whether any of the segment is inside;
        ' with slope 0.5 they become (0, 2.5) and (10, 7.5).
        Dim hit As Boolean = r.Clip(p1, p2)
        Console.WriteLine("Segment (-5,0)-(15,10) clipped to " & r.ToString & ": " & hit & " " & p1.ToString & " " & p2.ToString)
    End Sub
End Module
