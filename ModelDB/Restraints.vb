''' <summary>
''' Restraints holds six boolean flags read from row 0 of a query result, where a column counts as
''' true only when it reads exactly "Yes". Node builds one from the result of GetRestraintsData,
''' uses it to set HasRestraints, and compares it through the = operator in Node.Equals.
''' </summary>
<Serializable()> _
Public Class Restraints
    Private UXvalue As Boolean
    Private UYvalue As Boolean
    Private UZvalue As Boolean
    Private RXvalue As Boolean
    Private RYvalue As Boolean
    Private RZvalue As Boolean

    ''' <summary>
    ''' Nothing leaves all six flags false. Columns 0 to 5 map to UX, UY, UZ, RX, RY, RZ in that
    ''' order, and any text other than exactly "Yes", such as "No" or "yes", leaves the flag false.
    ''' </summary>
    Public Sub New(ByVal nodeData As Object(,))
        If nodeData Is Nothing Then Exit Sub

        If CType(nodeData(0, 0), String) = "Yes" Then
            Me.UX = True
        End If
        If CType(nodeData(0, 1), String) = "Yes" Then
            Me.UY = True
        End If
        If CType(nodeData(0, 2), String) = "Yes" Then
            Me.UZ = True
        End If
        If CType(nodeData(0, 3), String) = "Yes" Then
            Me.RX = True
        End If
        If CType(nodeData(0, 4), String) = "Yes" Then
            Me.RY = True
        End If
        If CType(nodeData(0, 5), String) = "Yes" Then
            Me.RZ = True
        End If
    End Sub

    ''' <summary>
    ''' All six flags are compared, and And evaluates every term. Either argument being Nothing
    ''' throws NullReferenceException. Equals is not overridden, so Object.Equals still compares
    ''' references.
    ''' </summary>
    Public Shared Operator =(ByVal r1 As Restraints, ByVal r2 As Restraints) As Boolean
        Return (r1.RX = r2.RX) And (r1.RY = r2.RY) And (r1.RZ = r2.RZ) And (r1.UX = r2.UX) And (r1.UY = r2.UY) And (r1.UZ = r2.UZ)
    End Operator

    ''' <summary>
    ''' The same six comparisons as =, negated.
    ''' </summary>
    Public Shared Operator <>(ByVal r1 As Restraints, ByVal r2 As Restraints) As Boolean
        Return Not ((r1.RX = r2.RX) And (r1.RY = r2.RY) And (r1.RZ = r2.RZ) And (r1.UX = r2.UX) And (r1.UY = r2.UY) And (r1.UZ = r2.UZ))
    End Operator

    Public Property UX() As Boolean
        Get
            Return UXvalue
        End Get
        Set(ByVal Value As Boolean)
            UXvalue = Value
        End Set
    End Property

    Public Property UY() As Boolean
        Get
            Return UYvalue
        End Get
        Set(ByVal Value As Boolean)
            UYvalue = Value
        End Set
    End Property

    Public Property UZ() As Boolean
        Get
            Return UZvalue
        End Get
        Set(ByVal Value As Boolean)
            UZvalue = Value
        End Set
    End Property

    Public Property RX() As Boolean
        Get
            Return RXvalue
        End Get
        Set(ByVal Value As Boolean)
            RXvalue = Value
        End Set
    End Property

    Public Property RY() As Boolean
        Get
            Return RYvalue
        End Get
        Set(ByVal Value As Boolean)
            RYvalue = Value
        End Set
    End Property

    Public Property RZ() As Boolean
        Get
            Return RZvalue
        End Get
        Set(ByVal Value As Boolean)
            RZvalue = Value
        End Set
    End Property
End Class
