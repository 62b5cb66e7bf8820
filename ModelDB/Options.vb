' Options is a serializable holder for a project's name, comments and date. It has no logic of its
' own; the three properties simply read and write their backing fields, and the Serializable
' attribute lets it be saved together with other serializable model objects.
Imports System
<Serializable()> _
Public Class Options
    Private ProjectNameValue As String
    Private CommentsValue As String
    Private ProjectDateValue As Date

    Public Property ProjectName() As String
        Get
            Return ProjectNameValue
        End Get
        Set(ByVal Value As String)
            ProjectNameValue = Value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return CommentsValue
        End Get
        Set(ByVal Value As String)
            CommentsValue = Value
        End Set
    End Property

    Public Property ProjectDate() As Date
        Get
            Return ProjectDateValue
        End Get
        Set(ByVal Value As Date)
            ProjectDateValue = Value
        End Set
    End Property


End Class
