''' <summary>
''' The forces of one load at one station of a member, from a forces-table row {Load, Loc, P, V2,
''' V3, T, M2, M3} (kN, m).
''' </summary>
<Serializable()> Public Class Force
    Public Load As String
    Public Loc, P, V2, V3, T, M2, M3 As Double

    Public Sub New(ByVal row As Object())
        Load = CStr(row(0))
        Loc = CDbl(row(1))
        P = CDbl(row(2))
        V2 = CDbl(row(3))
        V3 = CDbl(row(4))
        T = CDbl(row(5))
        M2 = CDbl(row(6))
        M3 = CDbl(row(7))
    End Sub
End Class
