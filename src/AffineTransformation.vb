''' <summary>
''' Maps (x, y) to (A*x + B*y + E, C*x + D*y + F). Translate, Scale and Rotate each compose onto the
''' current mapping, so they act after whatever it already does.
''' </summary>
Public Structure AffineTransformation
    Public A, B, C, D, E, F As Double

    Public Sub Reset()
        A = 1.0
        B = 0.0
        C = 0.0
        D = 1.0
        E = 0.0
        F = 0.0
    End Sub

    ' PRE: (x, y) is the point to be transformed.
    ' POST: Transforms the point (x, y) by the transformation.
    Public Sub TranformPoint(ByRef x As Double, ByRef y As Double)
        ' Both results are computed before either input is overwritten, because py still needs the
        ' original x.
        Dim px As Double
        Dim py As Double

        px = A * x + B * y + E
        py = C * x + D * y + F

        x = px
        y = py
    End Sub

    ' PRE: dx is the x distance to be translated,
    '      dy is the y distance to be translated.
    ' POST: Translation by the distance dx in the x direction,
    '       and dy in the y direction has been added to the
    '       transformation.
    Public Sub Translate(ByVal dx As Double, ByVal dy As Double)
        E = E + dx
        F = F + dy
    End Sub

    ' PRE: sx is the x scale factor,
    '      sy is the y scale factor.
    ' POST: Scaling by sx in the x direction and sy in the y direction
    '       has been added to the transformation.
    Public Sub Scale(ByVal sx As Double, ByVal sy As Double)
        ' The translation terms are scaled too, so the scale acts about the origin after the
        ' existing mapping. For example, Translate(2, 0) then Scale(3, 3) gives E = 6.
        A = A * sx
        C = C * sy
        B = B * sx
        D = D * sy
        E = E * sx
        F = F * sy
    End Sub

    ' PRE: s is the scale factor.
    ' POST: Uniform scaling by s has been added to the transformation.
    Public Sub Scale(ByVal s As Double)
        A = A * s
        C = C * s
        B = B * s
        D = D * s
        E = E * s
        F = F * s
    End Sub

    Public Sub Rotate(ByVal angle As Double)
        ' PRE: The angle of rotation is angle radians
        '      counterclockwise around the origin.
        ' POST: Rotation about the origin by angle radians
        '       counterclockwise has been added to the
        '       transformation.
        '
        Dim cosByAngle As Double
        Dim sinByAngle As Double
        Dim newA As Double
        Dim newB As Double
        Dim newE As Double

        cosByAngle = Math.Cos(angle)
        sinByAngle = Math.Sin(angle)

        ' Each row pair is rotated as a column vector. The new value is held aside because the
        ' second line still needs the old one.
        newA = cosByAngle * A - sinByAngle * C
        C = sinByAngle * A + cosByAngle * C
        A = newA

        newB = cosByAngle * B - sinByAngle * D
        D = sinByAngle * B + cosByAngle * D
        B = newB

        newE = cosByAngle * E - sinByAngle * F
        F = sinByAngle * E + cosByAngle * F
        E = newE
    End Sub

End Structure
