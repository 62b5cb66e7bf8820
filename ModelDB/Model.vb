' Loads a structural model from an Access database over ADODB into stories, developed elevations,
' load names, linear members, nodes and area elements, then answers queries on what was loaded.
' Read runs in one of two modes chosen by its flag: counting mode adds COUNT(*) results to
' dbCount, and building mode creates the objects and raises Increment as it goes. The counts match
' the increments, story for story, point for point and element for element, so a counting pass can
' give the total for a building pass. The selection getters and the composite beam routines all
' work on LinearMemberList, Nodes and AreaElementList, so Read must have filled them first.
Imports System.Windows.Forms

''' <summary>
''' Marked Serializable, so every field type it holds, including ViewOptions and Options, must be
''' serializable as well.
''' </summary>
<Serializable()> Public Class Model

    ' --- Public variables ---

    Public dbCounting As Boolean

    ''' <summary>
    ''' Nodes holds each distinct node once; Read checks Contains before adding, so ends shared by
    ''' several members or areas are stored only once.
    ''' </summary>
    Public Nodes As ArrayList
    Public LinearMemberList As ArrayList
    Public DevelopedElevations As ArrayList
    Public Stories As ArrayList
    Public AreaElementList As ArrayList
    Public DesignedCompositeBeams As ArrayList
    Public Loads As ArrayList
    Public VO As New ViewOptions
    ''' <summary>
    ''' Running total for counting mode; Read adds to it and never resets it, so a second counting
    ''' run adds to the first.
    ''' </summary>
    Public dbCount As Integer
    Public ModelOptions As New Options
    Public ModelLocked As Boolean = False
    Public CompositeBeamDesignComplete As Boolean
    ''' <summary>
    ''' The Max fields start at Integer.MinValue and the Min fields at Integer.MaxValue, so the
    ''' first node added sets both. Only linear member ends widen these bounds; area corners do not.
    ''' </summary>
    Public MaxX As Integer = Integer.MinValue
    Public MaxY As Integer = Integer.MinValue
    Public MaxZ As Integer = Integer.MinValue
    Public MinX As Integer = Integer.MaxValue
    Public MinY As Integer = Integer.MaxValue
    Public MinZ As Integer = Integer.MaxValue
    Public Shared MaxModelDistance As Double

    ' --- Private variables ---

    Private WithEvents lm As LinearMember, ae As AreaElement
    ''' <summary>
    ''' A public cancel flag, checked after each linear member; Read never sets it back to False.
    ''' </summary>
    Public StopAction As Boolean = False

    ''' <summary>
    ''' Reads, in order: stories, developed elevations, load cases, linear members, composite flags,
    ''' then area elements. Each later step depends on Stories, and the area step also depends on
    ''' dbLocalTablenames. The step order can't change without moving those dependencies too.
    ''' </summary>
    Public Sub Read(ByVal dbPath As String, ByVal dbCountingRecords As Boolean, ByRef language As Globalization.CultureInfo)

        dbCounting = dbCountingRecords

        Dim dbConnect As New ADODB.Connection
        Dim Table(,) As Object, ElevationNames(,) As Object, ForcesTable(,) As Object
        Dim dbSqlString As String
        Dim dbStories As ArrayList, dbRow As dbReader, dbNurbsRow As dbReader
        Dim tmpRow(,) As Object
        Dim startNode As Node, endNode As Node
        Dim areaTable As Object
        Dim dbLocalTablenames As ArrayList
        Dim dbTablenames As ArrayList
        Dim countQuery As String
        Dim dbDBVersion As Integer
        Dim dev As DevelopedElevation, i As Integer, iStory, j As Integer
        Dim highest As Double, lowest As Double
        Dim ts As Story, topStory As Story, bottomStory As Story
        Dim PointCount As Integer

        Dim linearMemberKeyWord As String

        Nodes = New ArrayList
        LinearMemberList = New ArrayList
        DevelopedElevations = New ArrayList
        Stories = New ArrayList
        AreaElementList = New ArrayList

        ' --- Build a string array of the Story Data table ---

        dbSqlString = "SELECT [Story Data].Story, [Story Data].Elevation FROM [Story Data]"

        ' --- Open the connection to the database ---

        dbConnect.Open("DRIVER={Microsoft Access Driver (*.mdb)};" & _
                    "DBQ=" & dbPath, Nothing, Nothing, 0)
        ' Picks the linear member table name used further down: 1 means "Frame Assignments
        ' Summary" exists, otherwise "Line Assignments Summary" is queried.
        dbDBVersion = GetDBVersion(dbConnect)

        ' --- Read out stories ---

        dbRow = New dbReader(dbConnect, dbSqlString)
        dbRow.Open()
        dbStories = dbRow.GetRows

        ' --- Extrapolate data from selection variable to Stories object

        If dbStories Is Nothing = True Then
            dbRow.Close()
            dbConnect.Close()
            Exit Sub
        End If

        For i = 0 To dbStories.Count - 1
            ts = New Story(dbStories(i))
            Stories.Add(ts)
        Next

        ' --- Select top story and base story

        topStory = Nothing
        bottomStory = Nothing
        ' Strict > and < tests mean the first story met wins a tie for highest or lowest
        ' elevation; with a single story, that story is both Top and Bottom.
        highest = Double.MinValue
        lowest = Double.MaxValue
        For Each ts In Stories
            If ts.Z > highest Then
                highest = ts.Z
                topStory = ts
            End If
            If ts.Z < lowest Then
                lowest = ts.Z
                bottomStory = ts
            End If
        Next
        topStory.Top = True
        bottomStory.Bottom = True

        If dbCountingRecords = True Then
            dbCount += dbStories.Count
        Else
            RaiseEvent Increment(dbStories.Count)
        End If

        dbRow.Close()

        ' -------------------------------------
        ' --- Check if the database has developed elevations ---

        dbRow = New dbReader(dbConnect, "SELECT DISTINCT [Developed Elevations].[ElevName] FROM [Developed Elevations]")
        ' The reader is used here only for the list of table names; it is opened for its query
        ' only if the table exists.
        dbLocalTablenames = dbRow.GetTableNames

        ' --- Read out DEVELOPED ELEVATIONS ---

        If dbLocalTablenames.Contains("Developed Elevations") Then
            dbRow.Open()
            ElevationNames = dbRow.GetTable
            dbRow.Close()

            ' UBound of a two-dimensional array gives the upper bound of the first dimension, so i
            ' runs over every distinct elevation name.
            For i = 0 To UBound(ElevationNames)

                ' --- Create DevelopedElevation object ---

                If dbCountingRecords = True Then
                    countQuery = "SELECT COUNT(*) FROM [Developed Elevations] WHERE [Developed Elevations].[ElevName]='" & SqlText(ElevationNames(i, 0)) & "'"
                Else
                    countQuery = "SELECT [Developed Elevations].[PointOrder], [Developed Elevations].[X], [Developed Elevations].[Y] FROM [Developed Elevations] WHERE [Developed Elevations].[ElevName]='" & SqlText(ElevationNames(i, 0)) & "'"
                End If
                dbNurbsRow = New dbReader(dbConnect, countQuery)
                dbNurbsRow.Open()
                tmpRow = dbNurbsRow.GetTable()
                PointCount = dbNurbsRow.GetRowCount

                If dbCountingRecords = True Then
                    dbCount += CInt(tmpRow(0, 0))
                Else
                    dev = New DevelopedElevation(tmpRow)
                    dev.Name = ElevationNames(i, 0)

                    DevelopedElevations.Add(dev)

                    ' Reports one step per point read, matching the COUNT(*) that counting mode
                    ' adds for the same elevation.
                    RaiseEvent Increment(PointCount)
                End If

                dbNurbsRow.Close()

            Next
        End If
        ' --- Generate load case 'Load' ---

        If dbCounting = True Then GoTo counter

        ' Reached only when not counting; counting mode jumps straight to counter, so Loads stays
        ' unset in that mode.
        dbSqlString = "SELECT Load FROM [Beam Forces]"

        ' --- Get list of load cases ---

        Loads = New ArrayList

        dbRow = New dbReader(dbConnect, dbSqlString)
        dbRow.Open()
        ForcesTable = dbRow.GetTable
        dbRow.Close()

        ' Falls back from beam forces to column forces, then brace forces, and uses the first
        ' table that returns rows.
        If ForcesTable Is Nothing = True Then
            dbSqlString = "SELECT Load FROM [Column Forces]"
            dbRow = New dbReader(dbConnect, dbSqlString)
            dbRow.Open()
            ForcesTable = dbRow.GetTable
            dbRow.Close()

            If ForcesTable Is Nothing = True Then
                dbSqlString = "SELECT Load FROM [Brace Forces]"
                dbRow = New dbReader(dbConnect, dbSqlString)
                dbRow.Open()
                ForcesTable = dbRow.GetTable
                dbRow.Close()
            End If
        End If

        ' --- Read out LOADS ---

        If ForcesTable Is Nothing = False Then
            ' Keeps each load case name once, in the order it first appears in the forces table.
            For j = 0 To ForcesTable.GetLength(0) - 1
                If Not Loads.Contains(CStr(ForcesTable(j, 0))) Then Loads.Add(CStr(ForcesTable(j, 0)))
            Next
        End If
        ' --- Return count-records of LINEAR MEMBERS ---

counter:
        ' For each story, the member labels are read from the assignments summary whose name was
        ' picked from dbDBVersion. Stories(iStory) lines up with dbStories(iStory) because Stories
        ' was filled from dbStories in the same order.
        For iStory = 0 To dbStories.Count - 1

            If dbDBVersion = 1 Then
                linearMemberKeyWord = "Frame Assignments Summary"
            Else
                linearMemberKeyWord = "Line Assignments Summary"
            End If

            countQuery = "SELECT COUNT(*) FROM [" & linearMemberKeyWord & "] WHERE [" & linearMemberKeyWord & "].Story='" & SqlText(Stories(iStory).Name) & "'"
            dbSqlString = "SELECT [" & linearMemberKeyWord & "].Line FROM [" & linearMemberKeyWord & "] WHERE [" & linearMemberKeyWord & "].Story='" & SqlText(Stories(iStory).Name) & "'"
            dbRow = New dbReader(dbConnect, dbSqlString)
            dbRow.Open()
            ForcesTable = dbRow.GetTable

            ' --- Create LinearMember objects ---

            If dbCountingRecords = True Then
                ' --- Return count-records of LINEAR MEMBERS ---
                dbNurbsRow = New dbReader(dbConnect, countQuery)
                dbNurbsRow.Open()
                Table = dbNurbsRow.GetTable
                dbCount += CInt(Table(0, 0))
                dbNurbsRow.Close()
            Else

                If ForcesTable Is Nothing Then
                    dbRow.Close()
                    Continue For
                End If

                For j = 0 To UBound(ForcesTable)
                    lm = New LinearMember
                    ' SetData gets the whole story list and the connection, so the member reads
                    ' its own details and end nodes from the database here.
                    lm.SetData(Stories, iStory, ForcesTable(j, 0), dbConnect, dbDBVersion)

                    If dbCounting = False Then
                        LinearMemberList.Add(lm)

                        startNode = lm.INode
                        If Nodes.Contains(startNode) = False Then
                            Nodes.Add(startNode)
                            MinX = Math.Min(MinX, startNode.X)
                            MinY = Math.Min(MinY, startNode.Y)
                            MinZ = Math.Min(MinZ, startNode.Z)

                            MaxX = Math.Max(MaxX, startNode.X)
                            MaxY = Math.Max(MaxY, startNode.Y)
                            MaxZ = Math.Max(MaxZ, startNode.Z)
                        End If

                        endNode = lm.JNode
                        If Nodes.Contains(endNode) = False Then
                            Nodes.Add(endNode)
                            MinX = Math.Min(MinX, endNode.X)
                            MinY = Math.Min(MinY, endNode.Y)
                            MinZ = Math.Min(MinZ, endNode.Z)

                            MaxX = Math.Max(MaxX, endNode.X)
                            MaxY = Math.Max(MaxY, endNode.Y)
                            MaxZ = Math.Max(MaxZ, endNode.Z)
                        End If
                    End If

                    ' Pumps the Windows message queue so the UI stays responsive and can set
                    ' StopAction. If the flag is set, Read closes and returns with the lists only
                    ' partly filled.
                    Application.DoEvents()
                    If StopAction = True Then
                        dbRow.Close()
                        dbConnect.Close()
                        Exit Sub
                    End If

                    RaiseEvent Increment(1)
                Next
            End If
            dbRow.Close()

        Next

        ' MaxX >= MinX holds only if at least one node widened the bounds, so a model with no
        ' linear members leaves MaxModelDistance as it was.
        If dbCounting = False And MaxX >= MinX Then
            ' Diagonal of the bounding box. Example: spans of 30, 40 and 0 give 50. Being Shared,
            ' it holds the value of the last loaded model that had linear members.
            MaxModelDistance = Math.Sqrt((MaxX - MinX) ^ 2 + (MaxY - MinY) ^ 2 + (MaxZ - MinZ) ^ 2)
        End If
        ' --- Only for beams ---
        If dbLocalTablenames.Contains("Frame Design Procedure") = True And dbCounting = False Then

            dbSqlString = "SELECT Story, Line FROM [Frame Design Procedure] WHERE DesignProc='CompBmDsgn'"
            dbRow = New dbReader(dbConnect, dbSqlString)
            dbRow.Open()
            Table = dbRow.GetTable
            dbRow.Close()
            Dim lmc As LinearMember
            i = 0
            If Table Is Nothing = False Then
                For i = 0 To LinearMemberList.Count - 1
                    lmc = LinearMemberList(i)
                    For j = 0 To Table.GetLength(0) - 1
                        If (lmc.Story.Name = Table(j, 0)) And lmc.Label = Table(j, 1) Then
                            lmc.IsComposite = True
                        End If

                    Next
                Next

            End If


        End If

        ' Area elements are read per story; if the summary table is missing, the connection closes
        ' and Read returns without reading any areas.
        For iStory = 0 To dbStories.Count - 1

            dbSqlString = "SELECT [Area Assignments Summary].Area FROM [Area Assignments Summary] WHERE [Area Assignments Summary].Story='" & SqlText(Stories(iStory).Name) & "'"
            countQuery = "SELECT COUNT(*) FROM [Area Assignments Summary] WHERE [Area Assignments Summary].Story='" & SqlText(Stories(iStory).Name) & "'"
            dbRow = New dbReader(dbConnect, dbSqlString)
            dbTablenames = dbRow.GetTableNames

            If dbTablenames.Contains("Area Assignments Summary") = False Then
                dbConnect.Close()
                Exit Sub
            End If

            ' --- Create AreaElement objects ---
            If dbCounting = True Then
                ' --- Return count-records of AREA ELEMENTS ---
                dbNurbsRow = New dbReader(dbConnect, countQuery)
                dbNurbsRow.Open()
                areaTable = dbNurbsRow.GetTable
                dbCount += CInt(areaTable(0, 0))
                dbNurbsRow.Close()
            Else
                dbRow = New dbReader(dbConnect, dbSqlString)
                dbRow.Open()
                areaTable = dbRow.GetTable
                ' Every area element read in this pass belongs to the story at index iStory.
                ts = Stories(iStory)
                If areaTable Is Nothing = True Then
                    dbRow.Close()
                    Continue For
                End If

                ' Declared once per story, so a name starting with a letter other than F, R or W
                ' takes the type of the previous area in this story, or the starting value for the
                ' first.
                Dim areaElementType As String = ""


                Dim Node As Node
                For j = 0 To UBound(areaTable)
                    ' --- Define the type of element ---
                    Select Case CStr(areaTable(j, 0))(0)
                        Case "F"c
                            ' --- Elements defined by name beginning with an "F" is a Floor ---
                            areaElementType = "Floor"
                        Case "R"c
                            ' --- Elements defined by name beginning with an "R" is a Ramp ---
                            areaElementType = "Ramp"
                        Case "W"c
                            ' --- Elements defined by name beginning with an "W" is a Wall ---
                            areaElementType = "Wall"
                    End Select

                    ' --- Create new area element -----------------------------------------
                    ae = New AreaElement
                    ' The boolean tells the element whether a table named after its type plus "
                    ' Connectivity Data" is among the table names read earlier.
                    ae.SetData(Stories, ts.Name, areaTable(j, 0), areaElementType, dbLocalTablenames.Contains(areaElementType & " Connectivity Data"), dbConnect)

                    ' --- Add nodes from AreaElement to ModelDB.Model.Nodes() ---
                    For i = 0 To ae.NumCorners - 1
                        Node = ae.NodesList(i)
                        If Nodes.Contains(Node) = False Then Nodes.Add(Node)
                    Next

                    If dbCounting = False Then
                        AreaElementList.Add(ae)
                    End If

                    RaiseEvent Increment(1)


                Next

                dbRow.Close()
            End If
        Next
        dbConnect.Close()

        lm = Nothing
        ae = Nothing

    End Sub

    ''' <summary>
    ''' Doubles each single quote so a story or elevation name can sit inside a quoted SQL literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return Replace(Convert.ToString(value), "'", "''")
    End Function

    ''' <summary>
    ''' The reader is built with an empty query because only the database's table names are needed.
    ''' </summary>
    Private Function GetDBVersion(ByVal dbConnect As ADODB.Connection) As Integer
        Dim dbLocalTablenames As ArrayList
        Dim dbTable As New dbReader(dbConnect, "")

        dbLocalTablenames = dbTable.GetTableNames
        If dbLocalTablenames.Contains("Frame Assignments Summary") Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' Returns the first cell of the result, which suits a COUNT(*) query.
    ''' </summary>
    Private Function GetSqlRows(ByVal dbConnect As ADODB.Connection, ByVal dbSqlString As String) As Integer
        Dim dbTable As New dbReader(dbConnect, dbSqlString)
        Dim result As Object(,)
        dbTable.Open()
        result = dbTable.GetTable
        dbTable.Close()
        Return CInt(result(0, 0))
    End Function

    ''' <summary>
    ''' Progress signal raised only in building mode; the value is the number of records just
    ''' handled.
    ''' </summary>
    Public Event Increment(ByVal value As Integer)

    ''' <summary>
    ''' Selection lists are built fresh on each call from the IsSelected flags; an empty list means
    ''' nothing matched.
    ''' </summary>
    Public Function GetSelectedBeams() As ArrayList
        ' --- Create a list and fill it ---
        Dim lmsList As New ArrayList
        Dim lm As LinearMember
        For Each lm In LinearMemberList
            If lm.Type = "Beam" And lm.IsSelected = True Then lmsList.Add(lm)
        Next
        Return lmsList

    End Function

    Public Function GetSelectedColumns() As ArrayList
        ' --- Create a list and fill it ---
        Dim clmList As New ArrayList
        Dim cl As LinearMember
        For Each cl In LinearMemberList
            If cl.Type = "Column" And cl.IsSelected = True Then clmList.Add(cl)
        Next
        Return clmList

    End Function

    Public Function GetSelectedBraces() As ArrayList
        ' --- Create a list and fill it ---
        Dim brcList As New ArrayList
        Dim br As LinearMember
        For Each br In LinearMemberList
            If br.Type = "Brace" And br.IsSelected = True Then brcList.Add(br)
        Next
        Return brcList

    End Function

    Public Function GetSelectedNodes() As ArrayList
        ' --- Create a list and fill it ---
        Dim nodeList As New ArrayList
        Dim node As Node
        For Each node In Nodes
            If node.IsSelected = True Then nodeList.Add(node)
        Next
        Return nodeList

    End Function

    ''' <summary>
    ''' Returns the table names the reader reports for the connection; sql is only passed to the
    ''' reader.
    ''' </summary>
    Public Function GetTableNames(ByVal cn As ADODB.Connection, ByVal sql As String) As ArrayList
        Dim dbRow As New dbReader(cn, sql)
        Return dbRow.GetTableNames
    End Function

    ''' <summary>
    ''' Returns the first composite beam in the same story, with equal absolute Lamda and a
    ''' different label, that shares the given beam's INode (or JNode when AtINode is False) at
    ''' either of its own ends. Returns Nothing when the input is not a beam or no match is found.
    ''' </summary>
    Public Function GetAlignedConnectedBeam(ByVal ConnectedWithBeam As LinearMember, ByVal AtINode As Boolean) As LinearMember
        If ConnectedWithBeam.Type <> "Beam" Then Return Nothing

        Dim beamEnd As LinearMember = Nothing

        For Each b As LinearMember In LinearMemberList
            If AtINode = True Then
                If Math.Abs(ConnectedWithBeam.Lamda) = Math.Abs(b.Lamda) And _
                ConnectedWithBeam.Story = b.Story And _
                b.Type = "Beam" And _
                (ConnectedWithBeam.INode = b.INode Or ConnectedWithBeam.INode = b.JNode) And _
                ConnectedWithBeam.Label <> b.Label And _
                b.IsComposite = True Then
                    beamEnd = b
                    Exit For
                End If
            Else
                If Math.Abs(ConnectedWithBeam.Lamda) = Math.Abs(b.Lamda) And _
                ConnectedWithBeam.Story = b.Story And _
                b.Type = "Beam" And _
                (ConnectedWithBeam.JNode = b.JNode Or ConnectedWithBeam.JNode = b.INode) And _
                ConnectedWithBeam.Label <> b.Label And _
                b.IsComposite = True Then
                    beamEnd = b
                    Exit For
                End If
            End If
        Next

        Return beamEnd

    End Function

    ''' <summary>
    ''' For each station along the beam, finds the nearest parallel composite beam or slab edge on
    ''' each side. It then caps each side at one eighth of a spacing chosen from the beam's aligned
    ''' neighbours and stores the sum, times 100, in beff. Needs Read to have run and IsComposite to
    ''' have been set, since it scans LinearMemberList and AreaElementList.
    ''' </summary>
    Public Sub SetEffectiveWidthForCompositeLinearMember(ByVal beam As LinearMember)
        Dim y0 As Double, x0 As Double, CurrentDistance As Double, beamAngle As Double, dBeam As Double, kBeam As Double

        ' --- Get coefficients for beam ---

        Vectors.GetLineCoefficients(beam.INode.X, beam.INode.Y, beam.JNode.X, beam.JNode.Y, kBeam, dBeam, beamAngle)
        CurrentDistance = 0

        ' One beff entry per station, indexed from 0, while the loop below counts stations from 1.
        ReDim beam.CompositeBeam.Beam.beff(0 To beam.vCompositeBeam.Beam.Stations - 1)

        For i As Integer = 1 To beam.vCompositeBeam.Beam.Stations

            ' Station i sits at the sum of the first i-1 station lengths divided by 100. For
            ' example, lengths 200 and 300 put stations 1, 2 and 3 at 0, 2 and 5.
            If i > 1 Then
                CurrentDistance += beam.vCompositeBeam.Beam.StationLengths(i - 2) / 100
            End If

            ' Steps from INode along the beam's direction angle to the plan point where the
            ' distances are measured.
            x0 = beam.INode.X + CurrentDistance * Math.Cos(beamAngle)
            y0 = beam.INode.Y + CurrentDistance * Math.Sin(beamAngle)

            Dim minDistance As Double = Double.MaxValue, maxDistance As Double = Double.MinValue, lm As LinearMember, L As Double, L1 As Double, L2 As Double

            For Each lm In LinearMemberList
                ' A beam counts as parallel when its Lamda differs by less than tan 30 degrees,
                ' about 0.577.
                If lm.Label <> beam.Label And lm.IsComposite = True And lm.Type = "Beam" And lm.Story = beam.Story And Math.Abs(beam.Lamda - lm.Lamda) < Math.Tan(30 * (Math.PI / 180)) Then
                    Dim beamAngle2 As Double = 0
                    Dim kOther As Double, dOther As Double
                    Vectors.GetLineCoefficients(lm.INode.X, lm.INode.Y, lm.JNode.X, lm.JNode.Y, kOther, dOther, beamAngle2)
                    L = Math.Round(Vectors.DistanceBetween2LinesAtAPoint(kBeam, kOther, -1, dOther, x0, y0), 4)

                    ' Signed distances sort the neighbours by side: positive values keep the
                    ' smallest (nearest on one side), negative values keep the largest (nearest on
                    ' the other), and zero adds nothing.
                    If L > 0 Then
                        minDistance = Math.Min(minDistance, L)
                    Else
                        If L < 0 Then
                            maxDistance = Math.Max(maxDistance, L)
                        End If
                    End If
                End If
            Next
            Dim node1 As Node, node2 As Node, node3 As Node, node4 As Node
            ' The slab edges taken are 1-2, 2-3, 3-4 and 4-1 of the area indexed by INode.Area; a
            ' three-corner area has no node4, and its third edge closes at node1.
            Dim areaElement As AreaElement = AreaElementList(beam.INode.Area)
            node1 = areaElement.NodesList(0)
            node2 = areaElement.NodesList(1)
            node3 = areaElement.NodesList(2)
            node4 = If(areaElement.NodesList.Count > 3, areaElement.NodesList(3), Nothing)

            Dim na As Double = node1.X
            Dim nb As Double = node1.Y
            Dim nc As Double = node2.X
            Dim nd As Double = node2.Y
            Dim beamAngle1 As Double = 0
            Dim dEdge1 As Double, kEdge1 As Double
            Vectors.GetLineCoefficients(na, nb, nc, nd, kEdge1, dEdge1, beamAngle1)

            Dim na2 As Double = node2.X
            Dim nb2 As Double = node2.Y
            Dim nc2 As Double = node3.X
            Dim nd2 As Double = node3.Y
            beamAngle1 = 0
            Dim kEdge2 As Double, dEdge2 As Double
            Vectors.GetLineCoefficients(na2, nb2, nc2, nd2, kEdge2, dEdge2, beamAngle1)

            Dim na3 As Double = node3.X
            Dim nb3 As Double = node3.Y
            Dim nc3 As Double = If(node4, node1).X
            Dim nd3 As Double = If(node4, node1).Y
            beamAngle1 = 0
            Dim kEdge3 As Double, dEdge3 As Double
            Vectors.GetLineCoefficients(na3, nb3, nc3, nd3, kEdge3, dEdge3, beamAngle1)
            Dim kEdge4 As Double, dEdge4 As Double
            If Not node4 Is Nothing Then
                Dim na4 As Double = node4.X
                Dim nb4 As Double = node4.Y
                Dim nc4 As Double = node1.X
                Dim nd4 As Double = node1.Y
                beamAngle1 = 0
                Vectors.GetLineCoefficients(na4, nb4, nc4, nd4, kEdge4, dEdge4, beamAngle1)
            End If

            ' Each slab edge is measured and sorted by sign in the same way as the parallel beams.
            L1 = (Math.Round(Vectors.DistanceBetween2LinesAtAPoint(kBeam, kEdge1, -1, dEdge1, x0, y0), 4))
            If L1 > 0 Then
                minDistance = Math.Min(minDistance, L1)
            ElseIf L1 < 0 Then
                maxDistance = Math.Max(maxDistance, L1)
            End If

            L1 = Math.Round(Vectors.DistanceBetween2LinesAtAPoint(kBeam, kEdge2, -1, dEdge2, x0, y0), 4)
            If L1 > 0 Then
                minDistance = Math.Min(minDistance, L1)
            ElseIf L1 < 0 Then
                maxDistance = Math.Max(maxDistance, L1)
            End If

            L1 = Math.Round(Vectors.DistanceBetween2LinesAtAPoint(kBeam, kEdge3, -1, dEdge3, x0, y0), 4)
            If L1 > 0 Then
                minDistance = Math.Min(minDistance, L1)
            ElseIf L1 < 0 Then
                maxDistance = Math.Max(maxDistance, L1)
            End If
            If Not node4 Is Nothing Then
                L1 = Math.Round(Vectors.DistanceBetween2LinesAtAPoint(kBeam, kEdge4, -1, dEdge4, x0, y0), 4)
                If L1 > 0 Then
                    minDistance = Math.Min(minDistance, L1)
                ElseIf L1 < 0 Then
                    maxDistance = Math.Max(maxDistance, L1)
                End If
            End If
            areaElement = Nothing
            ' When the two ends lie in different areas, the edges of the JNode area are also
            ' tested. Their distances can narrow minDistance and maxDistance further.
            If beam.INode.Area <> beam.JNode.Area Then
                areaElement = AreaElementList(beam.JNode.Area)
                node1 = areaElement.NodesList(0)
                node2 = areaElement.NodesList(1)
                node3 = areaElement.NodesList(2)
                node4 = If(areaElement.NodesList.Count > 3, areaElement.NodesList(3), Nothing)

                na = node1.X
                nb = node1.Y
                nc = node2.X
                nd = node2.Y
                beamAngle1 = 0
                Vectors.GetLineCoefficients(na, nb, nc, nd, kEdge1, dEdge1, beamAngle1)

                na2 = node2.X
                nb2 = node2.Y
                nc2 = node3.X
                nd2 = node3.Y
                beamAngle1 = 0
                Vectors.GetLineCoefficients(na2, nb2, nc2, nd2, kEdge2, dEdge2, beamAngle1)

                na3 = node3.X
                nb3 = node3.Y
                nc3 = If(node4, node1).X
                nd3 = If(node4, node1).Y
                beamAngle1 = 0
                Vectors.GetLineCoefficients(na3, nb3, nc3, nd3, kEdge3, dEdge3, beamAngle1)
                If Not node4 Is Nothing Then
                    Dim na4 As Double = node4.X
                    Dim nb4 As Double = node4.Y
                    Dim nc4 As Double = node1.X
                    Dim nd4 As Double = node1.Y
                    Dim beamAngle4 As Double = 0

                    Vectors.GetLineCoefficients(na4, nb4, nc4, nd4, kEdge4, dEdge4, beamAngle4)
                End If

                L2 = Math.Round(Vectors.DistanceBetween2LinesAtAPoint(kBeam, kEdge1, -1, dEdge1, x0, y0), 4)
                If L2 > 0 Then
                    minDistance = Math.Min(minDistance, L2)
                ElseIf L2 < 0 Then
                    maxDistance = Math.Max(maxDistance, L2)
                End If

                L2 = Math.Round(Vectors.DistanceBetween2LinesAtAPoint(kBeam, kEdge2, -1, dEdge2, x0, y0), 4)
                If L2 > 0 Then
                    minDistance = Math.Min(minDistance, L2)
                ElseIf L2 < 0 Then
                    maxDistance = Math.Max(maxDistance, L2)
                End If

                L2 = Math.Round(Vectors.DistanceBetween2LinesAtAPoint(kBeam, kEdge3, -1, dEdge3, x0, y0), 4)
                If L2 > 0 Then
                    minDistance = Math.Min(minDistance, L2)
                ElseIf L2 < 0 Then
                    maxDistance = Math.Max(maxDistance, L2)
                End If
                If Not node4 Is Nothing Then
                    L2 = Math.Round(Vectors.DistanceBetween2LinesAtAPoint(kBeam, kEdge4, -1, dEdge4, x0, y0), 4)
                    If L2 > 0 Then
                        minDistance = Math.Min(minDistance, L2)
                    ElseIf L2 < 0 Then
                        maxDistance = Math.Max(maxDistance, L2)
                    End If
                End If
                areaElement = Nothing
            End If

            ' A value still beyond 10000 either way means nothing was found on that side,
            ' including the starting sentinels, so that side's width becomes 0.
            If minDistance > 10000 Then minDistance = 0
            If maxDistance < -10000 Then maxDistance = 0
            Dim Left As Double = Math.Abs(minDistance), Right As Double = Math.Abs(maxDistance), beam1 As LinearMember, beam2 As LinearMember, tmpBeamSpacing As Double, sp1 As Double
            beam1 = GetAlignedConnectedBeam(beam, True)
            beam2 = GetAlignedConnectedBeam(beam, False)

            ' With no aligned neighbours the spacing is the full length. With neighbours, a
            ' station past three quarters of the length (with a neighbour at JNode) or before one
            ' quarter (with a neighbour at INode) uses a quarter of the two lengths combined.
            ' Otherwise it uses 0.7 of the length with two neighbours, or 0.85 with one. For
            ' example, length 8 and a JNode neighbour of length 6 at distance 7 give 3.5.
            If beam1 Is Nothing And beam2 Is Nothing Then
                tmpBeamSpacing = beam.Length
            ElseIf Not beam1 Is Nothing And Not beam2 Is Nothing Then

                If CurrentDistance > beam.Length / 4 + beam.Length / 2 Then
                    tmpBeamSpacing = 1 / 4 * (beam.Length + beam2.Length)
                ElseIf CurrentDistance < beam.Length / 4 Then
                    tmpBeamSpacing = 1 / 4 * (beam.Length + beam1.Length)
                Else
                    tmpBeamSpacing = 7 / 10 * (beam.Length)
                End If

            ElseIf beam1 Is Nothing And Not beam2 Is Nothing Then
                If CurrentDistance > beam.Length / 4 + beam.Length / 2 Then
                    tmpBeamSpacing = 1 / 4 * (beam.Length + beam2.Length)
                Else
                    tmpBeamSpacing = 17 / 20 * (beam.Length)
                End If
            ElseIf beam2 Is Nothing And Not beam1 Is Nothing Then
                If CurrentDistance < beam.Length / 4 Then
                    tmpBeamSpacing = 1 / 4 * (beam.Length + beam1.Length)
                Else
                    tmpBeamSpacing = 17 / 20 * (beam.Length)
                End If
            End If

            ' Each side gives the smaller of spacing/8 and its measured distance. For example,
            ' spacing 8, Left 0.6 and Right 3 give 0.6 + 1 = 1.6, stored as 160.
            sp1 = (Math.Min(tmpBeamSpacing / 8, Left)) + (Math.Min(tmpBeamSpacing / 8, Right))
            beam.CompositeBeam.Beam.beff(i - 1) = 100 * sp1

        Next
    End Sub


End Class
''' <summary>
''' Serializable so a Model holding it in VO can be serialized; ExtrudedView starts as True.
''' </summary>
<Serializable()> Public Class ViewOptions

    Public ExtrudedView As Boolean = True

End Class
