''' <summary>
''' One story, built from a [Story Data] row {Story, Elevation}. Stories are equal when their names
''' are; one is greater than another when it lies higher.
''' </summary>
<Serializable()> Public Class Story
    Public Name As String
    Public Z As Double
    Public Top As Boolean
    Public Bottom As Boolean

    Public Sub New(ByVal row As Object())
        Name = CStr(row(0))
        Z = CDbl(row(1))
    End Sub

    Public Shared Operator =(ByVal s1 As Story, ByVal s2 As Story) As Boolean
        If s1 Is Nothing Or s2 Is Nothing Then Return s1 Is s2
        Return s1.Name = s2.Name
    End Operator

    Public Shared Operator <>(ByVal s1 As Story, ByVal s2 As Story) As Boolean
        Return Not s1 = s2
    End Operator

    Public Shared Operator >(ByVal s1 As Story, ByVal s2 As Story) As Boolean
        Return s1.Z > s2.Z
    End Operator

    Public Shared Operator <(ByVal s1 As Story, ByVal s2 As Story) As Boolean
        Return s1.Z < s2.Z
    End Operator
End Class
