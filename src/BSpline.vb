' Holds a growable list of control points and samples a uniform clamped B-spline of order Kvalue
' through them. GenerateCurve builds a BSplineIterator over the current points and calls GetPoint
' once per sample. The iterator derives its knot vector from Count and Kvalue. It sums each
' coordinate as control points weighted by the recursive Blend.
Partial Public Class BSpline
    Private m_Knots() As PointR
    Private m_Count As Integer = 0
    Private m_Kvalue As Integer = 3


    ''' <summary>
    ''' Order of the spline: Blend with k = 1 is a step function, so the default 3 gives quadratic
    ''' pieces. The setter accepts any value, but the iterator only runs when it is above zero.
    ''' </summary>
    Public Property Kvalue() As Integer
        Get

            Return m_Kvalue
        End Get

        Set(ByVal Value As Integer)
            m_Kvalue = Value
        End Set
    End Property
    Public Sub AddKnot(ByVal p As PointR)
        ReDim Preserve m_Knots(m_Count)
        m_Knots(m_Count) = p
        m_Count = m_Count + 1
    End Sub
    Public Sub DeleteKnot(ByVal pos As Integer)
        Dim i As Integer

        ' A position at or beyond Count is ignored. Later points shift down one slot, and the
        ' array becomes Nothing once empty.
        If pos < m_Count Then
            For i = pos + 1 To m_Count - 1
                m_Knots(i - 1) = m_Knots(i)
            Next i
            m_Count = m_Count - 1
            If m_Count = 0 Then
                m_Knots = Nothing
            Else
                ReDim Preserve m_Knots(m_Count - 1)
            End If

        End If
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return m_Count
        End Get
    End Property

    Default Public ReadOnly Property Knot(ByVal pos As Integer) As PointR
        Get
            Return m_Knots(pos)
        End Get
    End Property

    Public Function GenerateCurve(ByVal points As Integer) As PointR()
        Dim pt(points - 1) As PointR
        Dim i As Integer
        Dim bspline As BSplineIterator

        ' With fewer than 3 points or samples, or Kvalue not above zero, the iterator stays unset
        ' and each GetPoint returns the default PointR.
        bspline = New BSplineIterator(Me, points)
        For i = 0 To points - 1
            pt(i) = bspline.GetPoint
        Next
        Return pt
    End Function

    Partial Private Class BSplineIterator

        Private m_BSpline As BSpline
        Private m_Count As Integer
        Private m_Kvalue As Integer
        Private m_Points As Integer
        Private m_Delta As Double
        Private m_TMax As Double
        Private m_T As Double
        Private m_Current As Integer

        Public Sub New(ByVal bspline As BSpline, ByVal points As Integer)
            If bspline.Count >= 3 AndAlso points >= 3 AndAlso bspline.Kvalue > 0 Then
                m_BSpline = bspline
                m_Points = points
                m_Kvalue = m_BSpline.Kvalue
                m_Count = m_BSpline.Count
                ' For 5 points and Kvalue 3, TMax = 3 and the knots are 0,0,0,1,2,3,3,3. Seven
                ' samples then give a step of 0.5.
                m_TMax = m_Count - m_Kvalue + 1
                m_Delta = m_TMax / (m_Points - 1)
                Reset()
            End If
        End Sub
        Public Sub Reset()
            m_Current = 0
            m_T = 0
        End Sub

        Public Function GetPoint() As PointR
            If m_Current < m_Points Then
                ' The last sample uses TMax itself rather than the accumulated t, so repeated
                ' additions cannot leave it short of the curve's end.
                If m_Current = m_Points - 1 Then
                    GetPoint = New PointR(x(m_TMax), y(m_TMax))
                Else
                    GetPoint = New PointR(x(m_T), y(m_T))
                End If
                m_T = m_T + m_Delta
                m_Current = m_Current + 1
            End If
        End Function

        ''' <summary>
        ''' The curve's coordinates at t: each control point weighted by its basis function.
        ''' </summary>
        Private Function x(ByVal t As Double) As Double
            Dim i As Integer

            For i = 0 To m_Count - 1
                x = x + Blend(i, m_Kvalue, t) * m_BSpline(i).X
            Next i
        End Function

        Private Function y(ByVal t As Double) As Double
            Dim i As Integer

            For i = 0 To m_Count - 1
                y = y + Blend(i, m_Kvalue, t) * m_BSpline(i).Y
            Next i
        End Function

        Private Function Blend(ByVal i As Integer, ByVal k As Integer, ByVal t As Double) As Double
            Dim answer As Double
            Dim valuea As Double
            Dim valueb As Double
            Dim denom As Double

            ' Order 1 is 1 on the half-open span from Knot(i) to Knot(i+1). The second test closes
            ' the final span at t = TMax so the end point still gets weight.
            If k = 1 Then
                If Knot(i) <= t AndAlso t < Knot(i + 1) Then
                    answer = 1.0
                ElseIf t = m_TMax AndAlso Knot(i) <= t AndAlso t <= Knot(i + 1) Then
                    answer = 1.0
                Else
                    answer = 0.0
                End If
            Else
                ' Repeated knots give zero denominators, and those terms count as zero instead of
                ' being divided.
                valuea = 0.0
                denom = Knot(i + k - 1) - Knot(i)
                If denom <> 0 Then
                    valuea = ((t - Knot(i)) * Blend(i, k - 1, t)) / denom
                End If
                valueb = 0.0
                denom = Knot(i + k) - Knot(i + 1)
                If denom <> 0 Then
                    valueb = ((Knot(i + k) - t) * Blend(i + 1, k - 1, t)) / denom
                End If
                answer = valuea + valueb
            End If
            Return answer
        End Function

        ''' <summary>
        ''' The first Kvalue knots are 0, the next rise by 1, and any index at or past Count equals
        ''' TMax. Inside the iterator this shadows the outer Knot property, so control points are
        ''' read through m_BSpline(i) instead.
        ''' </summary>
        Private Function Knot(ByVal i As Integer) As Integer
            Dim answer As Integer

            If i < m_Kvalue Then
                answer = 0
            ElseIf i < m_Count Then
                answer = i - m_Kvalue + 1
            Else
                answer = m_Count - m_Kvalue + 1
            End If
            Return answer
        End Function
    End Class
End Class
