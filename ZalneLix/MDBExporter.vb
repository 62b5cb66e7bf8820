' Copies an Access template database into a working file, then opens a Jet OLE DB connection to
' that copy and inserts the inputs and governing check results of a list of beams. The constructor
' must run first because it builds the working file. CreateMDB then writes the shared settings
' rows, taken from the first beam only, followed by one group of rows per beam. Each Fill_ method
' builds a positional-parameter INSERT on the shared Conn field. The checking methods scan every
' load and station to keep the largest ratio, together with its load name, location and
' resistance.
Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Provides all the necessary functionality to export the results to an .mdb access database file for advanced post-processing.
''' </summary>
Public Class MDBExporter

    ''' <summary>
    ''' Set by the constructor and walked by CreateMDB, whose For Each casts every item to Beam, so
    ''' any other item type raises an InvalidCastException partway through the export.
    ''' </summary>
    Public Beams As ArrayList
    ''' <summary>
    ''' WorkDirectory: default directory path to place Praxis files.
    ''' </summary>
    Public workDir As String = Application.StartupPath & "\mdb_templates"

    ''' <summary>
    ''' Opened in CreateMDB and used by every Fill_ method, so those methods only work between its
    ''' Open and the Close in the Finally block.
    ''' </summary>
    Dim Conn As OleDbConnection
    ''' <summary>
    ''' The working copy gets the same name with a leading underscore, for example
    ''' "_CompositeBeamDesign.mdb" inside workDir.
    ''' </summary>
    Dim tmplFilename As String = "CompositeBeamDesign.mdb" '.mdb template filename
    ''' <summary>
    ''' dbFile: The database file that is created and to be filled with results
    ''' </summary>

    Dim dbFile As String

    ''' <param name="_Beams">The arraylist that contains all the beam elements (and results) to be exported</param>
    Public Sub New(ByVal _Beams As ArrayList)

        ' ArrayList.Clone is a shallow copy: adding or removing beams in the caller's list later
        ' does not change what is exported, but the Beam objects themselves are shared.
        Beams = _Beams.Clone()
        ' Both paths are fixed here from workDir's initial value, so changing workDir after
        ' construction does not move the template or the output file.
        Dim tmplFile As String = workDir & "\" & tmplFilename
        Dim dbFilename As String = "_" & tmplFilename
        dbFile = workDir & "\" & dbFilename

        ' Without the template nothing is copied, and construction fails with this exception.
        If Not IO.File.Exists(tmplFile) Then
            Throw New ApplicationException(tmplFile & " template file was not found in application directory.")
        End If
        ' Overwrite is True, so an output file left by an earlier export is replaced by a fresh
        ' template copy each time an exporter is constructed.
        File.Copy(tmplFile, dbFile, True)
    End Sub 'New

    Public Sub CreateMDB()

        ' With no beams the connection is never opened and the copied template is left as it was.
        If Beams.Count = 0 Then Return

        'Write results to MDB
        Try
            Conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbFile)
            Conn.Open()

            ' The three settings tables each get one row with ID "1" built from the first beam;
            ' the settings of later beams are not recorded.
            Fill_AnalysisParameters(Beams.Item(0))
            Fill_SafetyFactors(Beams.Item(0))
            Fill_Material(Beams.Item(0))

            ' The Beam row is written before its result rows. Each Fill_ call below executes
            ' immediately, and there is no transaction.
            For Each beam As Beam In Beams
                Fill_Beam(beam)
                Fill_Results_Beam(beam)
                Fill_ShearChecking(beam)
                Fill_MomentChecking(beam)
                Fill_ShearMomentInteractionChecking(beam)
                Fill_TorsionalBucklingConstruction(beam)
                Fill_TorsionalBuckling_nonConstruction(beam)
                Fill_StudPlacement(beam)
            Next

        Catch E As Exception
            Throw E
        Finally
            ' Runs on success and on failure. Rows inserted before an exception stay in the file
            ' because nothing is rolled back.
            Conn.Close()
        End Try

    End Sub

    Private Sub Fill_AnalysisParameters(ByVal b As Beam)

        ' ID is the literal "1", matching the single row written per export into each settings
        ' table.
        Dim cmdtext As String = "INSERT INTO [AnalysisParameters] ([ID],[ElasticAnalysis],[ReduceStudsNr],[ElasticStudActions],[MaximumCrackWidth]) VALUES (?,?,?,?,?)"
        Dim Cmd As New OleDbCommand(cmdtext, Conn)
        Cmd.CommandType = CommandType.Text
        ' OleDb binds "?" placeholders by position and ignores the empty names, so the Add order
        ' must follow the column list exactly.
        With Cmd.Parameters
            .Add("", OleDbType.VarWChar).Value = "1"
            .Add("", OleDbType.Boolean).Value = b.AnalysisParams.ElasticAnalysis
            .Add("", OleDbType.Boolean).Value = b.AnalysisParams.ReduceStudsNr
            .Add("", OleDbType.Boolean).Value = b.AnalysisParams.StudPlacementParameters.Elastic
            .Add("", OleDbType.Double).Value = b.AnalysisParams.MaximumCrackWidth
        End With

        Cmd.ExecuteNonQuery()

    End Sub
    Private Sub Fill_SafetyFactors(ByVal b As Beam)

        Dim cmdtext As String = "INSERT INTO [SafetyFactors] ([ID],[gama_c],[gama_a],[gama_s],[gama_v]) VALUES (?,?,?,?,?)"
        Dim Cmd As New OleDbCommand(cmdtext, Conn)
        Cmd.CommandType = CommandType.Text
        With Cmd.Parameters
            .Add("", OleDbType.VarWChar).Value = "1"
            .Add("", OleDbType.Double).Value = b.Saf_factors.gama_c
            .Add("", OleDbType.Double).Value = b.Saf_factors.gama_a
            .Add("", OleDbType.Double).Value = b.Saf_factors.gama_s
            .Add("", OleDbType.Double).Value = b.Saf_factors.gama_v
        End With

        Cmd.ExecuteNonQuery()

    End Sub
    Private Sub Fill_Material(ByVal b As Beam)

        ' Twelve material values follow the ID, in the same order as the column list.
        Dim cmdtext As String = "INSERT INTO [Material] ([ID],[Ea],[na],[Ga],[at],[Ec],[fya],[fua],[fyp],[fup],[fys],[fck],[fctm]) VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)"
        Dim Cmd As New OleDbCommand(cmdtext, Conn)
        Cmd.CommandType = CommandType.Text
        With Cmd.Parameters
            .Add("", OleDbType.VarWChar).Value = "1"
            .Add("", OleDbType.Double).Value = b.mat.Ea
            .Add("", OleDbType.Double).Value = b.mat.na
            .Add("", OleDbType.Double).Value = b.mat.Ga
            .Add("", OleDbType.Double).Value = b.mat.at
            .Add("", OleDbType.Double).Value = b.mat.Ec
            .Add("", OleDbType.Double).Value = b.mat.fya
            .Add("", OleDbType.Double).Value = b.mat.fua
            .Add("", OleDbType.Double).Value = b.mat.fyp
            .Add("", OleDbType.Double).Value = b.mat.fup
            .Add("", OleDbType.Double).Value = b.mat.fys
            .Add("", OleDbType.Double).Value = b.mat.fck
            .Add("", OleDbType.Double).Value = b.mat.fctm
        End With

        Cmd.ExecuteNonQuery()

    End Sub
    Private Sub Fill_Beam(ByVal b As Beam)

        ' The VALUES list needs one "?" per column. Any column added here needs a matching Add at
        ' the same position below.
        Dim cmdtext As String = "INSERT INTO [Beam] ([ID],[Label],[Story],[ds],[d3],[d2],[h1_max],[h_stud],[fy],[fu],[mine1],[maxe1],[mine2],[maxe2_from_flange_edge],[mine2_from_flange_edge],[d],[As1],[As2],[zs1],[zs2],[CompositeSlab],[bo],[bf],[bb],[hp],[ba],[Ap],[t],[Roof],[Floor],[Floor_sensible],[L_sup],[ConstructionSupports],[L],[DeadLoad],[LiveLoad],[SlabDirectionParallelToSecBeam],[SteelSection],[Welded],[d_reinf],[BoxedWeb],[StiffenedWeb],[a_between_stiffeners],[bfo],[tfo],[bfu],[tfu],[tw],[h],[c],[r]) VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
        Dim Cmd As New OleDbCommand(cmdtext, Conn)
        Cmd.CommandType = CommandType.Text
        With Cmd.Parameters
            .Add("", OleDbType.VarWChar).Value = b.ID
            ' Label and Story split ID at its last "/". For example, "B12/L3" gives Label "B12"
            ' and Story "L3", and "A/B/C" gives "A/B" and "C". An ID with no "/" makes LastIndexOf
            ' return -1, and Substring(0, -1) throws.
            .Add("", OleDbType.VarWChar).Value = b.ID.Substring(0, b.ID.LastIndexOf("/"))
            .Add("", OleDbType.VarWChar).Value = b.ID.Substring(b.ID.LastIndexOf("/") + 1, b.ID.Length - b.ID.LastIndexOf("/") - 1)
            .Add("", OleDbType.Double).Value = b.Stud.ds
            .Add("", OleDbType.Double).Value = b.Stud.d3
            .Add("", OleDbType.Double).Value = b.Stud.d2
            .Add("", OleDbType.Double).Value = b.Stud.h1_max
            .Add("", OleDbType.Double).Value = b.Stud.h_stud
            .Add("", OleDbType.Double).Value = b.Stud.fy
            .Add("", OleDbType.Double).Value = b.Stud.fu
            .Add("", OleDbType.Double).Value = b.Stud.mine1
            .Add("", OleDbType.Double).Value = b.Stud.maxe1
            .Add("", OleDbType.Double).Value = b.Stud.mine2
            .Add("", OleDbType.Double).Value = b.Stud.maxe2_from_flange_edge
            .Add("", OleDbType.Double).Value = b.Stud.mine2_from_flange_edge
            .Add("", OleDbType.Double).Value = b.SlabSection.d
            .Add("", OleDbType.Double).Value = b.SlabSection.As1_m
            .Add("", OleDbType.Double).Value = b.SlabSection.As2_m
            .Add("", OleDbType.Double).Value = b.SlabSection.zs1
            .Add("", OleDbType.Double).Value = b.SlabSection.zs2
            .Add("", OleDbType.Boolean).Value = b.SlabSection.CompositeSlab
            .Add("", OleDbType.Double).Value = b.Section.DeckSection.bo
            .Add("", OleDbType.Double).Value = b.Section.DeckSection.bf
            .Add("", OleDbType.Double).Value = b.Section.DeckSection.bb
            .Add("", OleDbType.Double).Value = b.Section.DeckSection.hp
            .Add("", OleDbType.Double).Value = b.Section.DeckSection.ba
            .Add("", OleDbType.Double).Value = b.Section.DeckSection.Ap
            .Add("", OleDbType.Double).Value = b.Section.DeckSection.t
            ' The deck type is stored as three flags. At most one is True, and all are False for
            ' any other DeckType value.
            .Add("", OleDbType.Boolean).Value = b.Section.DeckSection.Type = DeckType.Roof
            .Add("", OleDbType.Boolean).Value = b.Section.DeckSection.Type = DeckType.Floor
            .Add("", OleDbType.Boolean).Value = b.Section.DeckSection.Type = DeckType.Floor_with_sensible_diaxoristika
            .Add("", OleDbType.Double).Value = b.L_sup
            ' Integer parameters hold whole-number values such as the construction-support count
            ' and d_reinf.
            .Add("", OleDbType.Integer).Value = b.ConstructionSupports
            .Add("", OleDbType.Double).Value = b.L
            .Add("", OleDbType.Double).Value = b.DeadLoad
            .Add("", OleDbType.Double).Value = b.LiveLoad
            .Add("", OleDbType.Boolean).Value = b.Section.SlabDirectionParallelToSecBeam
            .Add("", OleDbType.LongVarChar).Value = b.Section.SteelSection
            .Add("", OleDbType.Boolean).Value = b.Section.Welded
            .Add("", OleDbType.Integer).Value = b.Section.d_reinf
            .Add("", OleDbType.Boolean).Value = b.Section.BoxedWeb
            .Add("", OleDbType.Boolean).Value = b.Section.StiffenedWeb
            .Add("", OleDbType.Double).Value = b.Section.a_between_stiffeners
            .Add("", OleDbType.Double).Value = b.Section.bfo
            .Add("", OleDbType.Double).Value = b.Section.tfo
            .Add("", OleDbType.Double).Value = b.Section.bfu
            .Add("", OleDbType.Double).Value = b.Section.tfu
            .Add("", OleDbType.Double).Value = b.Section.tw
            .Add("", OleDbType.Double).Value = b.Section.h
            .Add("", OleDbType.Double).Value = b.Section.c
            .Add("", OleDbType.Double).Value = b.Section.r
        End With

        Cmd.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' One results row per beam, with values copied directly from the beam and no scanning.
    ''' </summary>
    Private Sub Fill_Results_Beam(ByVal b As Beam)

        'fill _Results data table

        Dim cmdtext As String = "INSERT INTO [Results_beam] ([ID],[lamda],[MaximumReinforcementDistance],[r_ratio],[rmin],[Antivelos],[d2_ratio],[dmax_ratio],[d_construction_stage_ratio],[HasFailed],[StudsImage]) VALUES (?,?,?,?,?,?,?,?,?,?,?)"
        Dim Cmd As New OleDbCommand(cmdtext, Conn)
        Cmd.CommandType = CommandType.Text
        With Cmd.Parameters
            .Add("", OleDbType.VarWChar).Value = b.ID
            .Add("", OleDbType.Double).Value = b.lamda
            .Add("", OleDbType.Double).Value = b.MaximumReinforcementDistance
            .Add("", OleDbType.Double).Value = b.r_ratio
            .Add("", OleDbType.Double).Value = b.rmin
            .Add("", OleDbType.Double).Value = b.Antivelos
            .Add("", OleDbType.Double).Value = b.d2_ratio
            .Add("", OleDbType.Double).Value = b.dmax_ratio
            .Add("", OleDbType.Double).Value = b.d_construction_stage_ratio
            .Add("", OleDbType.Boolean).Value = b.HasFailed
            ' StudsImage is sent as long text, like StressDiagramFileName in the moment table.
            .Add("", OleDbType.LongVarChar).Value = b.StudsImage
        End With

        Cmd.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Writes one row per beam with the load and station where |V / VR| is largest.
    ''' </summary>
    Private Sub Fill_ShearChecking(ByVal b As Beam)

        'fill shear checking
        Dim maxShearForceRatio As Double = -1000
        Dim RatioLocation As Double
        Dim Resistance As Double
        ' If LoadsNr or Stations is zero, the defaults are written: Load " ", Loc 0, Resistance 0,
        ' Ratio -1000.
        Dim LoadShear_max As String = " "
        For ld As Integer = 1 To b.LoadsNr
            Dim l_shear As String = b.Loads(ld - 1)
            For j As Integer = 1 To b.Stations
                ' Starting from -1000 means the first finite ratio always wins. The strict ">"
                ' keeps the earliest load and station on ties. A zero resistance makes a Double
                ' Infinity or NaN; NaN never compares greater, so it is skipped.
                If Math.Abs(b.ShearForces(ld - 1, j - 1) / b.ShearResistances(ld - 1, j - 1)) > maxShearForceRatio Then
                    LoadShear_max = l_shear
                    Resistance = Math.Abs(b.ShearResistances(ld - 1, j - 1))
                    maxShearForceRatio = Math.Abs(b.ShearForces(ld - 1, j - 1) / b.ShearResistances(ld - 1, j - 1))
                    RatioLocation = 0
                    ' The location of station j is the sum of the first j-1 station lengths. For
                    ' example, lengths 0.5, 0.5 and 1.0 with j = 3 give 1.0, and j = 1 gives 0.
                    For jj As Integer = 2 To j
                        RatioLocation += b.StationLengths(jj - 2)
                    Next
                End If
            Next
        Next

        'write to datatable
        Dim cmdtext As String
        cmdtext = "INSERT INTO [ShearChecking] ([ID],[Load],[Loc],[Resistance],[Ratio]) VALUES (?,?,?,?,?)"
        Dim Cmd As New OleDbCommand(cmdtext, Conn)
        Cmd.CommandType = CommandType.Text
        With Cmd.Parameters
            .Add("", OleDbType.VarWChar).Value = b.ID
            .Add("", OleDbType.VarWChar).Value = LoadShear_max
            .Add("", OleDbType.Double).Value = RatioLocation
            .Add("", OleDbType.Double).Value = Resistance
            .Add("", OleDbType.Double).Value = maxShearForceRatio
        End With

        Cmd.ExecuteNonQuery()

    End Sub
    ''' <summary>
    ''' Same scan as the shear check, applied to |M / MR|. It also keeps the effective width at the
    ''' governing station.
    ''' </summary>
    Private Sub Fill_MomentChecking(ByVal b As Beam)

        'fill moment checking
        Dim maxMomentRatio As Double = -1000
        Dim RatioLocation As Double
        Dim Resistance As Double
        Dim LoadMoment_max As String = ""
        Dim MaxMoment_beff As Double

        ' I_max and jsect are the 1-based load and station indices of the governing point. They
        ' are reused below to read the section classes and the load name.
        Dim I_max As Integer
        Dim jsect As Integer

        For i As Integer = 1 To b.LoadsNr
            Dim Load As String = b.Loads(i - 1)
            For jj As Integer = 1 To b.Stations
                If Math.Abs(b.Moments(i - 1, jj - 1) / b.MomentResistances(i - 1, jj - 1)) > maxMomentRatio Then
                    I_max = i
                    LoadMoment_max = Load
                    Resistance = Math.Abs(b.MomentResistances(i - 1, jj - 1))
                    maxMomentRatio = Math.Abs(b.Moments(i - 1, jj - 1) / b.MomentResistances(i - 1, jj - 1))
                    MaxMoment_beff = b.beff(jj - 1)
                    RatioLocation = 0

                    For jjj As Integer = 2 To jj
                        RatioLocation += b.StationLengths(jjj - 2)
                    Next
                    ' Requires at least one load and one station. Otherwise I_max and jsect stay 0
                    ' and the class lookups below index -1.
                    jsect = jj
                End If
            Next
        Next

        'write to datatable
        Dim cmdtext As String
        cmdtext = "INSERT INTO [MomentChecking] ([ID],[Load],[Loc],[beff],[StressDiagramFileName],[Resistance],[Ratio],[class_web],[class_flange],[LongTermLoading]) VALUES (?,?,?,?,?,?,?,?,?,?)"
        Dim Cmd As New OleDbCommand(cmdtext, Conn)
        Cmd.CommandType = CommandType.Text

        With Cmd.Parameters
            .Add("", OleDbType.VarWChar).Value = b.ID
            .Add("", OleDbType.VarWChar).Value = LoadMoment_max
            .Add("", OleDbType.Double).Value = RatioLocation
            .Add("", OleDbType.Double).Value = MaxMoment_beff
            .Add("", OleDbType.LongVarChar).Value = b.StressDiagramFileName
            .Add("", OleDbType.Double).Value = Resistance
            .Add("", OleDbType.Double).Value = maxMomentRatio
            .Add("", OleDbType.Integer).Value = b.Class_web(I_max - 1, jsect - 1)
            .Add("", OleDbType.Integer).Value = b.Class_flange(I_max - 1, jsect - 1)
            ' True when the governing load's name is in LongTermLoads.
            .Add("", OleDbType.Boolean).Value = b.LongTermLoads.Contains(b.Loads(I_max - 1))
        End With

        Cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Keeps the largest stored interaction value over all loads and stations. That value is
    ''' already a ratio, so no division or Abs is applied.
    ''' </summary>
    Private Sub Fill_ShearMomentInteractionChecking(ByVal b As Beam)

        'fill shear-moment interaction check results
        Dim maxShearMomentRatio As Double = -1000
        Dim RatioLocation As Double
        Dim LoadShearMoment_max As String = " "
        For ld As Integer = 1 To b.LoadsNr
            Dim l_shear_moment As String = b.Loads(ld - 1)
            For j As Integer = 1 To b.Stations
                If b.ShearMomentInteractionCapacity(ld - 1, j - 1) > maxShearMomentRatio Then
                    LoadShearMoment_max = l_shear_moment
                    maxShearMomentRatio = b.ShearMomentInteractionCapacity(ld - 1, j - 1)
                    RatioLocation = 0
                    ' Location is accumulated the same way as in the shear check: the sum of the
                    ' lengths before station j.
                    For jj As Integer = 2 To j
                        RatioLocation += b.StationLengths(jj - 2)
                    Next
                End If
            Next
        Next

        'write to datatable
        Dim cmdtext As String
        cmdtext = "INSERT INTO [ShearMomentInteractionChecking] ([ID],[Load],[Loc],[Ratio]) VALUES (?,?,?,?)"
        Dim Cmd As New OleDbCommand(cmdtext, Conn)
        Cmd.CommandType = CommandType.Text
        With Cmd.Parameters
            .Add("", OleDbType.VarWChar).Value = b.ID
            .Add("", OleDbType.VarWChar).Value = LoadShearMoment_max
            .Add("", OleDbType.Double).Value = RatioLocation
            .Add("", OleDbType.Double).Value = maxShearMomentRatio
        End With

        Cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' A single stored value per beam, so there is nothing to scan and no load or location is
    ''' written.
    ''' </summary>
    Private Sub Fill_TorsionalBucklingConstruction(ByVal b As Beam)

        'fill TorsionalBucklingConstruction
        Dim cmdtext As String
        ' The table name spelling must match the template database as it is; changing it here
        ' alone breaks the insert.
        cmdtext = "INSERT INTO [TorsionalBuckilingConstruction] ([ID],[Ratio]) VALUES (?,?)"
        Dim Cmd As New OleDbCommand(cmdtext, Conn)
        Cmd.CommandType = CommandType.Text
        With Cmd.Parameters
            .Add("", OleDbType.VarWChar).Value = b.ID
            .Add("", OleDbType.Double).Value = b.TorsionalBucklingCapacity_negativeMoment_ConstructionStage
        End With

        Cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' One value per load and no stations, so only the governing load and ratio are recorded. Ties
    ''' keep the earliest load.
    ''' </summary>
    Private Sub Fill_TorsionalBuckling_nonConstruction(ByVal b As Beam)

        Dim maxTorsionalbucklingRatio As Double = -1000
        Dim LoadTorsionBuck_max As String = " "
        For ld As Integer = 1 To b.LoadsNr
            Dim l_tors_buck As String = b.Loads(ld - 1)
            If b.TorsionalBucklingCapacity_negativeMoment_nonConstructionStage(ld - 1) > maxTorsionalbucklingRatio Then
                LoadTorsionBuck_max = l_tors_buck
                maxTorsionalbucklingRatio = b.TorsionalBucklingCapacity_negativeMoment_nonConstructionStage(ld - 1)
            End If
        Next

        'write to datatable
        Dim cmdtext As String
        cmdtext = "INSERT INTO [TorsionalBuckling_nonConstruction] ([ID],[Load],[Ratio]) VALUES (?,?,?)"
        Dim Cmd As New OleDbCommand(cmdtext, Conn)
        Cmd.CommandType = CommandType.Text
        With Cmd.Parameters
            .Add("", OleDbType.VarWChar).Value = b.ID
            .Add("", OleDbType.VarWChar).Value = LoadTorsionBuck_max
            .Add("", OleDbType.Double).Value = maxTorsionalbucklingRatio
        End With

        Cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Inserts one row per stud region, the first dimension of Vl, and gives each region a start
    ''' and end position along the beam.
    ''' </summary>
    Private Sub Fill_StudPlacement(ByVal b As Beam)

        'fill studplacement
        Dim startingLoc As Double = b.StartingLoc
        ' Region 1 spans StartingLoc to StartingLoc + StationLengths(0). Each later region starts
        ' where the previous one ended.
        Dim EndingLoc As Double = startingLoc + b.StationLengths(0)

        ' Needs StationLengths to have at least as many entries as Vl has rows. For example,
        ' StartingLoc 0 with lengths 2, 3, 1 gives regions [0,2], [2,5] and [5,6].
        For k As Integer = 1 To b.Vl.GetLength(0)
            Dim cmdtext As String
            cmdtext = "INSERT INTO [StudPlacement] ([ID],[StudRegion],[Vl],[Rows],[Columns],[e2_edge],[StudsRatio],[StudHeightCheckOK],[StartingLoc],[EndingLoc]) VALUES (?,?,?,?,?,?,?,?,?,?)"
            Dim Cmd As New OleDbCommand(cmdtext, Conn)
            Cmd.CommandType = CommandType.Text
            With Cmd.Parameters
                .Add("", OleDbType.VarWChar).Value = b.ID
                .Add("", OleDbType.Integer).Value = k
                ' Vl is stored as a magnitude, so its sign is lost in the database.
                .Add("", OleDbType.Double).Value = Math.Abs(b.Vl(k - 1))
                .Add("", OleDbType.Integer).Value = b.StudRows(k - 1)
                .Add("", OleDbType.Integer).Value = b.StudColumns(k - 1)
                .Add("", OleDbType.Double).Value = b.e2_edge(k - 1)
                .Add("", OleDbType.Double).Value = b.StudsRatios(k - 1)
                ' StudHeightCheckOK is a single beam-wide flag, repeated on every region row.
                .Add("", OleDbType.Boolean).Value = b.StudHeightCheckOK
                .Add("", OleDbType.Double).Value = startingLoc
                .Add("", OleDbType.Double).Value = EndingLoc
            End With

            Cmd.ExecuteNonQuery()
            ' Skipping the advance after the last region avoids reading StationLengths one entry
            ' past the regions in use.
            If k < b.Vl.GetLength(0) Then
                startingLoc = EndingLoc
                EndingLoc += b.StationLengths(k)
            End If

        Next

    End Sub
End Class
