''' <summary>
''' Maps each axis linearly between a data range and a screen range, adding a screen offset on the
''' way to the screen and removing it on the way back. Reset and ResetScreenOffset fill the public
''' fields that every conversion reads. A new instance holds zeros, so conversions take the
''' equal-range branches until Reset is called. The point and rectangle methods apply the per-axis
''' functions to each coordinate.
''' </summary>
Public Class XYSpace
    Public XminData, XmaxData, YminData, YmaxData As Double
    Public XminScreen, XmaxScreen, YminScreen, YmaxScreen As Double
    Public XScreenOffset, YScreenOffset As Double
    Public Sub New()
    End Sub
    Public Sub Reset(ByVal xminData As Double, ByVal xmaxData As Double, _
        ByVal yminData As Double, ByVal ymaxData As Double, _
        ByVal xminScreen As Double, ByVal xmaxScreen As Double, _
        ByVal yminScreen As Double, ByVal ymaxScreen As Double)
        Me.XminData = xminData
        Me.XmaxData = xmaxData
        Me.YminData = yminData
        Me.YmaxData = ymaxData
        Me.XminScreen = xminScreen
        Me.XmaxScreen = xmaxScreen
        Me.YminScreen = yminScreen
        Me.YmaxScreen = ymaxScreen
    End Sub
    Public Sub ResetScreenOffset(ByVal xScreenOffset As Double, ByVal yScreenOffset As Double)
        Me.XScreenOffset = xScreenOffset
        Me.YScreenOffset = yScreenOffset
    End Sub

    Public Function XScreen(ByVal x As Double) As Double
        ' A zero data width maps every x to the middle of the screen range. Otherwise, with data
        ' 0..100, screen 0..500 and offset 10, x = 20 gives 20 × 5 + 10 = 110.
        If XmaxData = XminData Then Return (XminScreen + XmaxScreen) / 2 + XScreenOffset
        Return XminScreen + (x - XminData) * (XmaxScreen - XminScreen) _
            / (XmaxData - XminData) + XScreenOffset
    End Function
    Public Function YScreen(ByVal y As Double) As Double
        ' A screen range given high to low, such as 400 to 0, flips the axis, so a larger y gets a
        ' smaller screen value.
        If YmaxData = YminData Then Return (YminScreen + YmaxScreen) / 2 + YScreenOffset
        Return YminScreen + (y - YminData) * (YmaxScreen - YminScreen) _
            / (YmaxData - YminData) + YScreenOffset
    End Function
    Public Function XData(ByVal x As Double) As Double
        If XmaxScreen = XminScreen Then Return (XminData + XmaxData) / 2
        ' Inverse of XScreen: the offset is removed first, so 110 maps back to 20 in the example
        ' above.
        Return XminData + (x - XScreenOffset - XminScreen) * (XmaxData - XminData) _
            / (XmaxScreen - XminScreen)
    End Function
    Public Function YData(ByVal y As Double) As Double
        If YmaxScreen = YminScreen Then Return (YminData + YmaxData) / 2
        Return YminData + (y - YScreenOffset - YminScreen) * (YmaxData - YminData) _
            / (YmaxScreen - YminScreen)
    End Function
    Public Function ScreenPointToDataPoint(ByVal p As PointR) As PointR
        Dim pNew As PointR
        pNew.X = XData(p.X)
        pNew.Y = YData(p.Y)
        Return pNew
    End Function
    Public Function DataPointToScreenPoint(ByVal p As PointR) As PointR
        Dim pNew As PointR
        pNew.X = XScreen(p.X)
        pNew.Y = YScreen(p.Y)
        Return pNew
    End Function
    Public Function ScreenRectToDataRect(ByVal r As RectangleR) As RectangleR
        ' The four-number constructor reorders the mapped corners, so a flipped axis still yields
        ' a normalized rectangle.
        Return New RectangleR(XData(r.Origin.X), YData(r.Origin.Y), _
            XData(r.Corner.X), YData(r.Corner.Y))
    End Function
    Public Function DataRectToScreenRect(ByVal r As RectangleR) As RectangleR
        Return New RectangleR(XScreen(r.Origin.X), YScreen(r.Origin.Y), _
            XScreen(r.Corner.X), YScreen(r.Corner.Y))
    End Function
    Public Function DataBounds() As RectangleR
        Return New RectangleR(XminData, YminData, XmaxData, YmaxData)
    End Function
    Public Function ScreenBounds() As RectangleR
        Return New RectangleR(XminScreen, YminScreen, XmaxScreen, YmaxScreen)
    End Function
End Class
