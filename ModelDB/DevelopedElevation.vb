''' <summary>
''' A developed elevation: the plan line from point 1 to point 2, built from its two [Developed
''' Elevations] rows {PointOrder, X, Y}.
''' </summary>
<Serializable()> Public Class DevelopedElevation
    Public Name As String
    Public X1, Y1, X2, Y2 As Double

    Public Sub New(ByVal rows As Object(,))
        Dim first As Integer = If(CInt(rows(0, 0)) <= CInt(rows(1, 0)), 0, 1)
        X1 = CDbl(rows(first, 1))
        Y1 = CDbl(rows(first, 2))
        X2 = CDbl(rows(1 - first, 1))
        Y2 = CDbl(rows(1 - first, 2))
    End Sub
End Class
