Imports System
<Serializable()> _
Public Class Release
    ''' <summary>
    ''' I-end flags, filled from columns 0 to 5 when a cell reads "I End" or "Both Ends".
    ''' </summary>
    Private IPvalue As Boolean
    Private IV2value As Boolean
    Private IV3value As Boolean
    Private ITvalue As Boolean
    Private IM2value As Boolean
    Private IM3value As Boolean


    ''' <summary>
    ''' J-end flags, filled from the same columns when a cell reads "J End" or "Both Ends".
    ''' </summary>
    Private JPvalue As Boolean
    Private JV2value As Boolean
    Private JV3value As Boolean
    Private JTvalue As Boolean
    Private JM2value As Boolean
    Private JM3value As Boolean

    ''' <summary>
    ''' The raw result of the last SetData query. Only row 0 is read, and its column indexes follow
    ''' SelectSql.
    ''' </summary>
    Private dbRelease(,) As Object
    ''' <summary>
    ''' The column order P, V2, V3, T, M2, M3 fixes the indexes 0 to 5 read in SetData.
    ''' </summary>
    Private SelectSql As String = "[Frame Release Assignments].P, [Frame Release Assignments].V2, [Frame Release Assignments].V3, [Frame Release Assignments].T, [Frame Release Assignments].M2, [Frame Release Assignments].M3"

    ''' <summary>
    ''' Loads the releases for the member labelled lmLabel on lmStory. Only the first matching row
    ''' is used.
    ''' </summary>
    Public Sub SetData(ByVal lmStory As Story, ByVal lmLabel As String, ByVal cn As ADODB.Connection)
        ' Single quotes in the story name and label are doubled so they stay inside the SQL
        ' literals.
        Dim sqlString As String = "SELECT " & SelectSql & " FROM [Frame Release Assignments] WHERE (([Frame Release Assignments]![Story]='" & Replace(lmStory.Name, "'", "''") & "') AND ([Frame Release Assignments]![Line]='" & Replace(lmLabel, "'", "''") & "'))"
        Dim dbRel As New dbReader(cn, sqlString)
        ' Table names are checked before the reader is opened, so a model without release data
        ' returns before any query runs.
        Dim tList As ArrayList = dbRel.GetTableNames()
        ' Reused as the holder for each of the six column values in turn.
        Dim x As String
        ' A model without the release table leaves every flag False.
        If tList.Contains("Frame Release Assignments") = False Then
            Exit Sub
        End If

        ' The query runs only after the table is known to exist.
        dbRel.Open()
        dbRelease = dbRel.GetTable()
        ' With no row for this member, every flag also stays False.
        If dbRelease Is Nothing Then
            Exit Sub
        End If
        ' Column 0 is P (axial). For example, "J End" sets JP and leaves IP False.
        x = CType(dbRelease(0, 0), String)
        ' Each column holds "I End", "J End" or "Both Ends". Any other value, such as an empty
        ' cell, releases neither end. For example, M3 = "Both Ends" sets IM3 and JM3.
        Select Case x
            Case "I End"
                Me.IP = True
            Case "J End"
                Me.JP = True
            Case "Both Ends"
                Me.IP = True
                Me.JP = True
        End Select
        ' Column 1 is V2. It follows the same three-way mapping into IV2 and JV2.
        x = CType(dbRelease(0, 1), String)
        Select Case x
            Case "I End"
                Me.IV2 = True
            Case "J End"
                Me.JV2 = True
            Case "Both Ends"
                Me.IV2 = True
                Me.JV2 = True
        End Select

        ' Column 2 is V3, mapped into IV3 and JV3.
        x = CType(dbRelease(0, 2), String)
        Select Case x
            Case "I End"
                Me.IV3 = True
            Case "J End"
                Me.JV3 = True
            Case "Both Ends"
                Me.IV3 = True
                Me.JV3 = True
        End Select

        ' Column 3 is T (torsion), mapped into IT and JT.
        x = CType(dbRelease(0, 3), String)
        Select Case x
            Case "I End"
                Me.IT = True
            Case "J End"
                Me.JT = True
            Case "Both Ends"
                Me.IT = True
                Me.JT = True
        End Select

        ' Column 4 is M2, mapped into IM2 and JM2.
        x = CType(dbRelease(0, 4), String)
        Select Case x
            Case "I End"
                Me.IM2 = True
            Case "J End"
                Me.JM2 = True
            Case "Both Ends"
                Me.IM2 = True
                Me.JM2 = True
        End Select

        ' Column 5 is M3, the last column in SelectSql, mapped into IM3 and JM3.
        x = CType(dbRelease(0, 5), String)
        Select Case x
            Case "I End"
                Me.IM3 = True
            Case "J End"
                Me.JM3 = True
            Case "Both Ends"
                Me.IM3 = True
                Me.JM3 = True
        End Select

        ' Reached only after all six columns have been read from the first row.
        dbRel.Close()
    End Sub

    ''' <summary>
    ''' Plain accessors over the backing fields. Setting one directly skips the database mapping, so
    ''' a caller can mark a release that no row supplied.
    ''' </summary>
    Public Property IP() As Boolean
        Get
            Return IPvalue
        End Get
        Set(ByVal Value As Boolean)
            IPvalue = Value
        End Set
    End Property

    Public Property IV2() As Boolean
        Get
            Return IV2value
        End Get
        Set(ByVal Value As Boolean)
            IV2value = Value
        End Set
    End Property

    Public Property IV3() As Boolean
        Get
            Return IV3value
        End Get
        Set(ByVal Value As Boolean)
            IV3value = Value
        End Set
    End Property

    Public Property IT() As Boolean
        Get
            Return ITvalue
        End Get
        Set(ByVal Value As Boolean)
            ITvalue = Value
        End Set
    End Property

    Public Property IM2() As Boolean
        Get
            Return IM2value
        End Get
        Set(ByVal Value As Boolean)
            IM2value = Value
        End Set
    End Property

    Public Property IM3() As Boolean
        Get
            Return IM3value
        End Get
        Set(ByVal Value As Boolean)
            IM3value = Value
        End Set
    End Property

    Public Property JP() As Boolean
        Get
            Return JPvalue
        End Get
        Set(ByVal Value As Boolean)
            JPvalue = Value
        End Set
    End Property

    Public Property JV2() As Boolean
        Get
            Return JV2value
        End Get
        Set(ByVal Value As Boolean)
            JV2value = Value
        End Set
    End Property

    Public Property JV3() As Boolean
        Get
            Return JV3value
        End Get
        Set(ByVal Value As Boolean)
            JV3value = Value
        End Set
    End Property

    Public Property JT() As Boolean
        Get
            Return JTvalue
        End Get
        Set(ByVal Value As Boolean)
            JTvalue = Value
        End Set
    End Property

    Public Property JM2() As Boolean
        Get
            Return JM2value
        End Get
        Set(ByVal Value As Boolean)
            JM2value = Value
        End Set
    End Property

    ''' <summary>
    ''' Last J-end accessor. A new component would need its own pair of fields, a SelectSql column
    ''' and another Select Case block in SetData.
    ''' </summary>
    Public Property JM3() As Boolean
        Get
            Return JM3value
        End Get
        Set(ByVal Value As Boolean)
            JM3value = Value
        End Set
    End Property

End Class
