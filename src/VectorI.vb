''' <summary>
''' Represents an integer-point directed segment from Tail to Head, limited to moving, adding and
''' reversing. Add and Subtract change only Head, by the other vector's delta.
''' </summary>
Public Structure VectorI
    Public Tail As PointI
    Public Head As PointI
#Region "constructors and destructors"
    Public Sub New(ByVal tail As PointI, ByVal head As PointI)
        Me.Tail = tail
        Me.Head = head
    End Sub
#End Region
    Public Function Equals(ByVal v As VectorI) As Boolean
        If Tail.Equals(v.Tail) = False OrElse Head.Equals(v.Head) = False Then _
            Return False
        Return True
    End Function
    Public Overrides Function ToString() As String
        Return "Tail=" & Tail.ToString & ", Head=" & Head.ToString
    End Function
    Public ReadOnly Property Delta() As PointI
        Get
            Return New PointI(Head.X - Tail.X, Head.Y - Tail.Y)
        End Get
    End Property
    ''' <summary>
    ''' Head is made relative to Tail before Tail is replaced, so the offset survives the move.
    ''' </summary>
    Public Sub MoveTo(ByVal p As PointI)
        Head.Subtract(Tail)
        Head.Add(p)
        Tail = p
    End Sub
    Public Sub Shift(ByVal p As PointI)
        Tail.Add(p)
        Head.Add(p)
    End Sub
    Public Sub Add(ByVal v As VectorI)
        Head.Add(v.Delta)
    End Sub
    Public Sub Subtract(ByVal v As VectorI)
        Head.Subtract(v.Delta)
    End Sub
    ''' <summary>
    ''' Swapping the ends reverses the direction.
    ''' </summary>
    Public Sub Invert()
        Dim p As PointI = Tail
        Tail = Head
        Head = p
    End Sub
End Structure
