''' <summary>
''' Plan geometry of lines y = k x + d. A line parallel to the y axis has k = +/-Infinity and d
''' holds its x.
''' </summary>
Public Class Vectors
    ''' <summary>
    ''' The line through (x1, y1) and (x2, y2), and the angle (radians) of the direction from the
    ''' first point to the second.
    ''' </summary>
    Public Shared Sub GetLineCoefficients(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByRef k As Double, ByRef d As Double, ByRef angle As Double)
        angle = Math.Atan2(y2 - y1, x2 - x1)
        If x1 = x2 Then
            k = Double.PositiveInfinity
            d = x1
        Else
            k = (y2 - y1) / (x2 - x1)
            d = y1 - k * x1
        End If
    End Sub

    ''' <summary>
    ''' The signed distance from (x0, y0), a point of line 1 (slope k1), to line 2 (k2 x + b y + d2
    ''' = 0), measured square to line 1. It is positive on the left of line 1 drawn in +x (or +y),
    ''' and +/-Infinity when line 2 never meets that square.
    ''' </summary>
    Public Shared Function DistanceBetween2LinesAtAPoint(ByVal k1 As Double, ByVal k2 As Double, ByVal b As Double, ByVal d2 As Double, ByVal x0 As Double, ByVal y0 As Double) As Double
        ' Unit normal of line 1, pointing to its left.
        Dim nx As Double = -Math.Sin(Math.Atan(k1)), ny As Double = Math.Cos(Math.Atan(k1))
        If Double.IsInfinity(k2) Then Return (d2 - x0) / nx
        Return -(k2 * x0 + b * y0 + d2) / (k2 * nx + b * ny)
    End Function
End Class
