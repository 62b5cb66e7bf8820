' Builds one frame member of a building model from database tables read over an ADODB connection,
' and turns it into a ZalneLix composite beam. SetData drives the whole object: it fixes story,
' label and type, then creates both end nodes, derives the length, and reads the local axis angle
' and the member's force rows. It then loads section, material and release before assembling the
' composite beam. The type taken from the label decides which forces table and column GetForces
' queries, and GetForces in turn fills Locs and then LocsToDesign. The slope functions read the
' node coordinates that SetData sets.
Imports ZalneLix


<Serializable()> Public Class LinearMember
    Public TypeValue, LabelValue As String
    Public StoryValue As Story
    Public LocalAxisAngle As Double
    Private IsSelectedValue As Boolean
    Private HasOtherColorvalue As Boolean
    Private vEtabsType As String

    Private dbPath
    Private LengthValue As Double
    Public WithEvents INode As Node
    Public WithEvents JNode As Node
    ''' <summary>
    ''' Force objects read by GetForces, keeping one per run of consecutive rows with the same Load
    ''' and Loc; GetForces replaces the list on each call.
    ''' </summary>
    Public Forces As New ArrayList

    Public WithEvents Material As MaterialProperties
    Public WithEvents Release As Release
    Public WithEvents Section As Section
    Public vCompositeBeam As ZalneLix.CompositeBeam
    Public IsComposite As Boolean
    ''' <summary>
    ''' Distinct Loc values in the order first seen in the force rows; GetForces adds to this list
    ''' without clearing it.
    ''' </summary>
    Public Locs As New ArrayList
    ''' <summary>
    ''' Entries of Locs chosen by SetLocsToDesign as nearest to evenly spaced targets along the
    ''' member.
    ''' </summary>
    Public LocsToDesign As New ArrayList

    Public Sub SetData(ByVal lmStories As ArrayList, ByVal currentStory As Integer, ByVal lmLabel As String, ByVal cn As ADODB.Connection, ByVal dbVer As Integer)
        Dim asp
        Dim bm As ZalneLix.Beam
        Dim bsg As ZalneLix.BeamSectionGeometry
        Dim dsg, mat, sfs, ssg

        ' Story, Label and Type are set first because the node setup and every query below read
        ' them.
        Dim lmStory As Story = lmStories(currentStory)
        Story = lmStory
        Label = lmLabel
        ' The first label character picks the member type, so lmLabel must be non-empty; any other
        ' first character leaves EtabsType at its prior value, which Type then copies.
        Select Case lmLabel.Chars(0)
            Case "B"c
                EtabsType = "Beam"
            Case "C"c
                EtabsType = "Column"
            Case "D"c
                EtabsType = "Brace"
        End Select
        Type = EtabsType

        INode = New Node
        INode.SetData(lmStories, currentStory, Type, Label, "I"c, cn)

        JNode = New Node
        JNode.SetData(lmStories, currentStory, Type, Label, "J"c, cn)

        Length = Math.Sqrt((JNode.X - INode.X) ^ 2 + (JNode.Y - INode.Y) ^ 2 + (JNode.Z - INode.Z) ^ 2)

        GetLocalAxisAngle(cn, Story.Name, lmLabel, dbVer)

        GetForces(cn, lmStory.Name)

        ' Section is loaded before Material because the material name comes from Section.Material.
        Section = New Section
        Section.SetData(lmStory, Label, cn)

        Material = New MaterialProperties
        Material.SetData(Section.Material, cn)

        Release = New Release
        Release.SetData(lmStory, Label, cn)

        asp = New ZalneLix.AnalysisParameters(True, 300, False)
        sfs = New ZalneLix.SafetyFactors
        mat = New ZalneLix.Material("S235", "S235", "S235", "C20")
        dsg = New ZalneLix.DeckSectionGeometry(11.6, 1.2, 13.8, 5, 10, ZalneLix.DeckType.Floor)
        ssg = New ZalneLix.SlabSectionGeometry
        ' The section plate dimensions, and Length on the Beam line below, are multiplied by 100
        ' before they go to ZalneLix; all the literal arguments are the same for every member.
        bsg = New ZalneLix.BeamSectionGeometry(12, 300, Section.bfo * 100, Section.tfo * 100, Section.bfu * 100, Section.tfu * 100, Section.tw * 100, Section.h * 100, 0.7, 0.7, Section.Welded, 0.4, ZalneLix.SectionType.I, 2, 8, 5, 5, 1.2, False, False, 100, True, dsg, False)
        Dim stud As New ZalneLix.Stud(1.9, 2.6, 3.2, 0.9, 7.5, 23.5, 36, True, False, ssg, bsg, mat, sfs, 1, 1)
        bm = New ZalneLix.Beam(asp, mat, sfs, stud, 0, 100 * Length, bsg, ssg)
        CompositeBeam = New ZalneLix.CompositeBeam(bsg, stud, bm)
        CompositeBeam.Beam.AnalysisParams.OverrideStudPlacementParameters = False

    End Sub

    Public Sub New()

    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If
        ' Two members are equal when they refer to the same Story instance (reference identity)
        ' and have equal labels; both tests are evaluated because And does not short-circuit.
        If (CType(obj, LinearMember).Story Is Story) And (CType(obj, LinearMember).Label = Label) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Property EtabsType() As String

        Get
            Return vEtabsType
        End Get

        Set(ByVal Value As String)
            vEtabsType = Value
        End Set
    End Property

    Public Property Type() As String

        Get
            Return TypeValue
        End Get

        Set(ByVal Value As String)
            TypeValue = Value
        End Set
    End Property

    Public Property Label() As String

        Get
            Return LabelValue
        End Get

        Set(ByVal Value As String)
            LabelValue = Value
        End Set
    End Property

    Public Property Story() As Story

        Get
            Return StoryValue
        End Get

        Set(ByVal Value As Story)
            StoryValue = Value
        End Set
    End Property


    Public Sub GetForces(ByVal cn As ADODB.Connection, ByVal Story As String)
        Forces = New ArrayList
        Dim sql, sqlChk As String
        Dim dbRdr As dbReader
        Dim tableName As String
        Dim tableNames As ArrayList
        Dim chkrdr As dbReader
        Dim lf As Force
        Dim rws As ArrayList

        ' For a beam this gives "[Beam Forces]", and the WHERE clause matches the column named
        ' after the type, here Beam, against the label.
        tableName = "[" & Type & " Forces]"

        sqlChk = "SELECT COUNT(*) FROM " & tableName & " WHERE (((" & tableName & ".Story)='" & Replace(Story, "'", "''") & "') AND ((" & tableName & "." & Type & ")='" & Replace(Label, "'", "''") & "'))"

        sql = "SELECT " & tableName & ".Load, " & tableName & ".Loc, " & tableName & ".P, " & tableName & ".V2, " & tableName & ".V3, " & tableName & ".T, " & tableName & ".M2, " & tableName & ".M3 FROM " & tableName & " WHERE (((" & tableName & ".Story)='" & Replace(Story, "'", "''") & "') AND ((" & tableName & "." & Type & ")='" & Replace(Label, "'", "''") & "'))"

        dbRdr = New dbReader(cn, sql)
        chkrdr = New dbReader(cn, sqlChk)

        tableNames = dbRdr.GetTableNames()

        ' The brackets are stripped so the name matches the plain table names; if the table is
        ' missing, Forces stays empty and Locs is unchanged.
        If tableNames.Contains(tableName.Substring(1, tableName.Length - 2)) = False Then
            Exit Sub
        End If

        rws = New ArrayList

        dbRdr.Open()
        rws = dbRdr.GetRows()
        dbRdr.Close()

        Dim prevLf As Force = Nothing
        If rws Is Nothing Then Exit Sub
        For i As Integer = 0 To rws.Count - 1

            Dim lstRow As Object()
            lstRow = CType(rws(i), Object())
            lf = New Force(lstRow)

            If Locs.Contains(lf.Loc) = False Then Locs.Add(lf.Loc)

            If prevLf Is Nothing Then
                Forces.Add(lf)
                prevLf = lf
            Else
                ' Only rows that repeat the previous kept row's Load and Loc are dropped, so
                ' identical rows that are not adjacent are both kept.
                If (prevLf.Load = lf.Load And prevLf.Loc = lf.Loc) = False Then
                    Forces.Add(lf)
                    prevLf = lf
                End If
            End If
        Next

        ' Three stations give targets at the start, middle and end of the member.
        SetLocsToDesign(3)

    End Sub

    Public Function ForcesCount(ByVal cn As ADODB.Connection) As Integer
        Dim sql As String
        Dim dbRdr As dbReader
        Dim Dbtable(,) As Object

        Dim tableName As String

        ' Counts every row in the beam forces table, whatever the member or type.
        tableName = "[Beam Forces]"

        sql = "SELECT COUNT(*) FROM " & tableName

        dbRdr = New dbReader(cn, sql)

        dbRdr.Open()
        Dbtable = dbRdr.GetTable()
        dbRdr.Close()

        Return CInt(Dbtable(0, 0))

    End Function

    Public Sub GetLocalAxisAngle(ByVal cn As ADODB.Connection, ByVal Story As String, ByVal Label As String, ByVal dbVer As Integer)
        Dim sql, tableName As String
        Dim dbRdr As dbReader
        Dim Dbtable(,) As Object
        Dim tbl As New dbReader(cn, "")

        Dim tableNames As ArrayList
        tableNames = tbl.GetTableNames

        ' Version 1 databases keep the angle in "Frame Local Axes"; any other version uses "Line
        ' Local Axes".
        If dbVer = 1 Then
            tableName = "Frame Local Axes"
        Else
            tableName = "Line Local Axes"
        End If

        sql = "SELECT [" & tableName & "].[Angle] FROM [" & tableName & "] WHERE ((([" & tableName & "].Story)='" & Replace(Story, "'", "''") & "') AND (([" & tableName & "].Line)='" & Replace(Label, "'", "''") & "'))"

        dbRdr = New dbReader(cn, sql)
        dbRdr.Open()
        Dbtable = dbRdr.GetTable()
        ' Only the first returned row is used; with no row, LocalAxisAngle keeps its previous
        ' value.
        If Not Dbtable Is Nothing Then LocalAxisAngle = CDbl(Dbtable(0, 0))

        dbRdr.Close()

    End Sub

    'calculated
    Public Property Length() As Double
        Get
            Return LengthValue
        End Get
        Set(ByVal Value As Double)
            LengthValue = Value
        End Set
    End Property

    ' Displays
    Public Property HasOtherColor() As Boolean
        Get
            Return HasOtherColorvalue
        End Get
        Set(ByVal Value As Boolean)
            HasOtherColorvalue = Value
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

    Public Property CompositeBeam() As ZalneLix.CompositeBeam
        Get
            Return vCompositeBeam
        End Get
        Set(ByVal Value As ZalneLix.CompositeBeam)
            vCompositeBeam = Value
        End Set
    End Property

    Public Function Lamda() As Double
        Dim dY, dX As Double
        dY = JNode.Y - INode.Y
        ' The X difference is floored at 0.001, so J.X equal to or below I.X gives that divisor,
        ' e.g. dY = 2 with dX = -1 returns 2000.
        dX = Math.Max(JNode.X - INode.X, 0.001)
        Return dY / dX
    End Function

    Public Function Lamda_dz_dx() As Double
        Dim dZ, dX As Double
        dZ = JNode.Z - INode.Z
        dX = Math.Max(JNode.X - INode.X, 0.001)
        Return dZ / dX
    End Function

    Public Function Lamda_dz_dy() As Double
        Dim dZ, dY As Double
        dZ = JNode.Z - INode.Z
        dY = Math.Max(JNode.Y - INode.Y, 0.001)
        Return dZ / dY
    End Function

    Public Sub SetLocsToDesign(ByVal stations As Integer)
        LocsToDesign.Clear()

        Dim i As Integer
        Dim dTempLoc As Double
        ' stations must be at least 2, because the spacing below divides by stations - 1.
        Dim dLocArr(stations - 1) As Double
        Dim dBestLoc As Double

        ' Targets start at the first location in Locs and step by Length/(stations-1), e.g. Length
        ' 6 and 3 stations give 0, 3 and 6 when Locs starts at 0.
        dTempLoc = CDbl(Locs.Item(0))
        For i = 1 To stations
            dLocArr(i - 1) = dTempLoc
            dTempLoc += Me.Length / (stations - 1)
        Next


        For i = 1 To stations
            Dim dLoc As Double = dLocArr(i - 1)
            Dim dError As Double = System.Double.MaxValue
            dBestLoc = 0
            For Each dThisLoc As Double In Locs
                ' Nearest location wins, and the strict comparison keeps the earlier one on a tie;
                ' with Locs {0, 2, 6}, target 3 picks 2 (error 1, against 3 for the value 6).
                If Math.Abs(dThisLoc - dLoc) < dError Then
                    dError = Math.Abs(dThisLoc - dLoc)
                    dBestLoc = dThisLoc
                End If
            Next
            ' Two targets can pick the same location, so LocsToDesign may hold fewer entries than
            ' stations.
            If LocsToDesign.Contains(dBestLoc) = False Then
                LocsToDesign.Add(dBestLoc)
            End If
        Next


    End Sub

End Class
