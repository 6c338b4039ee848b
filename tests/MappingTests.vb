''' <summary>
''' Checks the two coordinate mappings. AffineTransformation applies each step to the point after
''' the steps already set, and Reset gives the identity. XYSpace maps data ranges to screen ranges,
''' reversed where the screen runs backward, adds an offset, and maps back.
''' </summary>
Public Class MappingTests
    <Fact>
    Public Sub AffineStepsComposeAfterTheCurrentMapping()
        Dim m As New AffineTransformation()
        m.Reset()
        m.Translate(2, 0)
        m.Scale(3)
        Dim x As Double = 1, y As Double = 1
        ' The point moves by (2, 0) first and is then scaled: (1 + 2) × 3 = 9.
        m.TranformPoint(x, y)
        Assert.Equal(9.0, x)
        Assert.Equal(3.0, y)
        m.Reset()
        m.Translate(1, 0)
        m.Rotate(Math.PI / 2)
        m.Scale(2, 3)
        x = 0 : y = 0
        m.TranformPoint(x, y)
        Assert.Equal(0.0, x, 12)
        Assert.Equal(3.0, y, 12)
        m.Reset()
        x = 4 : y = 5
        m.TranformPoint(x, y)
        Assert.Equal(4.0, x)
        Assert.Equal(5.0, y)
    End Sub

    <Fact>
    Public Sub XYSpaceMapsBothWays()
        Dim s As New XYSpace()
        s.Reset(0, 100, 0, 50, 0, 500, 400, 0)
        Assert.Equal(100.0, s.XScreen(20))
        Assert.Equal(320.0, s.YScreen(10))
        s.ResetScreenOffset(10, 5)
        Near(s.DataPointToScreenPoint(New PointR(20, 10)), 110, 325)
        Near(s.ScreenPointToDataPoint(New PointR(110, 325)), 20, 10)
        Assert.Equal(37.5, s.XData(s.XScreen(37.5)), 12)
        Dim screen As RectangleR = s.DataRectToScreenRect(New RectangleR(0, 0, 100, 50))
        Assert.True(screen.Equals(New RectangleR(10, 5, 510, 405)))
        Assert.True(s.ScreenRectToDataRect(screen).Equals(s.DataBounds))
        Assert.True(s.ScreenBounds.Equals(New RectangleR(0, 0, 500, 400)))
        ' Zero-width ranges map everything to the middle of the other side.
        s.Reset(5, 5, 0, 50, 0, 500, 400, 400)
        ' 260 is the screen middle 250 plus the x offset of 10 set before this Reset.
        Assert.Equal(260.0, s.XScreen(123))
        Assert.Equal(25.0, s.YData(7))
    End Sub
End Class
