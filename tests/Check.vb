' Test helper: compares points within rounding.
Module Check
    Sub Near(ByVal p As PointR, ByVal x As Double, ByVal y As Double)
        Assert.Equal(x, p.X, 9)
        Assert.Equal(y, p.Y, 9)
    End Sub

    ''' <summary>
    ''' PointF holds Single values, so three decimal places are asked for here, against nine for
    ''' PointR.
    ''' </summary>
    Sub Near(ByVal p As PointF, ByVal x As Double, ByVal y As Double)
        Assert.Equal(x, p.X, 3)
        Assert.Equal(y, p.Y, 3)
    End Sub
End Module
