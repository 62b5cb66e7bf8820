Imports System
<Serializable()> _
Public Class Node
    ''' <summary>
    ''' Holds the last query result as a two-dimensional array indexed (row, column); only row 0 is
    ''' read.
    ''' </summary>
    Private dbData As Object
    Private Xvalue As Double
    Private Yvalue As Double
    Private Zvalue As Double


    Private HasRestraintsValue As Boolean
    Private IsSelectedValue As Boolean
    Private HasOtherColorvalue As Boolean
    Private vIsPreviousStory As Boolean


    Public NodeRestraints As Restraints

    Private Storyvalue As Story
    Private Labelvalue As String

    Public Area As Integer = -1

    ''' <summary>
    ''' Loads data about a node(including restraints) from the database.
    ''' </summary>
    ''' <param name="lmType">The type of Linem object ("Beam","Column","Brace").</param>
    ''' <param name="lmLabel">The Linem's label (ex: "B100")</param>
    ''' <param name="nodeType">The node to get type for ("I" or "J").</param>
    ''' <remarks>
    ''' <para>This will assign to <see cref="Node.Story">Node.Story</see> the Stroy
    ''' object that corrisponds to the Story name for this node(I or J). For each Linem
    ''' we will create two nodes(I and J).</para>
    ''' </remarks>
    Public Sub SetData(ByVal lmStories As ArrayList, ByVal currentStory As Integer, ByVal lmType As String, ByVal lmLabel As String, ByVal nodeType As Char, ByVal cn As ADODB.Connection)
        ' The brackets are needed because the table name contains spaces, e.g. lmType "Column"
        ' gives "[Column Connectivity Data]".
        Dim dbTableName As String = "[" & lmType & " Connectivity Data]"
        ' The column order fixes the indices read below: 0 element label, 1 IEndPt, 2 JEndPt, 3 X,
        ' 4 Y, 5 DZBelow. selIEndStory adds IEndStory at index 6, which the Brace and Column
        ' branches read.
        Dim selSql As String = dbTableName & "." & lmType & ", " & dbTableName & ".IEndPt, " & dbTableName & ".JEndPt, [Point Coordinates].X, [Point Coordinates].Y, [Point Coordinates].DZBelow "
        Dim selIEndStory As String = selSql & ", " & dbTableName & ".IEndStory "
        
        Dim currentDbStory As Story = CType(lmStories(currentStory), Story)
        Dim nextStory As Story
        ' nextStory is the entry after currentStory, found by reference comparison; when the
        ' current story is the last entry it falls back to itself. Only in the other case is
        ' IsPreviousStory set. With three stories, currentStory 0 gives index 1, and currentStory
        ' 2 gives the same story.
        If currentDbStory Is CType(lmStories(lmStories.Count - 1), Story) Then
            nextStory = currentDbStory
        Else
            nextStory = CType(lmStories(currentStory + 1), Story)
            Me.IsPreviousStory = True
        End If


        Dim sqlString As String

        ' Beams get no IEndStory column, because both beam ends are placed on the current story.
        If lmType = "Beam" Then
            ' Quotes in the label are doubled so that a label with an apostrophe stays inside the
            ' SQL literal. nodeType picks IEndPt or JEndPt as the join column, so the row returned
            ' is the point at that end.
            sqlString = "SELECT " & selSql & "FROM " & dbTableName & ", [Point Coordinates] WHERE (((" & dbTableName & "." & lmType & ")='" & Replace(lmLabel, "'", "''") & "') AND ((" & dbTableName & "." & CStr(nodeType) & "EndPt)=[Point Coordinates]![Point]))"
        Else
            sqlString = "SELECT " & selIEndStory & "FROM " & dbTableName & ", [Point Coordinates] WHERE (((" & dbTableName & "." & lmType & ")='" & Replace(lmLabel, "'", "''") & "') AND ((" & dbTableName & "." & CStr(nodeType) & "EndPt)=[Point Coordinates]![Point]))"
        End If

        Dim dbNode As New dbReader(cn, sqlString)

        Dim res(,) As Object = Nothing

        ' The table list is read first so that restraint queries are skipped when the database has
        ' no supports table. res then stays Nothing, which yields all-false Restraints.
        Dim tList As ArrayList = dbNode.GetTableNames()
        Dim containsSupports As Boolean = tList.Contains("Supports (Restraints)")

        dbNode.Open()
        dbData = dbNode.GetTable

        ' When nothing is found the method returns early, leaving coordinates, Story and
        ' NodeRestraints unset.
        If dbData Is Nothing Then
            Exit Sub
        End If


        ' Label becomes the end point's label, not the element's label. GetRestraintsData later
        ' looks the point up by this label.
        If CType(nodeType, String) = "I" Then
            Me.Label = dbData(0, 1)
        Else
            Me.Label = dbData(0, 2)
        End If


        Me.X = dbData(0, 3)
        Me.Y = dbData(0, 4)
        Dim dZBelow As Double = dbData(0, 5)
        Select Case lmType
            Case "Brace"
                If dbData(0, 6) = "Below" Then
                    If CType(nodeType, String) = "I" Then
                        Me.Z = nextStory.Z - dZBelow

                        If containsSupports Then res = GetRestraintsData(cn, nextStory)
                        Me.Story = nextStory
                    Else
                        Me.Z = currentDbStory.Z - dZBelow
                        If containsSupports Then res = GetRestraintsData(cn, currentDbStory)
                        Me.Story = currentDbStory
                    End If
                Else
                    If CType(nodeType, String) = "I" Then
                        Me.Z = currentDbStory.Z - dZBelow
                        If containsSupports Then res = GetRestraintsData(cn, currentDbStory)
                        Me.Story = currentDbStory
                    Else
                        Me.Z = currentDbStory.Z - dZBelow
                        If containsSupports Then res = GetRestraintsData(cn, currentDbStory)
                        Me.Story = currentDbStory
                    End If
                End If

            ' Columns follow the same story placement rules as braces.
            Case "Column"
                If dbData(0, 6) = "Below" Then
                    If CType(nodeType, String) = "I" Then
                        Me.Z = nextStory.Z - dZBelow

                        If containsSupports Then res = GetRestraintsData(cn, nextStory)
                        Me.Story = nextStory
                    Else
                        Me.Z = currentDbStory.Z - dZBelow

                        If containsSupports Then res = GetRestraintsData(cn, currentDbStory)
                        Me.Story = currentDbStory
                    End If
                Else
                    If CType(nodeType, String) = "I" Then
                        Me.Z = currentDbStory.Z - dZBelow
                        If containsSupports Then res = GetRestraintsData(cn, currentDbStory)
                        Me.Story = currentDbStory
                    Else
                        Me.Z = currentDbStory.Z - dZBelow
                        If containsSupports Then res = GetRestraintsData(cn, currentDbStory)
                        Me.Story = currentDbStory
                    End If
                End If

            ' Beam ends never query restraints, so res stays Nothing and their restraints are all
            ' false.
            Case "Beam"
                Me.Z = currentDbStory.Z - dZBelow
                Me.Story = currentDbStory
        End Select

        dbNode.Close()
        ' HasRestraints is only ever set to True here and is never reset, so calling this again on
        ' the same Node keeps an earlier True.
        Me.NodeRestraints = New Restraints(res)
        If Me.NodeRestraints.RX Or Me.NodeRestraints.RY Or Me.NodeRestraints.RZ Or Me.NodeRestraints.UX Or Me.NodeRestraints.UY Or Me.NodeRestraints.UZ Then
            Me.HasRestraints = True
        End If

    End Sub

    ''' <summary>
    ''' Loads data about an area point from the database.
    ''' </summary>
    ''' <param name="lmStories">The stories of the model.</param>
    ''' <param name="aStory">The name of the story the point belongs to.</param>
    ''' <param name="point">The point's label.</param>
    ''' <param name="RampWallBelow">True to place the point on the next story in the list.</param>
    ''' <remarks>
    ''' <para>This will assign to <see cref="Node.Story">Node.Story</see> the Story
    ''' object whose name is <paramref name="aStory"/>.</para>
    ''' </remarks>
    Public Sub SetAreaData(ByVal lmStories As ArrayList, ByVal aStory As String, ByVal point As String, ByVal RampWallBelow As Boolean, ByVal cn As ADODB.Connection)
        Dim sqlString As String

        ' SELECT * makes the indices below depend on the table's column order: 0 Point, 1 X, 2 Y,
        ' 3 DZBelow.
        sqlString = "SELECT * FROM [Point Coordinates] WHERE [Point Coordinates].Point='" & Replace(point, "'", "''") & "'"

        Dim dbNode As New dbReader(cn, sqlString)
        Dim res(,) As Object = Nothing

        Dim tList As ArrayList = dbNode.GetTableNames()
        Dim containsSupports As Boolean = tList.Contains("Supports (Restraints)")


        dbNode.Open()
        dbData = dbNode.GetTable

        If dbData Is Nothing Then
            Exit Sub
        End If

        ' This is a linear search by story name. If no name matches, Story keeps its prior value
        ' (Nothing on a new Node) and the Z calculation below throws NullReferenceException.
        Dim i As Integer
        For i = 0 To lmStories.Count - 1
            If CType(lmStories.Item(i), Story).Name = aStory Then
                Me.Story = CType(lmStories.Item(i), Story)
                Exit For
            End If
        Next

        Me.Label = dbData(0, 0)
        Me.X = dbData(0, 1)
        Me.Y = dbData(0, 2)
        Dim dZBelow As Double = dbData(0, 3)

        Me.Z = Me.Story.Z - dZBelow

        dbNode.Close()
        ' Uses the index i left by the loop to move the point onto the following story. Z then
        ' becomes that story's elevation exactly, and DZBelow is ignored. If the matched story is
        ' the last entry, lmStories(i + 1) throws ArgumentOutOfRangeException.
        If RampWallBelow Then
            Me.Story = CType(lmStories(i + 1), Story)
            Me.Z = Me.Story.Z
        End If
        ' res is still Nothing at this point, so area points get all-false restraints.
        Me.NodeRestraints = New Restraints(res)
        If Me.NodeRestraints.RX Or Me.NodeRestraints.RY Or Me.NodeRestraints.RZ Or Me.NodeRestraints.UX Or Me.NodeRestraints.UY Or Me.NodeRestraints.UZ Then
            Me.HasRestraints = True
        End If
    End Sub

    'Helper function to retrieve the restraints of this node at a story
    Private Function GetRestraintsData(ByVal cn As ADODB.Connection, ByVal dbStory As Story) As Object(,)
        ' Filters by story name and Me.Label, so Label must already hold the point label. The
        ' columns come back in the order UX, UY, UZ, RX, RY, RZ, which is the order the Restraints
        ' constructor reads them in.
        Dim sqlString As String
        sqlString = "SELECT [Supports (Restraints)].UX, [Supports (Restraints)].UY, [Supports (Restraints)].UZ, [Supports (Restraints)].RX, [Supports (Restraints)].RY, [Supports (Restraints)].RZ " & _
            "FROM [Supports (Restraints)] WHERE ((([Supports (Restraints)].Story)='" & Replace(dbStory.Name, "'", "''") & "') AND (([Supports (Restraints)].Point)='" & Replace(Me.Label, "'", "''") & "'))"
        Dim dbRestraints As New dbReader(cn, sqlString)
        dbRestraints.Open()
        Dim restraintsData As Object = dbRestraints.GetTable
        dbRestraints.Close()
        Return CType(restraintsData, Object(,))
    End Function

    Public Property Label() As String
        Get
            Return Labelvalue
        End Get
        Set(ByVal Value As String)
            Labelvalue = Value
        End Set
    End Property

    Public Property Story() As Story
        Get
            Return Storyvalue
        End Get
        Set(ByVal Value As Story)
            Storyvalue = Value
        End Set
    End Property

    Public Property X() As Double
        Get
            Return Xvalue
        End Get
        Set(ByVal Value As Double)
            Xvalue = Value
        End Set
    End Property

    Public Property Y() As Double
        Get
            Return Yvalue
        End Get
        Set(ByVal Value As Double)
            Yvalue = Value
        End Set
    End Property

    Public Property Z() As Double
        Get
            Return Zvalue
        End Get
        Set(ByVal Value As Double)
            Zvalue = Value
        End Set
    End Property

    Public Property HasRestraints() As Boolean
        Get
            Return HasRestraintsValue
        End Get
        Set(ByVal Value As Boolean)
            HasRestraintsValue = Value
        End Set
    End Property

    Public Property HasOtherColor() As Boolean
        Get
            Return HasOtherColorvalue
        End Get
        Set(ByVal Value As Boolean)
            HasOtherColorvalue = Value
        End Set
    End Property

    Public Property IsPreviousStory() As Boolean
        Get
            Return vIsPreviousStory
        End Get
        Set(ByVal Value As Boolean)
            vIsPreviousStory = Value
        End Set
    End Property

    Public Property IsSelected() As Boolean
        Get
            Return IsSelectedValue
        End Get
        Set(ByVal Value As Boolean)
            IsSelectedValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The argument is cast directly, so a non-Node argument throws InvalidCastException, and
    ''' Nothing throws NullReferenceException. Story is compared by reference and NodeRestraints
    ''' with its = operator. X and Y take no part in the comparison.
    ''' </summary>
    Public Overrides Function Equals(ByVal _node As Object) As Boolean
        Dim lmNode As Node = CType(_node, Node)
        If (lmNode.Label = Me.Label) And (lmNode.Story Is Me.Story) And (Me.Z = lmNode.Z) And (Me.NodeRestraints = lmNode.NodeRestraints) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Both operators delegate to Equals on n1, so n1 must not be Nothing.
    ''' </summary>
    Public Shared Operator =(ByVal n1 As Node, ByVal n2 As Node) As Boolean
        Return n1.Equals(n2)
    End Operator

    Public Shared Operator <>(ByVal n1 As Node, ByVal n2 As Node) As Boolean
        Return Not n1.Equals(n2)
    End Operator


End Class
