' Turns joint forces from a structural model into bolted and welded steel connection designs, with
' one public method per connection family: double cleats, fin plates, beam on beam, cover-plate
' splices, end plates, end-plate splices, base plates and bracing. Every method runs in one of
' three modes chosen by flags on Params. A counting pass only increments Params.count and stores a
' placeholder in the matching collection. A force-gathering pass stores cloned force lists. The
' design pass converts members, builds numbered load cases, sizes parts with Predesign, runs the
' solver, writes an .mdb and a connection file, and with AutoAnalysis records a summary row in
' Params.Connections at index current - 1.
Imports ECPraxis3JSolver
Imports UILibrary

Public Class STLconnections
    ''' <summary>
    ''' Model whose LinearMemberList and Stories are scanned by EndPlateBeamColumn to decide whether
    ''' the column continues above the node; it must be assigned before that method is called.
    ''' </summary>
    Public Model As ModelDB.Model
    ''' <summary>
    ''' Shared run state read and written by every method: the mode flags StopAction, counting and
    ''' GetTotalForces, the counters count and current, the section table, user options, output
    ''' folders, ConnectionTable and the Connections summary array that each design pass fills.
    ''' </summary>
    Public Params As ECPraxis3JForEtabs.DesignParameters
    ''' <summary>
    ''' Sizing helper that gives first-guess plates, bolts, end plates and base plates, which the
    ''' solver then checks; it must be assigned before any design pass.
    ''' </summary>
    Public Predesign As Predesign
    ''' <summary>
    ''' These eight lists are filled only in the counting and force-gathering passes, one entry per
    ''' call, keyed by section names and, in the second pass, holding cloned force lists; the design
    ''' pass adds to Params.ConnectionTable instead.
    ''' </summary>
    Public BeamColumnDoubleCleat_collection As New ArrayList
    Public BeamColumnPlate_collection As New ArrayList
    Public BeamOnBeam_collection As New ArrayList
    Public WebFlangePlatesBeamsContinue_collection As New ArrayList
    Public EndPlateBeamColumn_collection As New ArrayList
    Public EndPlateBeamSplices_collection As New ArrayList
    Public ColumnBasePlate_collection As New ArrayList
    Public Bracing_collection As New ArrayList

    ''' <summary>
    ''' Designs a beam-to-column joint with two angle cleats. Forces holds JointForces.Force items
    ''' and must not be empty, because its first entry seeds the critical shear. ConnectionOnFlange
    ''' selects a connection to the column flange instead of the web, which changes the room given
    ''' to the cleat leg and adds " flange" to the name. FileName receives the connection name only
    ''' after both exports succeed.
    ''' </summary>
    Public Sub BeamColumnDoubleCleat(ByVal AutoAnalysis As Boolean, ByVal col As ModelDB.LinearMember, ByVal beam As ModelDB.LinearMember, ByVal Forces As ArrayList, ByVal NodeStory As String, Optional ByRef FileName As String = "", Optional ByVal ConnectionOnFlange As Boolean = False)
        ' StopAction ends the call before anything is counted, recorded or designed.
        If Params.StopAction Then Exit Sub
        'counting action
        If Params.counting = True Then
            ' Counting pass: only Params.count grows, and a placeholder is stored that holds the
            ' two section names and the orientation flag from Geometry.IsxirosBeamColumn; Forces
            ' is not read.
            Params.count += 1
            Dim connectiontemp As ECPraxis3JForEtabs.BeamColumnDoubleCleat = New ECPraxis3JForEtabs.BeamColumnDoubleCleat(beam.Section.Name, col.Section.Name, Geometry.IsxirosBeamColumn(col, beam))
            Me.BeamColumnDoubleCleat_collection.Add(connectiontemp)
            Exit Sub
        End If
        ' Force-gathering pass: the same placeholder plus a shallow clone of Forces, so later Add
        ' or Remove calls on the caller's list do not change the stored list.
        If Params.GetTotalForces = True Then
            Dim connectiontemp As ECPraxis3JForEtabs.BeamColumnDoubleCleat = New ECPraxis3JForEtabs.BeamColumnDoubleCleat(beam.Section.Name, col.Section.Name, Geometry.IsxirosBeamColumn(col, beam))
            connectiontemp.Forces = Forces.Clone
            Me.BeamColumnDoubleCleat_collection.Add(connectiontemp)
            Exit Sub
        End If
        ' Any exception in the design pass is swallowed by the empty Catch at the end. The joint
        ' then leaves no files, FileName keeps its old value and no Connections row is written,
        ' although Params.current may already have been advanced.
        Try
            Dim connection As ECPraxis3JSolver.BeamColumnDoubleCleatConnection = New ECPraxis3JSolver.BeamColumnDoubleCleatConnection
            If AutoAnalysis Then
                ' current is advanced before the design, so the row written at index current - 1
                ' at the end belongs to this joint; Params.Connections must have at least current
                ' rows.
                Params.current += 1
                RaiseEvent RefreshProgress(Params.current, col.Section.Name.Replace("/", "-") + " - " + beam.Section.Name.Replace("/", "-") + " [double cleat]")
            End If
            Dim connectiondata As BeamColumnDoubleCleatData = New BeamColumnDoubleCleatData
            connectiondata.Beam = ConvertToIXLATOTypes.ConvertToMembervalues(beam, Params.Sections)
            connectiondata.Column = ConvertToIXLATOTypes.ConvertToMembervalues(col, Params.Sections)
            ' The critical shear starts from the first force's |V2|. An empty list therefore
            ' throws here, and the joint is silently skipped through the Catch.
            Dim force As JointForces.Force, fuerza_maxima As JointForces.Force = Forces(0), cortante_critico As Double = Math.Abs(fuerza_maxima.V2)
            Dim DCBC_LoadCases As ArrayList = New ArrayList
            Dim counter As Integer = 0

            For Each force In Forces
                counter += 1
                If Math.Abs(force.V2) > cortante_critico Then
                    cortante_critico = Math.Abs(force.V2)
                End If
                Dim V2 As Double
                If force.isIEnd Then
                    V2 = -force.V2
                Else : V2 = force.V2
                End If
                DCBC_LoadCases.Add(New UILibrary.LoadCaseV(counter & ". " & force.LoadCase, Math.Round(V2, 1)))
            Next
            ' The list is cloned so the solver gets its own list. The ID strings built above are
            ' read again after Calculate to name the failing cases.
            connection.LoadCases = DCBC_LoadCases.Clone
            Dim text As String = ""
            If ConnectionOnFlange Then text = " flange"
            ' Slashes become hyphens because the name is part of the .mdb and file paths below.
            ' Example: column HE200/B and beam IPE300 on a flange give "HE200-B - IPE300 [double
            ' cleat flange]".
            connection.ConnectionName = col.Section.Name.Replace("/", "-") + " - " + beam.Section.Name.Replace("/", "-") + " [double cleat" + text + "]"
            connection.ProjectName = Params.projectName
            connection.ConnectionOnFlange = ConnectionOnFlange
            ' Usable beam web depth, h minus 2c, passed to the predesign as the plate height
            ' limit; e.g. h = 300 and c = 25 give 250.
            Dim hurec As Double = connectiondata.Beam.h - 2 * connectiondata.Beam.c
            Dim d1 As Double
            ' Room for the cleat leg beside the beam web. On a column flange it is (b - tw)/2,
            ' e.g. (200 - 7)/2 = 96.5. On a column web it is the column's clear depth h - 2c less
            ' the beam web, halved.
            If connection.ConnectionOnFlange Then
                d1 = (connectiondata.Column.b - connectiondata.Beam.tw) / 2
            Else : d1 = (connectiondata.Column.h - 2 * connectiondata.Column.c - connectiondata.Beam.tw) / 2
            End If
            Dim bolt As New UILibrary.Boltvalues
            Dim plate As New UILibrary.PlateBoltsValues

            ' Fills bolt and plate by reference. The fixed 35 and 30 go with the limits d1 and
            ' hurec, and the critical shear is halved, one half for each of the two cleats.
            Predesign.PredesignPlateWithBolts(35, d1, 30, hurec, connectiondata.Beam.fy, connectiondata.Beam.fu, cortante_critico / 2, bolt, plate)
            ' Picks an angle from the section table that matches the predesigned plate width and
            ' thickness. Its steel grade and strengths are then set to the beam's values, and its
            ' length to the plate height.
            connectiondata.LegChannel = ConvertToIXLATOTypes.GetAngle(plate.width, plate.thickness, Params.Sections)
            connectiondata.LegChannel.SteelQuality = connectiondata.Beam.SteelQuality
            connectiondata.LegChannel.fy = connectiondata.Beam.fy
            connectiondata.LegChannel.fu = connectiondata.Beam.fu
            connectiondata.LegChannel.L = plate.height

            ' The plate geometry is then replaced by the chosen angle's leg d and length L,
            ' rounded, and locked with PlateDimsEnabled = False. The same bolt layout is copied to
            ' both legs, so the beam side and the column side share rows and columns.
            plate.PlateDimsEnabled = False
            plate.width = Math.Round(connectiondata.LegChannel.d, 0)
            plate.height = Math.Round(connectiondata.LegChannel.L, 0)
            plate.CopyTo(connectiondata.BoltsOnColumn)
            plate.CopyTo(connectiondata.BoltsOnBeam)

            connection.BoltedConnectionOnBeam = Params.UserOptions.WeldsOnBeamAngle

            ' Weld throat is 0.6 times the thinner of beam web and cleat, converted with CInt
            ' (which rounds half to even) and at least 3. Example: tw 7.1 and t 8 give CInt(4.26)
            ' = 4; tw 4 gives CInt(2.4) = 2, raised to 3.
            connection.a = Math.Max(CInt(0.6 * Math.Min(connectiondata.Beam.tw, connectiondata.LegChannel.t)), 3)


            ' Partial factors are fixed at 1.0 and 1.25 here, as they are in every connection
            ' family in this class.
            connectiondata.gamaM0 = 1.0
            connectiondata.gamaM2 = 1.25
            ' Bolt properties are looked up from the predesigned type and quality, then copied
            ' into the solver data.
            ConvertToIXLATOTypes.GetBolt(bolt.Type, bolt.Quality).CopyTo(connectiondata.Bolts)
            connection.Data = connectiondata
            ' Calculate checks every load case. The loop below pairs each output with LoadCases by
            ' position, using CaseNumber as the index.
            connection.Calculate()

            Dim fails As Boolean = False
            Dim CaseNumber As Integer = 0
            Dim Fail_LoadCases As String = ""
            ' Collects the IDs of failing cases, each prefixed by a hyphen; e.g. failures in cases
            ' 1 and 3 give "-1. COMB1-3. COMB3". An empty string means no case failed.
            For Each output As BeamColumnDoubleCleatOutputs In connection.Outputs


                If output.ComboFails Then
                    fails = True
                    Fail_LoadCases += "-" + CType(connection.LoadCases.Item(CaseNumber), UILibrary.LoadCaseV).ID
                End If
                CaseNumber += 1
            Next
            'MDB exporters
            Dim MDB_exporter As BeamColumnDoubleCleatMDB_Exporter
            ' Creates an .mdb named after the connection in the mdb subfolder of OutputFolder,
            ' using the mdb_templates folder, then writes each member, bolt, angle, bolt group,
            ' the general data and the results under their own keys.
            MDB_exporter = New BeamColumnDoubleCleatMDB_Exporter(connection, Params.UserOptions.OutputFolder + "\mdb", connection.ConnectionName + ".mdb", Params.ECPraxis3JFolder + "\mdb_templates")
            MDB_exporter.Member("Beam", connection.Data.Beam)
            MDB_exporter.Member("Column", connection.Data.Column)

            MDB_exporter.Bolt("Bolt", connection.Data.Bolts)
            MDB_exporter.LegChannel("LegChannel", connection.Data.LegChannel)
            MDB_exporter.PlateBolts("BoltsOnBeam", connection.Data.BoltsOnBeam)
            MDB_exporter.PlateBolts("BoltsOnColumn", connection.Data.BoltsOnColumn)

            MDB_exporter.Other("Other", connection)
            MDB_exporter.Outputs("LoadCases", "Results", connection, True, "")
            Dim fileexporter As New BeamColumnDoubleCleatFileExporter
            ' Saves the connection in its own file format. The extension differs per family:
            ' .ecp3j03 here, and 01, 02 and 04 to 08 in the other methods.
            fileexporter.Save(Params.UserOptions.OutputFolder + "\ECPraxis3J files\" + connection.ConnectionName + ".ecp3j03", connection)
            ' FileName is set only after both exports have run, so callers can use it to find the
            ' written files.
            FileName = connection.ConnectionName

            If AutoAnalysis Then
                ' Summary row: 0 name, 1 family tag, 2 failing case IDs, 3 section names, 4 bolt
                ' count. Here the bolt count takes the beam group once and the column group twice;
                ' e.g. 3×1 on each gives 3 + 2×3 = 9.
                Params.ConnectionTable.Add(connection)
                Params.Connections(Params.current - 1, 0) = connection.ConnectionName
                Params.Connections(Params.current - 1, 1) = "BeamColumnDoubleCleat"
                Params.Connections(Params.current - 1, 2) = Fail_LoadCases
                Params.Connections(Params.current - 1, 3) = connection.Data.Column.SectionName + "-" + connection.Data.Beam.SectionName

                Params.Connections(Params.current - 1, 4) = (connection.Data.BoltsOnBeam.Rows * connection.Data.BoltsOnBeam.Columns + 2 * (connection.Data.BoltsOnColumn.Rows * connection.Data.BoltsOnColumn.Columns)).ToString
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Designs a single fin plate between beam and column with the same three modes and export
    ''' steps as the double cleat. The plate is sized for the full critical shear and stays
    ''' editable, the family tag is BeamColumnPlate and the extension is .ecp3j02.
    ''' </summary>
    Public Sub BeamColumnPlate(ByVal AutoAnalysis As Boolean, ByVal col As ModelDB.LinearMember, ByVal beam As ModelDB.LinearMember, ByVal Forces As ArrayList, ByVal NodeStory As String, Optional ByRef FileName As String = "")
        If Params.StopAction Then Exit Sub
        'counting action
        If Params.counting = True Then
            Params.count += 1
            ' The placeholder takes only the two section names; this family stores no orientation
            ' flag.
            Dim connectiontemp As ECPraxis3JForEtabs.BeamColumnPlate = New ECPraxis3JForEtabs.BeamColumnPlate(beam.Section.Name, col.Section.Name)
            Me.BeamColumnPlate_collection.Add(connectiontemp)
            Exit Sub
        End If
        If Params.GetTotalForces = True Then
            Dim connectiontemp As ECPraxis3JForEtabs.BeamColumnPlate = New ECPraxis3JForEtabs.BeamColumnPlate(beam.Section.Name, col.Section.Name)
            connectiontemp.Forces = Forces.Clone
            Me.BeamColumnPlate_collection.Add(connectiontemp)
            Exit Sub
        End If
        Try
            Dim connection As ECPraxis3JSolver.BeamColumnPlateConnection = New ECPraxis3JSolver.BeamColumnPlateConnection
            If AutoAnalysis Then
                Params.current += 1
                RaiseEvent RefreshProgress(Params.current, col.Section.Name.Replace("/", "-") + " - " + beam.Section.Name.Replace("/", "-") + " [beam column plate]")
            End If
            Dim connectiondata As BeamColumnPlateData = New BeamColumnPlateData
            connectiondata.Beam = ConvertToIXLATOTypes.ConvertToMembervalues(beam, Params.Sections)
            connectiondata.Column = ConvertToIXLATOTypes.ConvertToMembervalues(col, Params.Sections)
            ' Seeded from the first force as for the cleat, so an empty Forces throws and the
            ' Catch skips the joint.
            Dim force As JointForces.Force, fuerza_maxima As JointForces.Force = Forces(0), cortante_critico As Double = Math.Abs(fuerza_maxima.V2)
            Dim BCP_LoadCases As ArrayList = New ArrayList
            Dim counter As Integer = 0

            For Each force In Forces
                counter += 1
                If Math.Abs(force.V2) > cortante_critico Then
                    cortante_critico = Math.Abs(force.V2)
                End If
                Dim V2 As Double
                ' The I-end shear is negated, as in the double cleat, so both families present
                ' shear with the same sign convention.
                If force.isIEnd Then
                    V2 = -force.V2
                Else : V2 = force.V2
                End If
                BCP_LoadCases.Add(New UILibrary.LoadCaseV(counter & ". " & force.LoadCase, Math.Round(V2, 1)))
            Next

            ' The clone gives the solver its own list of load cases; the IDs are read back when
            ' failing cases are collected.
            connection.LoadCases = BCP_LoadCases.Clone

            connection.ConnectionName = col.Section.Name.Replace("/", "-") + " - " + beam.Section.Name.Replace("/", "-") + " [beam column plate]"
            connection.ProjectName = Params.projectName

            Dim hurec As Double = connectiondata.Beam.h - 2 * connectiondata.Beam.c
            Dim bolt As New UILibrary.Boltvalues
            Dim plate As New UILibrary.PlateBoltsValues
            ' The plate is bounded by 1.5 × hurec in one direction and hurec in the other, and it
            ' carries the whole critical shear rather than half; e.g. hurec 250 gives a limit of
            ' 375.
            Predesign.PredesignPlateWithBolts(35, 1.5 * hurec, 30, hurec, connectiondata.Beam.fy, connectiondata.Beam.fu, cortante_critico, bolt, plate)
            ' Plate material follows the beam. Unlike the cleat case, PlateDimsEnabled stays True
            ' and the predesigned dimensions are kept as they are.
            plate.SteelQuality = connectiondata.Beam.SteelQuality
            plate.fy = connectiondata.Beam.fy
            plate.fu = connectiondata.Beam.fu
            plate.PlateDimsEnabled = True
            plate.CopyTo(connectiondata.Plate)
            ' A hollow rectangular column is detected only by its section name: a name starting
            ' with TUBO counts, except one starting with TUBO-D.
            connectiondata.HollowRectSection = (col.Section.Name.StartsWith("TUBO") And Not col.Section.Name.StartsWith("TUBO-D"))
            connectiondata.gamaM0 = 1.0
            connectiondata.gamaM2 = 1.25
            ConvertToIXLATOTypes.GetBolt(bolt.Type, bolt.Quality).CopyTo(connectiondata.Bolts)
            ' Weld throat is half the thinner of column flange and plate, rounded half to even and
            ' at least 3; e.g. tf 10 and t 8 give 4.
            connectiondata.a = Math.Max(Math.Round(0.5 * Math.Min(connectiondata.Column.tf, plate.thickness), 0), 3)

            connection.Data = connectiondata
            connection.Calculate()

            Dim fails As Boolean = False
            Dim CaseNumber As Integer = 0
            Dim Fail_LoadCases As String = ""
            For Each output As BeamColumnPlateOutputs In connection.Outputs

                If output.ComboFails Then
                    fails = True
                    Fail_LoadCases += "-" + CType(connection.LoadCases.Item(CaseNumber), UILibrary.LoadCaseV).ID
                End If
                CaseNumber += 1
            Next
            'MDB exporters
            Dim MDB_exporter As BeamColumnPlateMDB_Exporter
            MDB_exporter = New BeamColumnPlateMDB_Exporter(connection, Params.UserOptions.OutputFolder + "\mdb", connection.ConnectionName + ".mdb", Params.ECPraxis3JFolder + "\mdb_templates")
            MDB_exporter.Member("Beam", connection.Data.Beam)
            MDB_exporter.Member("Column", connection.Data.Column)
            MDB_exporter.Bolt("Bolt", connection.Data.Bolts)
            MDB_exporter.PlateBolts("PlateBolts", connection.Data.Plate)
            MDB_exporter.Other("Other", connection)

            MDB_exporter.Outputs("LoadCases", "Results", connection, True, "")
            Dim fileexporter As New BeamColumnPlateFileExporter
            fileexporter.Save(Params.UserOptions.OutputFolder + "\ECPraxis3J files\" + connection.ConnectionName + ".ecp3j02", connection)
            FileName = connection.ConnectionName

            If AutoAnalysis Then
                Params.ConnectionTable.Add(connection)
                Params.Connections(Params.current - 1, 0) = connection.ConnectionName
                Params.Connections(Params.current - 1, 1) = "BeamColumnPlate"
                Params.Connections(Params.current - 1, 2) = Fail_LoadCases
                Params.Connections(Params.current - 1, 3) = connection.Data.Column.SectionName + "-" + connection.Data.Beam.SectionName
                ' The bolt count is a single group, rows × columns of the plate.
                Params.Connections(Params.current - 1, 4) = (connection.Data.Plate.Rows * connection.Data.Plate.Columns).ToString
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Designs a secondary beam sec framing into a supporting beam main with a pair of angles. The
    ''' offsets u, r, c and w sent to the solver depend on how the secondary beam's depth compares
    ''' with the main beam's. The family tag is BeamOnBeam and the extension .ecp3j04.
    ''' </summary>
    Public Sub BeamOnBeam(ByVal AutoAnalysis As Boolean, ByVal main As ModelDB.LinearMember, ByVal sec As ModelDB.LinearMember, ByVal Forces As ArrayList, ByVal NodeStory As String, Optional ByRef FileName As String = "")
        If Params.StopAction Then Exit Sub
        'counting action
        If Params.counting = True Then
            Params.count += 1
            ' The placeholder stores the secondary section first and the main section second, the
            ' reverse of the order used in the connection name.
            Dim connectiontemp As ECPraxis3JForEtabs.BeamOnBeam = New ECPraxis3JForEtabs.BeamOnBeam(sec.Section.Name, main.Section.Name)
            Me.BeamOnBeam_collection.Add(connectiontemp)
            Exit Sub
        End If
        If Params.GetTotalForces = True Then
            Dim connectiontemp As ECPraxis3JForEtabs.BeamOnBeam = New ECPraxis3JForEtabs.BeamOnBeam(sec.Section.Name, main.Section.Name)
            connectiontemp.Forces = Forces.Clone
            Me.BeamOnBeam_collection.Add(connectiontemp)
            Exit Sub
        End If
        Try
            Dim connection As ECPraxis3JSolver.BeamOnBeamConnection = New ECPraxis3JSolver.BeamOnBeamConnection
            If AutoAnalysis Then
                Params.current += 1
                RaiseEvent RefreshProgress(Params.current, main.Section.Name.Replace("/", "-") + "-" + sec.Section.Name.Replace("/", "-") + " [beam on beam]")
            End If
            Dim connectiondata As BeamOnBeamData = New BeamOnBeamData
            connectiondata.SecBeam = ConvertToIXLATOTypes.ConvertToMembervalues(sec, Params.Sections)
            connectiondata.MainBeam = ConvertToIXLATOTypes.ConvertToMembervalues(main, Params.Sections)
            ' Seeded from the first force, so Forces must not be empty; the shear is later halved
            ' between the two angles.
            Dim force As JointForces.Force, fuerza_maxima As JointForces.Force = Forces(0), cortante_critico As Double = Math.Abs(fuerza_maxima.V2)
            Dim BOB_LoadCases As ArrayList = New ArrayList
            Dim counter As Integer = 0

            For Each force In Forces
                counter += 1
                If Math.Abs(force.V2) > cortante_critico Then
                    cortante_critico = Math.Abs(force.V2)
                End If
                Dim V2 As Double
                If force.isIEnd Then
                    V2 = -force.V2
                Else : V2 = force.V2
                End If
                BOB_LoadCases.Add(New UILibrary.LoadCaseV(counter & ". " & force.LoadCase, Math.Round(V2, 1)))
            Next

            ' The clone gives the solver its own list; positions in it match the outputs used for
            ' failure IDs.
            connection.LoadCases = BOB_LoadCases.Clone

            connection.ConnectionName = main.Section.Name.Replace("/", "-") + "-" + sec.Section.Name.Replace("/", "-") + " [beam on beam]"
            connection.ProjectName = Params.projectName

            ' Usable depth here is the secondary beam depth less four flange thicknesses, rounded;
            ' e.g. h 300 and tf 10.7 give 257.
            Dim hurec As Double = Math.Round(connectiondata.SecBeam.h - 4 * connectiondata.SecBeam.tf, 0)

            Dim bolt As New UILibrary.Boltvalues
            Dim plate As New UILibrary.PlateBoltsValues
            ' The shear is halved as for the double cleat. Width and height are then raised to at
            ' least 50, so the angle lookup never gets a smaller size.
            Predesign.PredesignPlateWithBolts(35, hurec, 30, hurec, connectiondata.SecBeam.fy, connectiondata.SecBeam.fu, cortante_critico / 2, bolt, plate)
            plate.width = Math.Max(plate.width, 50.0)
            plate.height = Math.Max(plate.height, 50.0)
            connectiondata.Legchannel = ConvertToIXLATOTypes.GetAngle(plate.width, plate.thickness, Params.Sections)
            connectiondata.Legchannel.SteelQuality = connectiondata.SecBeam.SteelQuality
            connectiondata.Legchannel.fy = connectiondata.SecBeam.fy
            connectiondata.Legchannel.fu = connectiondata.SecBeam.fu
            connectiondata.Legchannel.L = plate.height

            ' Chooses one of three layouts. Example with main h 300 and c 20: a secondary beam of
            ' depth 400 takes this branch; depth 290 takes the next one because 290 > 260; depth
            ' 200 takes the last one.
            If connectiondata.SecBeam.h - connectiondata.MainBeam.h > 1 Then
                'cones
                Dim hu As Double = connectiondata.SecBeam.h - 2 * connectiondata.SecBeam.c - 20.0
                ' Example: secondary h 400 and c 30 give hu = 320; with main tf 10, u = round(40 -
                ' 10) = 30 and r = 40; with an angle length of 200, d5 = 60 and c = 90.
                connection.u = Math.Round((connectiondata.SecBeam.h - hu) / 2 - connectiondata.MainBeam.tf, 0)
                connection.r = Math.Round(connection.u + connectiondata.MainBeam.tf, 0)
                Dim d5 As Double = (hu - connectiondata.Legchannel.L) / 2
                connection.c = Math.Round(connection.u + d5, 0)
                connection.w = 0.0
            ElseIf connectiondata.SecBeam.h > connectiondata.MainBeam.h - 2 * connectiondata.MainBeam.c Then
                'al ras
                connection.r = 0.0
                connection.w = 0.0
                ' u is the main beam's clear depth less 20, and c places the angle halfway into
                ' the depth left over; e.g. main h 300 and c 20 give u = 240.
                connection.u = Math.Round(connectiondata.MainBeam.h - 2 * connectiondata.MainBeam.c - 20.0, 0)
                Dim e1 As Double = 0.5 * (connectiondata.SecBeam.h - connectiondata.MainBeam.tf - connection.u - connectiondata.SecBeam.tf - connectiondata.Legchannel.L)
                connection.c = Math.Round(e1 + connection.u, 0)
            Else
                'embebida
                connection.r = 0.0
                ' w is minus half the depth difference, and u subtracts the main flange from that
                ' half; e.g. main 300, secondary 200 and main tf 10 give w = -50 and u = 40.
                connection.w = -Math.Round((connectiondata.MainBeam.h - connectiondata.SecBeam.h) / 2, 0)
                connection.u = Math.Round((connectiondata.MainBeam.h - connectiondata.SecBeam.h) / 2 - connectiondata.MainBeam.tf, 0)
                ' d6 centres the angle within the secondary web between flanges, and c adds it to
                ' u and one flange thickness.
                Dim d6 As Double = (connectiondata.SecBeam.h - 2 * connectiondata.SecBeam.tf - connectiondata.Legchannel.L) / 2
                connection.c = Math.Round(d6 + connection.u + connectiondata.SecBeam.tf, 0)
            End If

            ' As in the double cleat, the bolt groups take the angle's leg and length and are
            ' locked. The same layout goes to both the main-beam and the secondary-beam legs.
            plate.PlateDimsEnabled = False
            plate.width = Math.Round(connectiondata.Legchannel.d, 0)
            plate.height = Math.Round(connectiondata.Legchannel.L, 0)

            plate.CopyTo(connectiondata.BoltsOnMain)
            plate.CopyTo(connectiondata.BoltsOnSec)
            connectiondata.gamaM0 = 1.0
            connectiondata.gamaM2 = 1.25
            ConvertToIXLATOTypes.GetBolt(bolt.Type, bolt.Quality).CopyTo(connectiondata.Bolts)
            connection.Data = connectiondata
            connection.Calculate()

            Dim fails As Boolean = False
            Dim CaseNumber As Integer = 0
            Dim Fail_LoadCases As String = ""
            For Each output As BeamOnBeamOutputs In connection.Outputs


                If output.ComboFails Then
                    fails = True
                    Fail_LoadCases += "-" + CType(connection.LoadCases.Item(CaseNumber), UILibrary.LoadCaseV).ID
                End If
                CaseNumber += 1
            Next
            'MDB exporters
            Dim MDB_exporter As BeamOnBeamMDB_Exporter
            MDB_exporter = New BeamOnBeamMDB_Exporter(connection, Params.UserOptions.OutputFolder + "\mdb", connection.ConnectionName + ".mdb", Params.ECPraxis3JFolder + "\mdb_templates")
            MDB_exporter.Member("SecBeam", connection.Data.SecBeam)
            MDB_exporter.Member("MainBeam", connection.Data.MainBeam)

            MDB_exporter.Bolt("Bolt", connection.Data.Bolts)
            MDB_exporter.LegChannel("LegChannel", connection.Data.Legchannel)
            MDB_exporter.PlateBolts("BoltsOnSec", connection.Data.BoltsOnSec)
            MDB_exporter.PlateBolts("BoltsOnMain", connection.Data.BoltsOnMain)

            MDB_exporter.Other("Other", connection)
            MDB_exporter.Outputs("LoadCases", "Results", connection, True, "")
            Dim fileexporter As New BeamOnBeamFileExporter
            fileexporter.Save(Params.UserOptions.OutputFolder + "\ECPraxis3J files\" + connection.ConnectionName + ".ecp3j04", connection)
            FileName = connection.ConnectionName

            If AutoAnalysis Then
                Params.ConnectionTable.Add(connection)
                Params.Connections(Params.current - 1, 0) = connection.ConnectionName
                Params.Connections(Params.current - 1, 1) = "BeamOnBeam"
                Params.Connections(Params.current - 1, 2) = Fail_LoadCases
                Params.Connections(Params.current - 1, 3) = connection.Data.MainBeam.SectionName + "-" + connection.Data.SecBeam.SectionName

                ' The bolt count takes the secondary group once and the main group twice; e.g. 2×1
                ' each gives 2 + 4 = 6.
                Params.Connections(Params.current - 1, 4) = (connection.Data.BoltsOnSec.Rows * connection.Data.BoltsOnSec.Columns + 2 * (connection.Data.BoltsOnMain.Rows * connection.Data.BoltsOnMain.Columns)).ToString
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Designs a bolted splice of one continuous beam m with web and flange cover plates. It is
    ''' sized from the largest |M3|, |V2| and |P| in forces, and its load cases carry axial force,
    ''' shear and moment. The family tag is BeamsCont and the extension .ecp3j05.
    ''' </summary>
    Public Sub WebFlangePlatesBeamsContinue(ByVal AutoAnalysis As Boolean, ByVal m As ModelDB.LinearMember, ByVal forces As ArrayList, ByVal nodestory As String, Optional ByRef FileName As String = "")
        If Params.StopAction Then Exit Sub
        'counting action
        If Params.counting = True Then
            Params.count += 1
            ' The placeholder takes only the spliced beam's section name.
            Dim connectiontemp As New ECPraxis3JForEtabs.WebFlangePlatesBeamsContinue(m.Section.Name)
            Me.WebFlangePlatesBeamsContinue_collection.Add(connectiontemp)
            Exit Sub
        End If
        If Params.GetTotalForces = True Then
            Dim connectiontemp = New ECPraxis3JForEtabs.WebFlangePlatesBeamsContinue(m.Section.Name)
            connectiontemp.Forces = forces.Clone
            Me.WebFlangePlatesBeamsContinue_collection.Add(connectiontemp)
            Exit Sub
        End If
        Try
            Dim connection As ECPraxis3JSolver.FlangeWebPlatesBeamsConnection
            connection = New ECPraxis3JSolver.FlangeWebPlatesBeamsConnection
            If AutoAnalysis Then
                Params.current += 1
                RaiseEvent RefreshProgress(Params.current, m.Section.Name.Replace("/", "-") + " [beam splices]")
            End If
            'BEAM SPLICE
            connection.Data.Beam = ConvertToIXLATOTypes.ConvertToMembervalues(m, Params.Sections)
            Dim f1 As JointForces.Force
            ' Moment and shear maxima are seeded from the first force, so forces must not be
            ' empty; axil_critico starts at zero.
            f1 = CType(forces(0), JointForces.Force)
            Dim momento_critico As Double = Math.Abs(f1.M3)
            f1 = CType(forces(0), JointForces.Force)
            Dim cortante_critico As Double = Math.Abs(f1.V2)
            Dim fuerza As JointForces.Force
            Dim axil_critico As Double
            Dim LoadCases As ArrayList = New ArrayList
            Dim counter As Integer = 0
            ' Each force updates the three running maxima and adds one numbered load case.
            For Each fuerza In forces
                counter += 1
                If Math.Abs(fuerza.M3) > momento_critico Then
                    momento_critico = Math.Abs(fuerza.M3)
                End If
                If Math.Abs(fuerza.V2) > cortante_critico Then
                    cortante_critico = Math.Abs(fuerza.V2)
                End If
                Dim V2, P, M3 As Double
                If Math.Abs(fuerza.P) > axil_critico Then
                    axil_critico = Math.Abs(fuerza.P)
                End If
                ' Both branches give the same values whichever end the force belongs to: P
                ' unchanged, V2 negated and M3 unchanged.
                If fuerza.isIEnd Then
                    P = fuerza.P
                    V2 = -fuerza.V2

                Else
                    P = fuerza.P
                    V2 = -fuerza.V2

                End If
                If fuerza.isIEnd Then
                    M3 = fuerza.M3
                Else
                    M3 = fuerza.M3
                End If


                ' Example: force 2 of COMB1 with P 50, V2 8.46 and M3 120 gives ID "2. COMB1", N
                ' 50, V -8.5 and M 120; only the shear is rounded.
                LoadCases.Add(New UILibrary.LoadCaseMNV(counter & ". " & fuerza.LoadCase, P, Math.Round(V2, 1), M3))


            Next
            connection.LoadCases = LoadCases.Clone
            connection.ConnectionName = m.Section.Name.Replace("/", "-") + " [beam splices]"
            connection.ProjectName = Params.projectName

            ''''''''''''''dimensionado almas en tracciones paralelas

            Dim bolt As New UILibrary.Boltvalues
            Dim plate As New UILibrary.PlateBoltsValues
            ' The web plates take the critical shear plus half the critical axial force; e.g. V 80
            ' and N 100 give 130.
            Dim cortante_para_almas As Double = cortante_critico + axil_critico / 2
            ' The width limit is twice the clear web depth h - 2c, and the height limit is the
            ' clear depth itself.
            Predesign.PredesignPlateWithBolts(35, 2 * (connection.Data.Beam.h - 2 * connection.Data.Beam.c), 30, connection.Data.Beam.h - 2 * connection.Data.Beam.c, connection.Data.Beam.fy, connection.Data.Beam.fu, cortante_para_almas, bolt, plate)

            ' The predesigned layout is transposed into WebPlate: rows and columns, width and
            ' height, and the two edge-distance pairs are exchanged. Later changes to the
            ' predesign output must keep this mapping.
            plate.PlateDimsEnabled = False
            plate.CopyTo(connection.Data.WebPlate)
            connection.Data.WebPlate.Rows = plate.Columns
            connection.Data.WebPlate.Columns = plate.Rows

            connection.Data.WebPlate.e1 = plate.e2
            connection.Data.WebPlate.e1tonos = plate.e2tonos
            connection.Data.WebPlate.e2 = plate.e1tonos
            connection.Data.WebPlate.e2tonos = plate.e1

            connection.Data.WebPlate.width = plate.height
            connection.Data.WebPlate.height = plate.width
            connection.Data.WebPlate.thickness = plate.thickness
            connection.Data.gap = Params.UserOptions.GapBetweenMembers
            ' Total web plate length spans both beam ends plus the gap; e.g. a width of 120 and a
            ' gap of 10 give 250.
            connection.Data.aplate_web = (2 * connection.Data.WebPlate.width) + Params.UserOptions.GapBetweenMembers

            connection.Data.bplate_web = connection.Data.WebPlate.height
            ConvertToIXLATOTypes.GetBolt(bolt.Type, bolt.Quality).CopyTo(connection.Data.WebBolts)

            ''''''''''''''dimensiona alas


            Dim bolt2 As New UILibrary.Boltvalues

            Dim plate2 As New UILibrary.PlateBoltsValues
            ' Each flange plate carries half the axial force plus the moment turned into a flange
            ' force M/h; e.g. N 200, M 90000 and h 300 give 100 + 300 = 400, in the units of the
            ' inputs.
            Dim cortante_para_alas As Double = axil_critico / 2 + momento_critico / connection.Data.Beam.h
            ' Limits for the flange plate are the flange width b and twice that width, e.g. 150
            ' and 300.
            Predesign.PredesignPlateWithBolts(35, connection.Data.Beam.b, 30, 2 * connection.Data.Beam.b, connection.Data.Beam.fy, connection.Data.Beam.fu, cortante_para_alas, bolt2, plate2)
            plate2.PlateDimsEnabled = False
            plate2.CopyTo(connection.Data.FlangePlate)

            ' The flange layout is transposed the same way as the web plate, rows to columns and
            ' width to height.
            connection.Data.FlangePlate.Rows = plate2.Columns
            connection.Data.FlangePlate.Columns = plate2.Rows
            connection.Data.FlangePlate.width = plate2.height
            connection.Data.FlangePlate.height = plate2.width
            ' A single row is raised to two rows, and the plate height grows by half, rounded;
            ' e.g. 100 becomes 150.
            If connection.Data.FlangePlate.Rows = 1 Then
                connection.Data.FlangePlate.Rows = 2
                connection.Data.FlangePlate.height = Math.Round(1.5 * connection.Data.FlangePlate.height, 0)

            End If
            ConvertToIXLATOTypes.GetBolt(bolt2.Type, bolt2.Quality).CopyTo(connection.Data.FlangeBolts)
            connection.Data.FlangePlate.e1 = plate2.e2
            connection.Data.FlangePlate.e1tonos = plate2.e2tonos
            ' Transverse edge distances are reset to 1.3 × the hole diameter d0 of the chosen
            ' bolt, e.g. d0 22 gives 28.6. The bolt lookup above must therefore run first.
            connection.Data.FlangePlate.e2 = 1.3 * connection.Data.FlangeBolts.d0
            connection.Data.FlangePlate.e2tonos = 1.3 * connection.Data.FlangeBolts.d0
            connection.Data.FlangePlate.thickness = plate2.thickness
            connection.Data.aplate_flange = (2 * connection.Data.FlangePlate.width) + Params.UserOptions.GapBetweenMembers
            ' The flange plate width used by the solver never exceeds the beam flange width.
            connection.Data.bplate_flange = Math.Min(connection.Data.FlangePlate.height, connection.Data.Beam.b)

            connection.Data.gamaM0 = 1.0
            connection.Data.gamaM2 = 1.25
            connection.Data.LeftWelds = Params.UserOptions.LeftWelds
            ' Each weld throat is half the thinner of plate and beam part, converted with CInt and
            ' at least 3; e.g. tplate_flange 12 and tf 10.7 give CInt(5.35) = 5.
            connection.Data.afl = Math.Max(CInt(0.5 * Math.Min(connection.Data.tplate_flange, connection.Data.Beam.tf)), 3)
            connection.Data.aw = Math.Max(CInt(0.5 * Math.Min(connection.Data.tplate_web, connection.Data.Beam.tw)), 3)
            connection.Calculate()


            'REPORTS & EXPORTS
            Dim fails As Boolean = False
            Dim CaseNumber As Integer = 0
            Dim Fail_LoadCases As String = ""

            ' Same failure collection as the other families, but the cases here are LoadCaseMNV.
            For Each output As FlangeWebPlatesBeamsOutputs In connection.Outputs

                If output.ComboFails Then
                    fails = True
                    Fail_LoadCases += "-" + CType(connection.LoadCases.Item(CaseNumber), UILibrary.LoadCaseMNV).ID
                End If
                CaseNumber += 1
            Next

            'MDB
            Dim MDB_exporter As FlangeWebPlatesBeamsMDB_Exporter
            MDB_exporter = New FlangeWebPlatesBeamsMDB_Exporter(connection, Params.UserOptions.OutputFolder + "\mdb", connection.ConnectionName + ".mdb", Params.ECPraxis3JFolder + "\mdb_templates")
            MDB_exporter.Member("Member", connection.Data.Beam)
            MDB_exporter.Other("Other", connection)

            MDB_exporter.Bolt("WebBolt", connection.Data.WebBolts)
            MDB_exporter.Bolt("FlangeBolt", connection.Data.FlangeBolts)
            MDB_exporter.PlateBolts("WebPlateBolts", connection.Data.WebPlate)
            MDB_exporter.PlateBolts("FlangePlateBolts", connection.Data.FlangePlate)
            MDB_exporter.Outputs("LoadCases", "Results", connection, True, "")

            'File
            Dim fileexporter As New BeamOnBeamFileExporter
            fileexporter.Save(Params.UserOptions.OutputFolder + "\ECPraxis3J files\" + connection.ConnectionName + ".ecp3j05", connection)
            FileName = connection.ConnectionName
            If AutoAnalysis Then
                Params.ConnectionTable.Add(connection)
                Params.Connections(Params.current - 1, 0) = connection.ConnectionName
                Params.Connections(Params.current - 1, 1) = "BeamsCont"
                Params.Connections(Params.current - 1, 2) = Fail_LoadCases
                Params.Connections(Params.current - 1, 3) = connection.Data.Beam.SectionName
                ' Web plates count twice and flange plates four times; e.g. a web group of 3×2 and
                ' a flange group of 2×2 give 12 + 16 = 28 bolts.
                Params.Connections(Params.current - 1, 4) = (2 * (connection.Data.WebPlate.Rows * connection.Data.WebPlate.Columns) + 4 * (connection.Data.FlangePlate.Rows * connection.Data.FlangePlate.Columns)).ToString
            End If

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Designs an end-plate beam-to-column joint for one or two beams. beam1 becomes the right beam
    ''' and beam2 the optional left beam; if beam1 is Nothing, beam2 takes its place and the joint
    ''' is one-sided. Forces of the beams and of the column above and below are merged by position
    ''' into ten-value load cases, with family tag EndPlateBeamColumn and extension .ecp3j06.
    ''' </summary>
    Public Sub EndPlateBeamColumn(ByVal AutoAnalysis As Boolean, ByVal col As ModelDB.LinearMember, ByVal beam1 As ModelDB.LinearMember, ByVal beam2 As ModelDB.LinearMember, ByVal Forces_beam1 As ArrayList, ByVal Forces_beam2 As ArrayList, ByVal Forces_colup As ArrayList, ByVal Forces_coldown As ArrayList, ByVal NodeStory As String, Optional ByRef FileName As String = "", Optional ByVal _topstory As Boolean = False)
        Dim stni As Boolean
        stni = True
        ' stni starts True and turns False when another member with the same label lies on a
        ' higher Story value. If NodeStory matches a story in Model.Stories, that story's Top flag
        ' replaces the result.
        For Each n As ModelDB.LinearMember In Me.Model.LinearMemberList
            If n.Label = col.Label And n.Story > col.Story Then
                stni = False
                Exit For
            End If
        Next
        For Each k As ModelDB.Story In Model.Stories
            If k.Name = NodeStory Then
                stni = k.Top
                Exit For
            End If
        Next
        ' StopAction is tested only after the story scan, so the scan runs even for a stopped
        ' call.
        If Params.StopAction Then Exit Sub

        'counting action
        If Params.counting = True Then
            Params.count += 1
            Dim beam2name As String = ""
            ' beam2 may be Nothing, in which case the placeholder gets an empty second name; beam1
            ' is read directly here.
            If beam2 IsNot Nothing Then beam2name = beam2.Section.Name.Replace("/", "-")
            Dim connectiontemp As ECPraxis3JForEtabs.EndPlateBeamColumn = New ECPraxis3JForEtabs.EndPlateBeamColumn(beam1.Section.Name, beam2name, col.Section.Name)
            connectiontemp.TopStory = stni
            Me.EndPlateBeamColumn_collection.Add(connectiontemp)
            Exit Sub
        End If
        If Params.GetTotalForces = True Then
            Dim beam2name As String = ""
            If beam2 IsNot Nothing Then beam2name = beam2.Section.Name.Replace("/", "-")
            Dim connectiontemp As ECPraxis3JForEtabs.EndPlateBeamColumn = New ECPraxis3JForEtabs.EndPlateBeamColumn(beam1.Section.Name, beam2name, col.Section.Name)
            connectiontemp.TopStory = stni
            ' Forces for the second beam and for the column above and below are optional and are
            ' cloned only when present.
            connectiontemp.Forces1 = Forces_beam1.Clone
            If Forces_beam2 IsNot Nothing Then connectiontemp.Forces2 = Forces_beam2.Clone
            If Forces_colup IsNot Nothing Then connectiontemp.Forces_up = Forces_colup.Clone
            If Forces_coldown IsNot Nothing Then connectiontemp.Forces_down = Forces_coldown.Clone
            Me.EndPlateBeamColumn_collection.Add(connectiontemp)
            Exit Sub
        End If

        Try

            Dim connection As ECPraxis3JSolver.EndPlateBeamColumnConnection
            connection = New ECPraxis3JSolver.EndPlateBeamColumnConnection
            If AutoAnalysis Then
                ' current advances only with AutoAnalysis, but the progress event below fires on
                ' every design pass.
                Params.current += 1

            End If
            Dim LeftConnection As Boolean
            ' A missing first beam is filled by the second, so beam1 is never Nothing below as
            ' long as either beam was given.
            If beam1 Is Nothing Then
                beam1 = beam2
                beam2 = Nothing
            End If
            ' Missing force lists for the beams and the upper column become empty lists so the
            ' loops below can run; Forces_coldown is used as passed.
            If Forces_beam1 Is Nothing Then Forces_beam1 = New ArrayList
            If Forces_beam2 Is Nothing Then Forces_beam2 = New ArrayList
            If Forces_colup Is Nothing Then Forces_colup = New ArrayList
            Dim BeamLeftData As Membervalues = Nothing
            Dim BeamRightData As Membervalues = Nothing

            ' The presence of a second beam decides LeftConnection. The right side always comes
            ' from beam1, and the lengths are rounded to whole units.
            If beam2 Is Nothing Then
                LeftConnection = False
                BeamRightData = ConvertToIXLATOTypes.ConvertToMembervalues(beam1, Params.Sections)
                connection.Data.Lb_right = Math.Round(beam1.Length, 0)

            Else
                LeftConnection = True

                BeamRightData = ConvertToIXLATOTypes.ConvertToMembervalues(beam1, Params.Sections)
                connection.Data.Lb_right = Math.Round(beam1.Length, 0)

                BeamLeftData = ConvertToIXLATOTypes.ConvertToMembervalues(beam2, Params.Sections)
                connection.Data.Lb_left = Math.Round(beam2.Length, 0)

            End If
            Dim text As String = ""
            ' _topstory only changes the name suffix; the story scan above sets the upper-floor
            ' flag.
            If _topstory Then text = " top"
            Dim conname As String
            If LeftConnection Then

                conname = col.Section.Name.Replace("/", "-") + " - " + beam1.Section.Name.Replace("/", "-") + " - " + beam2.Section.Name.Replace("/", "-") + " [endplate beam column" + text + "]"
            Else

                conname = col.Section.Name.Replace("/", "-") + " - " + beam1.Section.Name.Replace("/", "-") + " [endplate beam column" + text + "]"
            End If
            connection.ConnectionName = conname
            ' The progress event carries the full name, including the left beam and the top suffix
            ' when they apply.
            RaiseEvent RefreshProgress(Params.current, conname)
            connection.Data.Left_Connection = LeftConnection
            connection.Data.BeamRight = ConvertToIXLATOTypes.ConvertToMembervalues(beam1, Params.Sections)
            If LeftConnection Then
                connection.Data.BeamLeft = ConvertToIXLATOTypes.ConvertToMembervalues(beam2, Params.Sections)
            End If
            connection.Data.Column = ConvertToIXLATOTypes.ConvertToMembervalues(col, Params.Sections)
            Dim ELright_LoadCases As ArrayList = New ArrayList, ELcupper_LoadCases As ArrayList = New ArrayList, ELcdown_LoadCases As ArrayList = New ArrayList, ELleft_LoadCases As ArrayList = New ArrayList
            Dim force As JointForces.Force
            '''''''''''''''''load cases
            For Each force In Forces_beam1
                Dim V2, P, M3 As Double
                If force.isIEnd Then
                    P = force.P
                    V2 = -force.V2
                    M3 = -force.M3
                Else
                    P = force.P
                    V2 = force.V2
                    M3 = -force.M3
                End If
                ELright_LoadCases.Add(New UILibrary.LoadCaseMNV(force.LoadCase, P, V2, M3))
            Next
            If beam2 IsNot Nothing Then
                ' The left beam uses the same sign rules as the right beam, so both sides reach
                ' the solver in one convention.
                For Each force In Forces_beam2
                    Dim V2, P, M3 As Double
                    If force.isIEnd Then
                        P = force.P
                        V2 = -force.V2
                        M3 = -force.M3
                    Else
                        P = force.P
                        V2 = force.V2
                        M3 = -force.M3
                    End If
                    ELleft_LoadCases.Add(New UILibrary.LoadCaseMNV(force.LoadCase, P, V2, M3))
                Next
            End If
            If Forces_colup IsNot Nothing Then
                ' Column above: axial, shear and moment are all negated.
                For Each force In Forces_colup
                    Dim V2, P As Double
                    P = -force.P
                    V2 = -force.V2
                    ELcupper_LoadCases.Add(New UILibrary.LoadCaseMNV(force.LoadCase, P, V2, -force.M3))
                Next
            End If
            ' Column below: only the axial force is negated, while shear and moment keep their
            ' signs.
            For Each force In Forces_coldown
                Dim V2, P As Double
                P = -force.P
                V2 = force.V2
                ELcdown_LoadCases.Add(New UILibrary.LoadCaseMNV(force.LoadCase, P, V2, force.M3))
            Next

            'endplate
            Dim ELCommon_LoadCases As ArrayList = New ArrayList
            Dim counter As Integer = 0
            Dim moment_critico, moment_critico_left As Double
            Dim rightCase As UILibrary.LoadCaseMNV
            If connection.Data.Left_Connection Then
                ' The left maximum is seeded from the first left case, so a two-sided joint needs
                ' at least one left force.
                moment_critico_left = Math.Abs(CType(ELleft_LoadCases(0), UILibrary.LoadCaseMNV).Med)
            End If
            ' The right maximum is seeded from the first right case; an empty Forces_beam1 throws
            ' here and the joint is skipped.
            moment_critico = Math.Abs(CType(ELright_LoadCases(0), UILibrary.LoadCaseMNV).Med)
            Dim onlydownwards_EL_right As Boolean
            Dim ned_left, ved_left, med_left, Ved_up, med_up, ned_up, Ved_down, med_down, ned_down As Double, Med_comm, Ved_comm, Ned_comm As Double, onlydownwards_EL_left As Boolean
            Dim LoadCase As UILibrary.LoadCase_10
            Dim loadIdx As Integer = 0
            ' Cases are matched by index, so all force lists should share the same load-case
            ' order. When a column list is shorter, the previous iteration's values stay in the
            ' variables, which are zero on the first pass.
            For Each rightCase In ELright_LoadCases
                loadIdx += 1
                If ELcupper_LoadCases IsNot Nothing Then
                    If ELcupper_LoadCases.Count > counter Then
                        med_up = CType(ELcupper_LoadCases(counter), UILibrary.LoadCaseMNV).Med
                        Ved_up = CType(ELcupper_LoadCases(counter), UILibrary.LoadCaseMNV).Ved
                        ned_up = CType(ELcupper_LoadCases(counter), UILibrary.LoadCaseMNV).Ned
                    End If
                End If
                If ELcdown_LoadCases.Count > counter Then
                    ned_down = CType(ELcdown_LoadCases(counter), UILibrary.LoadCaseMNV).Ned
                    Ved_down = CType(ELcdown_LoadCases(counter), UILibrary.LoadCaseMNV).Ved
                    med_down = CType(ELcdown_LoadCases(counter), UILibrary.LoadCaseMNV).Med
                End If
                ' Column forces combine as M up + down, N up - down and V up + down; e.g. up M 30
                ' and down M 20 give 50, while up N -100 and down N -120 give 20.
                Med_comm = med_up + med_down
                Ned_comm = ned_up - ned_down
                Ved_comm = Ved_up + Ved_down
                ' Left-beam values are rounded to one decimal. For a one-sided joint they stay at
                ' zero in every combined case.
                If connection.Data.Left_Connection Then
                    ned_left = Math.Round(CType(ELleft_LoadCases(counter), UILibrary.LoadCaseMNV).Ned, 1)
                    ved_left = Math.Round(CType(ELleft_LoadCases(counter), UILibrary.LoadCaseMNV).Ved, 1)
                    med_left = Math.Round(CType(ELleft_LoadCases(counter), UILibrary.LoadCaseMNV).Med, 1)

                End If
                ' Field order is: ID, column N, V, M, then left N, V, M, then right N, V, M. The
                ' ID carries the right beam's load case name.
                LoadCase = New UILibrary.LoadCase_10(CStr(loadIdx) & ". " & rightCase.ID, Math.Round(Ned_comm, 1), Math.Round(Ved_comm, 1), Math.Round(Med_comm, 1), ned_left, ved_left, med_left, Math.Round(rightCase.Ned, 1), Math.Round(rightCase.Ved, 1), Math.Round(rightCase.Med, 1))
                ' The sign flag is updated only when a later case strictly exceeds the running
                ' maximum, so it stays False when the first case already holds the largest right
                ' moment.
                If Math.Abs(Math.Abs(CType(ELright_LoadCases(counter), UILibrary.LoadCaseMNV).Med)) > moment_critico Then
                    moment_critico = Math.Abs(Math.Abs(CType(ELright_LoadCases(counter), UILibrary.LoadCaseMNV).Med))
                    onlydownwards_EL_right = CType(ELright_LoadCases(counter), UILibrary.LoadCaseMNV).Med < 0
                End If

                If connection.Data.Left_Connection Then
                    If Math.Abs(Math.Abs(CType(ELleft_LoadCases(counter), UILibrary.LoadCaseMNV).Med)) > moment_critico_left Then
                        moment_critico_left = Math.Abs(Math.Abs(CType(ELleft_LoadCases(counter), UILibrary.LoadCaseMNV).Med))
                        onlydownwards_EL_left = CType(ELleft_LoadCases(counter), UILibrary.LoadCaseMNV).Med < 0
                    End If
                End If
                ELCommon_LoadCases.Add(LoadCase)
                counter += 1
            Next
            ' The combined list is cloned for the solver, and its IDs are read back to name
            ' failing cases.
            connection.LoadCases = ELCommon_LoadCases.Clone()
            'preproceso
            connection.ProjectName = Params.projectName
            'acero
            connection.Data.Esteel = 210.0 'GPa
            'movimientos
            connection.Data.Lateral_Unbraced_Frame = Not Params.UserOptions.BracedFrame
            connection.Data.fy_stiff = connection.Data.BeamRight.fy 'MPa
            'acero
            connection.Data.bst = Math.Round(connection.Data.Column.b, 0)
            connection.Data.tst = Math.Round(connection.Data.Column.tw, 0)
            connection.Data.ast_web_col = Math.Round(0.6 * connection.Data.Column.tw, 0)
            connection.Data.gamaM0 = 1.0
            connection.Data.gamaM2 = 1.25
            connection.Data.Stiffener_over = Params.UserOptions.UseColumnStiffeners
            connection.Data.Stiffener_below = Params.UserOptions.UseColumnStiffeners

            ' Stiffener offset from the beam flange and plate layout flags are set before
            ' predesign; LeftConnection is written again with the same value.
            connection.Data.dist_st_fbeam = 0
            connection.Data.Left_Connection = LeftConnection
            connection.Data.No_Upper_Floor = (NodeStory = CType(Model.Stories(0), ModelDB.Story).Name)
            connection.Data.CheckRotationalCapacity = Params.UserOptions.CheckRotCapacity_Endplate
            connection.Data.No_Upper_Floor = stni
            ' No_Upper_Floor, finally taken from stni, sets how far the column is modelled above
            ' the beam: the right end plate's h_over when there is no upper floor, otherwise 1000.
            If connection.Data.No_Upper_Floor Then
                connection.Data.Extend_col_over_fbeam = Math.Round(connection.Data.EndPlateRight.h_over, 0)
            Else : Dim hover As Double = 1000
                connection.Data.Extend_col_over_fbeam = Math.Round(hover, 0)
            End If

            Dim EndPlateBeamColumn_cont_h_over As Double
            ' Sizes the right end plate and its bolts from the largest right-beam moment and its
            ' sign flag. EndPlateRight and BoltsRight are filled by reference, and a height is
            ' returned through the last argument.
            Predesign.PredesignEndPlate(onlydownwards_EL_right, moment_critico, BeamRightData.fy, connection.Data.Column.tf, connection.Data.Column.tw, connection.Data.Column.r, connection.Data.Column.b, BeamRightData.h, BeamRightData.tw, BeamRightData.tf, BeamRightData.b, BeamRightData.h, connection.Data.EndPlateRight, connection.Data.BoltsRight, EndPlateBeamColumn_cont_h_over)
            ' A haunch is used only when the returned height is more than 0.7 × the beam depth and
            ' the haunch option is on; e.g. beam h 400 needs more than 280.
            connection.Data.Haunch_right = EndPlateBeamColumn_cont_h_over > 0.7 * connection.Data.BeamRight.h And Params.UserOptions.UseHaunch

            ' Example: beam h 400, a returned height of 300 and tf 13.5 give 686.5, which
            ' Math.Round takes to 686 (half to even).
            connection.Data.dist_stiffeners = Math.Round(connection.Data.BeamRight.h + EndPlateBeamColumn_cont_h_over - connection.Data.BeamRight.tf, 0)
            If connection.Data.Haunch_right Then
                connection.Data.BeamRight.CopyTo(connection.Data.HaunchRight)
                ' The haunch starts as a copy of the beam. If the returned height differs from the
                ' beam depth by 0.1 or more, it becomes a welded section of that height.
                If Math.Abs(EndPlateBeamColumn_cont_h_over - connection.Data.HaunchRight.h) >= 0.1 Then
                    connection.Data.HaunchRight.Welded = True
                    connection.Data.HaunchRight.h = EndPlateBeamColumn_cont_h_over
                End If
            End If
            connection.Data.fy_stiff_beam_right = connection.Data.BeamRight.fy
            connection.Data.Stiffener_beam_right = Params.UserOptions.UseBeamStiffeners
            ' Beam stiffener thickness is the beam web plus 2, and its width the flange width,
            ' both rounded.
            connection.Data.tst_beam_right = Math.Round(connection.Data.BeamRight.tw + 2, 0)
            connection.Data.ast_web_col = Math.Max(Math.Round(0.6 * connection.Data.BeamRight.tw, 0), 3)
            connection.Data.bst_beam_right = Math.Round(connection.Data.BeamRight.b, 0)

            ' The right side is set to zero inclination and 45 for Theta_right.
            connection.Data.degrees_right = 0
            connection.Data.Theta_right = 45
            ' Every weld throat here is 0.6 × the thinner joined part, rounded half to even and at
            ' least 3; e.g. tf 13.5 and tw 8.6 give round(5.16) = 5.
            connection.Data.ah_fcol_right = Math.Max(Math.Round(0.6 * Math.Min(connection.Data.BeamRight.tf, connection.Data.BeamRight.tw), 0), 3)
            connection.Data.abp1_right = Math.Max(Math.Round(0.6 * Math.Min(connection.Data.BeamRight.tw, connection.Data.EndPlateRight.thickness), 0), 3)
            connection.Data.abp2_right = Math.Max(Math.Round(0.6 * Math.Min(connection.Data.BeamRight.tf, connection.Data.EndPlateRight.thickness), 0), 3)
            connection.Data.BackingPlateDown_right = Params.UserOptions.BackingPlates
            connection.Data.BackingPlateUp_right = Params.UserOptions.BackingPlates
            ' Backing plate height is half the beam depth plus the end plate's h_over; e.g. h 400
            ' and h_over 80 give 280. Its width is half the column width and its thickness the
            ' column flange.
            connection.Data.hbp = Math.Round(connection.Data.BeamRight.h / 2 + connection.Data.EndPlateRight.h_over, 0)
            connection.Data.bbp = Math.Round(connection.Data.Column.b / 2, 0)
            connection.Data.tbp = Math.Round(connection.Data.Column.tf, 0)
            connection.Data.ebp = connection.Data.BoltsRight.d
            ' The working haunch depth subtracts the flange when the haunch is welded, and the
            ' distance c otherwise.
            If connection.Data.HaunchRight.Welded Then
                connection.Data.h_haunch_right = connection.Data.HaunchRight.h - connection.Data.HaunchRight.tf
            Else : connection.Data.h_haunch_right = connection.Data.HaunchRight.h - connection.Data.HaunchRight.c
            End If
            connection.Data.EndPlateRight.fy = connection.Data.BeamRight.fy
            'end plate beam left

            connection.Data.Haunch_left = False
            If connection.Data.Left_Connection Then

                ' The left side uses the same predesign with half the beam depth as the last depth
                ' argument. It reuses the same output variable, replacing the right-side height
                ' after dist_stiffeners has already been set from it.
                Predesign.PredesignEndPlate(onlydownwards_EL_left, moment_critico_left, BeamLeftData.fy, connection.Data.Column.tf, connection.Data.Column.tw, connection.Data.Column.r, connection.Data.Column.b, BeamLeftData.h, BeamLeftData.tw, BeamLeftData.tf, BeamLeftData.b, BeamLeftData.h / 2, connection.Data.EndPlateLeft, connection.Data.BoltsLeft, EndPlateBeamColumn_cont_h_over)

                ' Same haunch rule as the right side: more than 0.7 × the left beam depth and the
                ' option enabled.
                connection.Data.Haunch_left = EndPlateBeamColumn_cont_h_over > 0.7 * connection.Data.BeamLeft.h And Params.UserOptions.UseHaunch
                If connection.Data.Haunch_left Then
                    connection.Data.BeamLeft.CopyTo(connection.Data.HaunchLeft)
                    ' When the returned height differs from the left beam depth, the left haunch
                    ' becomes a welded section of that height.
                    If EndPlateBeamColumn_cont_h_over <> connection.Data.HaunchLeft.h Then
                        connection.Data.HaunchLeft.Welded = True
                        connection.Data.HaunchLeft.h = EndPlateBeamColumn_cont_h_over
                    End If
                End If
                connection.Data.fy_stiff_beam_left = connection.Data.BeamLeft.fy
                connection.Data.Stiffener_beam_left = Params.UserOptions.UseBeamStiffeners
                connection.Data.tst_beam_left = Math.Round(connection.Data.BeamLeft.tw + 2, 0)
                connection.Data.ast_web_col = Math.Max(Math.Round(0.6 * connection.Data.BeamLeft.tw, 0), 3)
                connection.Data.bst_beam_left = Math.Round(connection.Data.BeamLeft.b, 0)

                connection.Data.degrees_left = 0
                connection.Data.Theta_left = 45
                connection.Data.ah_fcol_left = Math.Max(Math.Round(0.6 * Math.Min(connection.Data.BeamLeft.tf, connection.Data.BeamLeft.tw), 0), 3)
                connection.Data.abp1_left = Math.Max(Math.Round(0.6 * Math.Min(connection.Data.BeamLeft.tw, connection.Data.EndPlateLeft.thickness), 0), 3)
                connection.Data.abp2_left = Math.Max(Math.Round(0.6 * Math.Min(connection.Data.BeamLeft.tf, connection.Data.EndPlateLeft.thickness), 0), 3)
                connection.Data.BackingPlateDown_left = Params.UserOptions.BackingPlates
                connection.Data.BackingPlateUp_left = Params.UserOptions.BackingPlates
                ' For a two-sided joint, the shared backing-plate values are overwritten with the
                ' left beam's figures, so the left side's values are the ones sent to the solver.
                connection.Data.hbp = Math.Round(connection.Data.BeamLeft.h / 2 + connection.Data.EndPlateLeft.h_over, 0)
                connection.Data.bbp = Math.Round(connection.Data.Column.b / 2, 0)
                connection.Data.tbp = Math.Round(connection.Data.Column.tf, 0)
                connection.Data.ebp = connection.Data.BoltsLeft.d
                If connection.Data.HaunchLeft.Welded Then
                    connection.Data.h_haunch_left = connection.Data.HaunchLeft.h - connection.Data.HaunchLeft.tf
                Else : connection.Data.h_haunch_left = connection.Data.HaunchLeft.h - connection.Data.HaunchLeft.c
                End If
                connection.Data.EndPlateLeft.fy = connection.Data.BeamLeft.fy
            End If
            'column plates
            connection.Data.UseOfColumnWebPlates = Params.UserOptions.ColumnWebPlates
            ' Column web plates run the beam depth plus 50, span the column's clear depth h - 2c
            ' and are 3 thicker than the column web; e.g. h 400 gives ls 450.
            connection.Data.ls = connection.Data.BeamRight.h + 50
            connection.Data.bs = connection.Data.Column.h - 2 * connection.Data.Column.c
            connection.Data.ts = Math.Round(connection.Data.Column.tw + 3, 0)
            connection.Data.aColumnWebPlates = Math.Round(0.6 * connection.Data.Column.tw, 0)

            '''''''''''''''''''''''''''''Cálculo
            connection.Calculate()


            'REPORTS & EXPORTS
            Dim fails As Boolean = False
            Dim CaseNumber As Integer = 0
            Dim Fail_LoadCases As String = ""
            ' Failing cases are named from the combined LoadCase_10 list, whose positions match
            ' the outputs.
            For Each output As EndPlateBeamColumnOutputs In connection.Outputs

                If output.ComboFails Then
                    fails = True
                    Fail_LoadCases += "-" + CType(connection.LoadCases.Item(CaseNumber), UILibrary.LoadCase_10).ID
                End If
                CaseNumber += 1
            Next
            'MDB
            Dim MDB_exporter As EndPlateBeamColumnMDB_Exporter
            ' Left-side members and plates are exported even for a one-sided joint, so the .mdb
            ' always has the same set of tables.
            MDB_exporter = New EndPlateBeamColumnMDB_Exporter(connection, Params.UserOptions.OutputFolder + "\mdb", connection.ConnectionName + ".mdb", Params.ECPraxis3JFolder + "\mdb_templates")
            MDB_exporter.Other("Other", connection)
            MDB_exporter.Member("Column", connection.Data.Column)
            MDB_exporter.Member("LeftBeam", connection.Data.BeamLeft)
            MDB_exporter.EndPlateBolts("LeftEndPlate", connection.Data.EndPlateLeft)
            MDB_exporter.Bolt("LeftBolts", connection.Data.BoltsLeft)
            MDB_exporter.Member("LeftHaunch", connection.Data.HaunchLeft)
            MDB_exporter.Member("RightBeam", connection.Data.BeamRight)
            MDB_exporter.EndPlateBolts("RightEndPlate", connection.Data.EndPlateRight)
            MDB_exporter.Bolt("RightBolts", connection.Data.BoltsRight)
            MDB_exporter.Member("RightHaunch", connection.Data.HaunchRight)

            MDB_exporter.Outputs("LoadCases", "Results", connection, True, "")
            'File
            Dim fileexporter As New EndPlateBeamColumnFileExporter
            fileexporter.Save(Params.UserOptions.OutputFolder + "\ECPraxis3J files\" + connection.ConnectionName + ".ecp3j06", connection)
            FileName = connection.ConnectionName


            If AutoAnalysis Then
                Params.ConnectionTable.Add(connection)
                Params.Connections(Params.current - 1, 0) = connection.ConnectionName
                Params.Connections(Params.current - 1, 1) = "EndPlateBeamColumn"
                Params.Connections(Params.current - 1, 2) = Fail_LoadCases
                ' Section names are listed column, right beam, left beam.
                Params.Connections(Params.current - 1, 3) = connection.Data.Column.SectionName + "-" + connection.Data.BeamRight.SectionName + "-" + connection.Data.BeamLeft.SectionName
                ' The bolt count sums the upper, side and lower groups of both end plates; e.g.
                ' 2×2, 0 and 1×2 on one plate and none on the other give 6.
                Params.Connections(Params.current - 1, 4) = (connection.Data.EndPlateRight.RowsUp * connection.Data.EndPlateRight.ColumnsUp + connection.Data.EndPlateRight.RowsBeside * connection.Data.EndPlateRight.ColumnsBeside + connection.Data.EndPlateRight.RowsBelow * connection.Data.EndPlateRight.ColumnsBelow + (connection.Data.EndPlateLeft.RowsUp * connection.Data.EndPlateLeft.ColumnsUp + connection.Data.EndPlateLeft.RowsBeside * connection.Data.EndPlateLeft.ColumnsBeside + connection.Data.EndPlateLeft.RowsBelow * connection.Data.EndPlateLeft.ColumnsBelow)).ToString

            End If

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Designs an end-plate splice within one member, sized from the largest |M3| in Forces. The
    ''' family tag is EndPlate_Beam_Splices and the extension .ecp3j01.
    ''' </summary>
    Public Sub EndPlateBeamSplices(ByVal AutoAnalysis As Boolean, ByVal member As ModelDB.LinearMember, ByVal Forces As ArrayList, ByVal NodeStory As String, Optional ByRef FileName As String = "")
        If Params.StopAction Then Exit Sub
        'counting action
        If Params.counting = True Then
            Params.count += 1
            Dim connectiontemp As ECPraxis3JForEtabs.EndPlateBeamSplices = New ECPraxis3JForEtabs.EndPlateBeamSplices(member.Section.Name)
            Me.EndPlateBeamSplices_collection.Add(connectiontemp)
            Exit Sub
        End If

        If Params.GetTotalForces = True Then
            Dim connectiontemp As ECPraxis3JForEtabs.EndPlateBeamSplices = New ECPraxis3JForEtabs.EndPlateBeamSplices(member.Section.Name)
            connectiontemp.Forces = Forces.Clone
            Me.EndPlateBeamSplices_collection.Add(connectiontemp)
            Exit Sub
        End If

        Try
            Dim connection As ECPraxis3JSolver.EndPlateBeamSplicesConnection
            connection = New ECPraxis3JSolver.EndPlateBeamSplicesConnection
            If AutoAnalysis Then
                Params.current += 1
                RaiseEvent RefreshProgress(Params.current, member.Section.Name.Replace("/", "-") + " [endplate beam splices]")
            End If

            connection.Data.Beam = ConvertToIXLATOTypes.ConvertToMembervalues(member, Params.Sections)
            ' A hollow rectangular member is detected by name: prefix TUBO, but not TUBO-D.
            connection.Data.HollowRectSection = (member.Section.Name.StartsWith("TUBO") And Not member.Section.Name.StartsWith("TUBO-D"))

            Dim force As JointForces.Force
            ' The very low seed lets the first |M3| replace it, so no first element has to be read
            ' before the loop.
            Dim momento_critico As Double = -10000000000
            Dim spliceEL_LoadCases As ArrayList = New ArrayList
            Dim counter As Integer = 0
            Dim onlydownwards As Boolean

            For Each force In Forces


                counter += 1
                If Math.Abs(force.M3) > momento_critico Then
                    momento_critico = Math.Abs(force.M3)


                End If
                Dim V2 As Double, P As Double, M3 As Double
                If force.isIEnd Then
                    P = force.P
                    V2 = -force.V2
                Else : P = force.P
                    V2 = force.V2
                End If
                If force.isIEnd Then
                    M3 = force.M3
                Else : M3 = force.M3
                End If
                If M3 < 0 Then
                    onlydownwards = True
                Else : onlydownwards = False
                End If

                ' Example: force 1 of COMB4 at the J end with P 20, V2 15.27 and M3 -80 gives ID
                ' "1. COMB4", N 20, V 15.3 and M -80.
                spliceEL_LoadCases.Add(New UILibrary.LoadCaseMNV(counter & ". " & force.LoadCase, P, Math.Round(V2, 1), M3))
            Next

            connection.LoadCases = spliceEL_LoadCases.Clone()
            connection.ConnectionName = member.Section.Name.Replace("/", "-") + " [endplate beam splices]"
            connection.ProjectName = Params.projectName
            ' The splice angle comes from the member's two end nodes, as an absolute value rounded
            ' to whole degrees.
            connection.Data.degrees = Math.Round(Math.Abs(GeneralMethods.GetAngleBetweenVectors(member.INode.X, member.INode.Y, member.INode.Z, member.JNode.X, member.JNode.Y, member.JNode.Z)), 0)
            connection.Data.gamaM0 = 1.0
            connection.Data.gamaM2 = 1.25
            ' Sizes the end plate and bolts from the critical moment, with half the beam depth as
            ' the last depth argument; EndPlate and Bolts are filled by reference.
            Predesign.PredesignEndPlateSplices(onlydownwards, momento_critico, connection.Data.Beam.fy, connection.Data.Beam.h, connection.Data.Beam.tw, connection.Data.Beam.tf, connection.Data.Beam.b, connection.Data.Beam.h / 2, connection.Data.EndPlate, connection.Data.Bolts)
            connection.Data.Stiffener_beam = Params.UserOptions.EndplateSplices_beamstiff

            ' Beam stiffeners take the beam's yield strength, flange thickness and flange width,
            ' each rounded.
            connection.Data.fy_stiff_beam = Math.Round(connection.Data.Beam.fy, 0)
            connection.Data.tst_beam = Math.Round(connection.Data.Beam.tf, 0)
            connection.Data.bst_beam = Math.Round(connection.Data.Beam.b, 0)

            ' With the haunch option on, the haunch is a copy of the beam with Theta 40, and the
            ' end plate grows by the haunch depth; e.g. a plate height of 500 and a beam h of 400
            ' give 900.
            If Params.UserOptions.EndplateSplices_haunch Then
                connection.Data.UseOfHaunch = True
                connection.Data.Beam.CopyTo(connection.Data.Haunch)
                connection.Data.Theta = 40
                connection.Data.EndPlate.height += connection.Data.Haunch.h
                connection.Data.ah_fcol = Math.Round(0.6 * Math.Min(connection.Data.EndPlate.thickness, connection.Data.Haunch.tw), 0)
            Else : connection.Data.UseOfHaunch = False
            End If

            ' Flange and web weld throats are 0.6 × the thinner of beam part and end plate,
            ' rounded half to even and at least 3.
            connection.Data.afl = Math.Max(Math.Round(0.6 * Math.Min(connection.Data.Beam.tf, connection.Data.EndPlate.thickness), 0), 3)
            connection.Data.aw = Math.Max(Math.Round(0.6 * Math.Min(connection.Data.Beam.tw, connection.Data.EndPlate.thickness), 0), 3)

            connection.Calculate()

            'REPORTS & EXPORTS
            Dim fails As Boolean = False
            Dim CaseNumber As Integer = 0
            Dim Fail_LoadCases As String = ""
            For Each output As EndPlateBeamSplicesOutputs In connection.Outputs

                If output.ComboFails Then
                    fails = True
                    Fail_LoadCases += "-" + CType(connection.LoadCases.Item(CaseNumber), UILibrary.LoadCaseMNV).ID
                End If
                CaseNumber += 1
            Next

            'MDB
            Dim MDB_exporter As EndPlateBeamSplicesMDB_Exporter

            MDB_exporter = New EndPlateBeamSplicesMDB_Exporter(connection, Params.UserOptions.OutputFolder + "\mdb", connection.ConnectionName + ".mdb", Params.ECPraxis3JFolder + "\mdb_templates")
            MDB_exporter.Member("Member", connection.Data.Beam)
            MDB_exporter.Bolt("Bolt", connection.Data.Bolts)
            ' Shape flags are copied from the beam onto the end plate before its export, so the
            ' exporter gets the beam's section shape.
            connection.Data.EndPlate.isI = connection.Data.Beam.isI
            connection.Data.EndPlate.isH = connection.Data.Beam.isH
            connection.Data.EndPlate.isO = connection.Data.Beam.isO
            connection.Data.EndPlate.isO2 = connection.Data.Beam.isO2
            MDB_exporter.EndPlateBolts("EndPlateBolts", connection.Data.EndPlate)
            MDB_exporter.Member("Haunch", connection.Data.Haunch)
            MDB_exporter.Other("Other", connection)
            MDB_exporter.Outputs("LoadCases", "Results", connection, True, "")
            'File
            Dim fileexporter As New EndPlateBeamColumnFileExporter
            fileexporter.Save(Params.UserOptions.OutputFolder + "\ECPraxis3J files\" + connection.ConnectionName + ".ecp3j01", connection)
            FileName = connection.ConnectionName

            If AutoAnalysis Then

                Params.ConnectionTable.Add(connection)
                Params.Connections(Params.current - 1, 0) = connection.ConnectionName
                Params.Connections(Params.current - 1, 1) = "EndPlate_Beam_Splices"
                Params.Connections(Params.current - 1, 2) = Fail_LoadCases
                Params.Connections(Params.current - 1, 3) = connection.Data.Beam.SectionName
                ' The bolt count sums the upper, side and lower groups of the single end plate.
                Params.Connections(Params.current - 1, 4) = (connection.Data.EndPlate.RowsUp * connection.Data.EndPlate.ColumnsUp + connection.Data.EndPlate.RowsBeside * connection.Data.EndPlate.ColumnsBeside + connection.Data.EndPlate.RowsBelow * connection.Data.EndPlate.ColumnsBelow).ToString
            End If

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Designs a column base plate on a concrete footing for one column. It sizes the plate from
    ''' the largest |M3| and |P|, searches for a footing size, then sets anchorage, welds and grout
    ''' thickness. The family tag is BasePlate and the extension .ecp3j07.
    ''' </summary>
    Public Sub ColumnBasePlate(ByVal AutoAnalysis As Boolean, ByVal member As ModelDB.LinearMember, ByVal Forces As ArrayList, ByVal NodeStory As String, Optional ByRef FileName As String = "")
        If Params.StopAction Then Exit Sub
        'counting action
        If Params.counting = True Then
            Params.count += 1
            ' The placeholder stores only the column section name.
            Dim connectiontemp As ECPraxis3JForEtabs.ColumnBasePlate = New ECPraxis3JForEtabs.ColumnBasePlate(member.Section.Name)
            Me.ColumnBasePlate_collection.Add(connectiontemp)
            Exit Sub
        End If

        'GetTotalForces action
        If Params.GetTotalForces = True Then
            Dim connectiontemp As ECPraxis3JForEtabs.ColumnBasePlate = New ECPraxis3JForEtabs.ColumnBasePlate(member.Section.Name)
            connectiontemp.Forces = Forces.Clone
            Me.ColumnBasePlate_collection.Add(connectiontemp)
            Exit Sub
        End If

        Try
            Dim connection As ECPraxis3JSolver.ColumnBasePlateConnection
            connection = New ECPraxis3JSolver.ColumnBasePlateConnection
            If AutoAnalysis Then
                Params.current += 1
                RaiseEvent RefreshProgress(Params.current, member.Section.Name.Replace("/", "-") + " [base]")
            End If

            connection.Data.Column = ConvertToIXLATOTypes.ConvertToMembervalues(member, Params.Sections)
            connection.Data.hf = CDbl(Math.Round(80.0D * CInt(Math.Min(connection.Data.af, connection.Data.bf) / 100), 0))
            connection.Data.UseOfStiffeners_yy = Params.UserOptions.UseStiffenersBase
            connection.Data.UseOfStiffeners_zz = Params.UserOptions.UseStiffenersBase
            connection.Data.degreesxy = 90
            connection.Data.degreesxy = 90
            ' Concrete and grout both take the user's concrete grade.
            connection.Data.ConcreteQuality = Params.UserOptions.ConcreteGrade
            connection.Data.GroutQuality = Params.UserOptions.ConcreteGrade
            connection.Data.LinearAnchorage = True
            ' Bar diameters, Es, gama_c, hst and the S500 reinforcement are fixed for every base
            ' plate. Only stiffener use, concrete grade, anchorage bond type and frame bracing
            ' come from user options.
            connection.Data.dbarx = 14
            connection.Data.dbary = 14
            connection.Data.Es = 210
            connection.Data.gama_c = 1.5
            connection.Data.gamaM0 = 1.0
            connection.Data.gamaM2 = 1.25
            connection.Data.HighBondSteel = Params.UserOptions.HighBondAnchorage
            connection.Data.hst = 200
            connection.Data.LateralUnbraced = Not Params.UserOptions.BracedFrame
            ' The column length is passed unrounded, unlike the beam lengths in the end-plate
            ' family.
            connection.Data.Lc = member.Length
            connection.Data.ReinSteelQuality = "S500"
            connection.Data.tst = Math.Round(connection.Data.Column.tf, 0)
            connection.Data.BasePlate.SteelQuality = connection.Data.Column.SteelQuality
            connection.Data.BasePlate.fy = connection.Data.Column.fy
            connection.Data.BasePlate.fu = connection.Data.Column.fu
            connection.Data.StiffenersSteelQuality = connection.Data.Column.SteelQuality

            Dim force As JointForces.Force
            ' Both seeds start very low, so the first force replaces them and an empty Forces
            ' reaches the predesign with those seed values.
            Dim momento_critico As Double = -10000000000, axil_critico As Double = -10000000000
            Dim ELBASE_LoadCases As ArrayList = New ArrayList
            Dim counter As Integer = 0
            Dim onlydownwards As Boolean
            For Each force In Forces
                counter += 1
                If Math.Abs(force.M3) > momento_critico Then
                    momento_critico = Math.Abs(force.M3)
                End If
                Dim P, M3 As Double
                If force.isIEnd Then
                    P = -force.P
                Else : P = force.P

                End If
                If Math.Abs(force.P) > axil_critico Then
                    axil_critico = Math.Abs(force.P)
                End If
                If force.isIEnd Then
                    M3 = force.M3
                Else : M3 = force.M3
                End If
                If M3 < 0 Then
                    onlydownwards = True
                Else : onlydownwards = False
                End If
                ELBASE_LoadCases.Add(New UILibrary.LoadCase_biaxial(counter & ". " & force.LoadCase, Math.Round(P, 1), Math.Round(force.V3, 1), Math.Round(force.V2, 1), Math.Round(force.M3, 1), Math.Round(force.M2, 1)))
            Next
            connection.LoadCases = ELBASE_LoadCases.Clone
            connection.ConnectionName = member.Section.Name.Replace("/", "-") + " [base]"
            connection.ProjectName = Params.projectName

            ' Sizes plate, bolts and the related data from the critical moment and axial force,
            ' writing into connection.Data.
            Predesign.PredesignBasePlate(momento_critico, axil_critico, connection.Data)

            ' The plate is enlarged to at least the column width + 60 and depth + 100. Example:
            ' column b 200 and h 300 with a predesign of 220 × 350 give 260 × 400, so b_over is 30
            ' and h_over 50.
            connection.Data.BasePlate.width = Math.Round(Math.Max(connection.Data.BasePlate.width, connection.Data.Column.b + 60), 0)
            connection.Data.BasePlate.height = Math.Round(Math.Max(connection.Data.BasePlate.height, connection.Data.Column.h + 100), 0)
            connection.Data.BasePlate.b_over = Math.Round((connection.Data.BasePlate.width - connection.Data.Column.b) / 2, 0)
            connection.Data.BasePlate.h_over = Math.Round((connection.Data.BasePlate.height - connection.Data.Column.h) / 2, 0)
            Dim EnoughPlate As Boolean = False
            Dim pw, ph, d, ah, bh, ar, br As Double
            Dim bf, hf As Double
            pw = connection.Data.BasePlate.width
            ph = connection.Data.BasePlate.height
            ' Searches footing length hf, width bf and d in steps of 50, from 2.5 to 4 times the
            ' plate size (d from 2.5 × width to 3.5 × height). Only the first combination that
            ' passes is kept; the later iterations still run but change nothing.
            For hf = 2.5 * connection.Data.BasePlate.height To 4 * connection.Data.BasePlate.height Step 50
                For bf = 2.5 * connection.Data.BasePlate.width To 4 * connection.Data.BasePlate.width Step 50
                    For d = 2.5 * connection.Data.BasePlate.width To 3.5 * connection.Data.BasePlate.height Step 50
                        ah = (hf - connection.Data.Column.h) / 2
                        bh = (bf - connection.Data.Column.b) / 2
                        ' Example: plate 260 × 400, column 300 × 200, first hf 1000, bf 650 and d
                        ' 650 give ah 350, bh 225, ar = min(960, 1300, 910) = 910 and br =
                        ' max(min(850, 2000, 1050), 100) = 850. Since 910 is not greater than
                        ' 1000, this combination is rejected.
                        ar = Math.Min(Math.Min(pw + 2 * ah, 5 * pw), pw + d)
                        br = Math.Max(Math.Min(Math.Min(ph + 2 * bh, 5 * ph), ph + d), 100)
                        ar = Math.Min(ar, 5 * br)
                        If ar > hf And br > bf And Not EnoughPlate Then
                            EnoughPlate = True

                            ' Sizes are rounded to the nearest 100 with half-to-even rounding;
                            ' e.g. 1050 becomes 1000 and 1150 becomes 1200.
                            connection.Data.af = CType(Math.Round(CType(Math.Round(hf / 100, 0) * 100, Integer), 0), Double)
                            connection.Data.bf = CType(Math.Round(CType(Math.Round(bf / 100, 0) * 100, Integer), 0), Double)

                            connection.Data.hf = CType(Math.Round(CType(Math.Round(d / 100, 0) * 100, Integer), 0), Double)
                            ' The distance from plate to footing edge is half the difference in
                            ' each direction; e.g. af 1000 and a plate height of 400 give 300.
                            connection.Data.br = Math.Round((connection.Data.af - connection.Data.BasePlate.height) / 2, 0)
                            connection.Data.ar = Math.Round((connection.Data.bf - connection.Data.BasePlate.width) / 2, 0)
                            connection.Data.CentralizePlateOnFooting = True
                        End If
                    Next
                Next
            Next
            'to utilize 800x600 footing instead of 600x500 when the column is a IPE360 and the plate 600x500
            If Not EnoughPlate Then
                ' When no combination passes, the footing falls back to the upper ends of the
                ' search; e.g. a 260 × 400 plate gives hf 1600, bf 1040 rounded to 1000, and d
                ' 1400.
                hf = 4 * connection.Data.BasePlate.height
                bf = 4 * connection.Data.BasePlate.width
                d = 3.5 * connection.Data.BasePlate.height
                connection.Data.af = CType(Math.Round(CType(Math.Round(hf / 100, 0) * 100, Integer), 0), Double)
                connection.Data.bf = CType(Math.Round(CType(Math.Round(bf / 100, 0) * 100, Integer), 0), Double)

                connection.Data.hf = CType(Math.Round(CType(Math.Round(d / 100, 0) * 100, Integer), 0), Double)
                connection.Data.br = Math.Round((connection.Data.af - connection.Data.BasePlate.height) / 2, 0)
                connection.Data.ar = Math.Round((connection.Data.bf - connection.Data.BasePlate.width) / 2, 0)
                connection.Data.CentralizePlateOnFooting = True
            End If
            Dim dw As Double = connection.Data.Bolts.d
            Dim sigma As Double
            If connection.Data.HighBondSteel Then sigma = 1.6 Else sigma = 0.9

            ' The anchorage length is recomputed from the bolt diameter and strength, and it
            ' replaces the hf chosen above. Example: d 20, fyb 640 and sigma 1.6 give 5 × 400 =
            ' 2000, so hf becomes 2050.
            Dim d2 As Double = dw / 4 * connection.Data.Bolts.fyb / sigma
            connection.Data.hf = Math.Round(d2 + 50, 0)

            ' Weld throats are 0.6 × the thinner of column part and base plate, rounded half to
            ' even and at least 3.
            connection.Data.afl = Math.Max(Math.Round(0.6 * Math.Min(connection.Data.Column.tf, connection.Data.BasePlate.thickness), 0), 3)
            connection.Data.aw = Math.Max(Math.Round(0.6 * Math.Min(connection.Data.Column.tw, connection.Data.BasePlate.thickness), 0), 3)

            ' Grout thickness is 0.15 × the plate thickness, rounded; e.g. 20 gives 3.
            connection.Data.tg = Math.Round(0.15 * connection.Data.BasePlate.thickness, 0)

            ' Stiffener welds use the same 0.6 rule against the stiffener thickness tst, which was
            ' set to the column flange thickness above.
            connection.Data.ast_flange = Math.Round(Math.Max(Math.Round(0.6 * Math.Min(connection.Data.Column.tf, connection.Data.tst), 0), 3), 0)
            connection.Data.ast_plate = Math.Round(Math.Max(Math.Round(0.6 * Math.Min(connection.Data.BasePlate.thickness, connection.Data.tst), 0), 3), 0)
            connection.Calculate()

            'REPORTS & EXPORTS
            Dim fails As Boolean = False
            Dim CaseNumber As Integer = 0
            Dim Fail_LoadCases As String = ""
            For Each _output As ColumnBasePlateOutputs In connection.Outputs


                If _output.ComboFails Then
                    fails = True
                    Fail_LoadCases += "-" + CType(connection.LoadCases.Item(CaseNumber), UILibrary.LoadCase_biaxial).ID
                End If
                CaseNumber += 1
            Next
            'MDB
            Dim MDB_exporter As ColumnBasePlateMDB_Exporter

            MDB_exporter = New ColumnBasePlateMDB_Exporter(connection, Params.UserOptions.OutputFolder + "\mdb", connection.ConnectionName + ".mdb", Params.ECPraxis3JFolder + "\mdb_templates")
            MDB_exporter.Member("Member", connection.Data.Column)
            MDB_exporter.Bolt("Bolt", connection.Data.Bolts)
            ' Section shape flags are copied onto the base plate before its export, so the
            ' exporter gets the column's shape.
            connection.Data.BasePlate.isI = connection.Data.Column.isI
            connection.Data.BasePlate.isH = connection.Data.Column.isH
            connection.Data.BasePlate.isO = connection.Data.Column.isO
            connection.Data.BasePlate.isO2 = connection.Data.Column.isO2
            MDB_exporter.BasePlateBolts("BasePlateBolts", connection.Data.BasePlate)
            MDB_exporter.Other("Other", connection)
            MDB_exporter.Outputs("LoadCases", "Results", connection, True, "")
            'File
            Dim fileexporter As New EndPlateBeamColumnFileExporter


            fileexporter.Save(Params.UserOptions.OutputFolder + "\ECPraxis3J files\" + connection.ConnectionName + ".ecp3j07", connection)
            FileName = connection.ConnectionName


            If AutoAnalysis Then

                Params.ConnectionTable.Add(connection)
                Params.Connections(Params.current - 1, 0) = connection.ConnectionName
                Params.Connections(Params.current - 1, 1) = "BasePlate"
                Params.Connections(Params.current - 1, 2) = Fail_LoadCases
                Params.Connections(Params.current - 1, 3) = connection.Data.Column.SectionName
                ' The bolt count sums the upper, side and lower groups of the base plate.
                Params.Connections(Params.current - 1, 4) = (connection.Data.BasePlate.RowsUp * connection.Data.BasePlate.ColumnsUp + connection.Data.BasePlate.RowsBeside * connection.Data.BasePlate.ColumnsBeside + connection.Data.BasePlate.RowsBelow * connection.Data.BasePlate.ColumnsBelow).ToString
            End If

        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Designs a bracing gusset connection. type "1" joins a column, an optional beam and one
    ''' brace; "1b" a column, a beam and two braces; "2" a beam and one or two braces; "3" one brace
    ''' alone. Here the counting and force-gathering passes sit inside the Try, so their errors are
    ''' swallowed as well. The family tag is Bracing and the extension .ecp3j08.
    ''' </summary>
    Public Sub Bracing(ByVal AutoAnalysis As Boolean, ByVal col As ModelDB.LinearMember, ByVal beam As ModelDB.LinearMember, ByVal brace1 As ModelDB.LinearMember, ByVal brace2 As ModelDB.LinearMember, ByVal Forces1 As ArrayList, ByVal Forces2 As ArrayList, ByVal NodeStory As String, ByVal type As String, Optional ByRef FileName As String = "")
        If Params.StopAction Then Exit Sub

        Try
            'counting action
            If Params.counting = True Then
                Params.count += 1
                Dim brace1name As String = ""
                Dim brace2name As String = ""
                Dim beamname As String = ""
                Dim colname As String = ""
                ' Any of the four members may be Nothing, and each missing one gives an empty name
                ' in the placeholder.
                If col IsNot Nothing Then colname = col.Section.Name
                If beam IsNot Nothing Then beamname = beam.Section.Name
                If brace1 IsNot Nothing Then brace1name = brace1.Section.Name
                If brace2 IsNot Nothing Then brace2name = brace2.Section.Name

                Dim connectiontemp As ECPraxis3JForEtabs.Bracing = New ECPraxis3JForEtabs.Bracing(brace1name, brace2name, beamname, colname)
                connectiontemp.Type = type
                Me.Bracing_collection.Add(connectiontemp)
                Exit Sub
            End If
            If Params.GetTotalForces = True Then
                Dim brace1name As String = ""
                Dim brace2name As String = ""
                Dim beamname As String = ""
                Dim colname As String = ""
                If col IsNot Nothing Then colname = col.Section.Name
                If beam IsNot Nothing Then beamname = beam.Section.Name
                If brace1 IsNot Nothing Then brace1name = brace1.Section.Name
                If brace2 IsNot Nothing Then brace2name = brace2.Section.Name
                Dim connectiontemp As ECPraxis3JForEtabs.Bracing = New ECPraxis3JForEtabs.Bracing(brace1name, brace2name, beamname, colname)
                connectiontemp.Type = type
                ' Forces1 is required in this pass; Forces2 is cloned only when present.
                connectiontemp.Forces1 = Forces1.Clone
                If Forces2 IsNot Nothing Then connectiontemp.Forces2 = Forces2.Clone
                Me.Bracing_collection.Add(connectiontemp)
                Exit Sub
            End If
            Dim connection As ECPraxis3JSolver.BracingConnection
            connection = New ECPraxis3JSolver.BracingConnection
            Dim conname As String = ""
            If AutoAnalysis Then
                Params.current += 1

            End If
            Dim data As BracingData
            data = New BracingData
            ' All four type flags are cleared first, and at most one is set below from type; any
            ' other type string leaves them all False and the name empty.
            data.Type1 = False
            data.Type1b = False
            data.Type2 = False
            data.Type3 = False
            Dim base As String = ""
            ' " base" is added only for types 1 and 1b without a beam, i.e. a brace meeting the
            ' column at its foot.
            If beam Is Nothing And type <> "3" And type <> "2" Then base = " base"

            If type = "1" Then
                If beam Is Nothing Then
                    conname = col.Section.Name.Replace("/", "-") + " - " + brace1.Section.Name.Replace("/", "-") + " [bracing 1" + base + "]"
                Else
                    conname = col.Section.Name.Replace("/", "-") + " - " + beam.Section.Name.Replace("/", "-") + " - " + brace1.Section.Name.Replace("/", "-") + " [bracing 1" + base + "]"
                End If
                data.Type1 = True
            ElseIf type = "1b" Then
                conname = col.Section.Name.Replace("/", "-") + " - " + beam.Section.Name.Replace("/", "-") + " - " + brace1.Section.Name.Replace("/", "-") + " - " + brace2.Section.Name.Replace("/", "-") + " [bracing 1b" + base + "]"
                data.Type1b = True
            ElseIf type = "2" Then
                ' A type 2 joint with only one brace reuses brace1 as the second brace, so its
                ' name lists that section twice.
                If brace2 Is Nothing Then brace2 = brace1
                conname = beam.Section.Name.Replace("/", "-") + " - " + brace1.Section.Name.Replace("/", "-") + " - " + brace2.Section.Name.Replace("/", "-") + " [bracing 2" + base + "]"
                data.Type2 = True
            ElseIf type = "3" Then
                conname = brace1.Section.Name.Replace("/", "-") + " [bracing 3" + base + "]"
                data.Type3 = True

            End If
            RaiseEvent RefreshProgress(Params.current, conname)
            ''connectiondata
            data.DuctilityDesign = Params.UserOptions.DuctilityDesign_Braces

            If beam IsNot Nothing Then data.Beam = ConvertToIXLATOTypes.ConvertToMembervalues(beam, Params.Sections)
            If col IsNot Nothing Then data.Column = ConvertToIXLATOTypes.ConvertToMembervalues(col, Params.Sections)
            ' The brace is converted as a section rather than a member, which gives it the shape
            ' flags L, U, RHS and CHS used below.
            data.Brace = ConvertToIXLATOTypes.ConvertToSectionvalues(brace1, Params.Sections)
            ' The connection is welded when the user option asks for it, or always for CHS and RHS
            ' braces.
            data.WeldedConnection = Params.UserOptions.Welds_Braces Or data.Brace.CHS Or data.Brace.RHS
            'Loadcases
            Dim force As JointForces.Force, fuerza_maxima As JointForces.Force = Forces1(0), traccion_critica As Double = Math.Abs(fuerza_maxima.P)

            Dim ECC_LoadCases As ArrayList = New ArrayList
            Dim ECV_LoadCases As ArrayList = New ArrayList
            For Each force In Forces1

                If Math.Abs(force.P) > traccion_critica Then
                    traccion_critica = Math.Abs(force.P)
                End If
                ' Brace load cases hold only the axial force, rounded to one decimal; their IDs
                ' are not numbered yet.
                ECC_LoadCases.Add(New UILibrary.LoadCaseV(force.LoadCase, Math.Round(force.P, 1)))
            Next
            ' An empty Forces2 is padded with one default Force per Forces1 entry, which adds
            ' items to the caller's list; Count is read on Forces2, so it must not be Nothing
            ' here.
            If Forces2.Count = 0 Then
                For indx As Integer = 1 To Forces1.Count
                    Forces2.Add(New JointForces.Force)
                Next
            End If
            Dim traccion_critica2 As Double
            ' A second brace force is collected only for types 1b and 2; otherwise
            ' traccion_critica2 stays zero.
            If data.Type1b Or data.Type2 Then
                fuerza_maxima = Forces2(0)
                traccion_critica2 = Math.Abs(fuerza_maxima.P)
                For Each force In Forces2


                    If Math.Abs(force.P) > traccion_critica2 Then
                        traccion_critica2 = Math.Abs(force.P)
                    End If
                    ECV_LoadCases.Add(New UILibrary.LoadCaseV(force.LoadCase, Math.Round(force.P, 1)))
                Next
            End If

            Dim LoadCases As ArrayList = New ArrayList
            Dim counter As Integer = 0
            Dim loadCount As Integer = ECC_LoadCases.Count
            ' With two braces, the cases are paired by index up to the shorter list, so extra
            ' entries in the longer list are dropped.
            If data.Type1b Or data.Type2 Then loadCount = Math.Min(ECC_LoadCases.Count, ECV_LoadCases.Count)
            For loadIndex As Integer = 0 To loadCount - 1
                counter += 1
                If data.Type1b Or data.Type2 Then
                    ' Example: the second pair, COMB1 with brace forces 120.4 and -95.0, gives
                    ' LoadCaseN "2. COMB1" with both values; single-brace types send 0.0 as the
                    ' second value.
                    LoadCases.Add(New UILibrary.LoadCaseN(CStr(counter) & ". " & CType(ECC_LoadCases(loadIndex), UILibrary.LoadCaseV).ID, CType(ECC_LoadCases(loadIndex), UILibrary.LoadCaseV).Ved, CType(ECV_LoadCases(loadIndex), UILibrary.LoadCaseV).Ved))
                Else : LoadCases.Add(New UILibrary.LoadCaseN(CStr(counter) & ". " & CType(ECC_LoadCases(loadIndex), UILibrary.LoadCaseV).ID, CType(ECC_LoadCases(loadIndex), UILibrary.LoadCaseV).Ved, 0.0))
                End If
            Next
            connection.LoadCases = LoadCases.Clone
            connection.ConnectionName = conname
            connection.ProjectName = Params.projectName

            ''connectiondata
            'DIMENSIONADO PLACA BASE
            Dim hurec As Double = data.Beam.h - 2 * data.Beam.c
            Dim bolt As New UILibrary.Boltvalues
            Dim plate As New UILibrary.PlateBoltsValues
            Dim ancho_bracing As Double
            ' The brace width is the depth h for RHS braces and d for every other shape.
            If data.Brace.L Or data.Brace.L2 Then
                ancho_bracing = data.Brace.d
            ElseIf data.Brace.U Or data.Brace.U2 Then
                ancho_bracing = data.Brace.d
            ElseIf data.Brace.RHS Then
                ancho_bracing = data.Brace.h
            Else : ancho_bracing = data.Brace.d
            End If
            ' The plate is sized from the brace width and the larger of the two critical tensions,
            ' using beam steel. Example: width 80 gives bounds of 48, 80, 80 and 240.
            Predesign.PredesignPlateWithBolts(3.0 / 5.0 * ancho_bracing, ancho_bracing, ancho_bracing, 3 * ancho_bracing, data.Beam.fy, data.Beam.fu, Math.Max(traccion_critica, traccion_critica2), bolt, plate)
            plate.SteelQuality = data.Beam.SteelQuality
            plate.fy = data.Beam.fy
            plate.fu = data.Beam.fu
            ' The brace takes the beam's steel grade and the plate's strengths, so plate and brace
            ' share one material.
            data.Brace.SteelQuality = data.Beam.SteelQuality
            data.Brace.fy = plate.fy
            data.Brace.fu = plate.fu
            plate.PlateDimsEnabled = True
            plate.CopyTo(data.Plate)
            ' The plate dimensions are swapped after copying, and the gusset gets a fixed
            ' thickness of 10 and offsets of 2 and 1.5 times the brace width, e.g. 160 and 120 for
            ' width 80.
            data.Plate.ReverseDims()
            data.t = 10
            data.s2 = 2 * ancho_bracing
            data.s1 = 1.5 * ancho_bracing
            'CALCULO DEL ANGULO DE ARRANQUE


            Dim DZ As Double = Math.Abs(brace1.JNode.Z - brace1.INode.Z)
            Dim DY As Double = Math.Abs(brace1.JNode.Y - brace1.INode.Y)
            Dim DX As Double = Math.Abs(brace1.JNode.X - brace1.INode.X)
            ' The brace angle uses the rise over the horizontal run along X, or along Y when the X
            ' run is under 0.01. Example: DX 4 and DZ 3 give atan(0.75), about 36.87 degrees; with
            ' DY also 0, DZ/0 is infinite and the angle is 90.
            If DX < 0.01 Then
                data.Angle = 180 * Math.Atan(DZ / DY) / Math.PI
            Else : data.Angle = 180 * Math.Atan(DZ / DX) / Math.PI
            End If

            data.gamaM0 = 1.0
            data.gamaM2 = 1.25
            data.acd = 1.2

            ConvertToIXLATOTypes.GetBolt(bolt.Type, bolt.Quality).CopyTo(data.Bolts)
            ' Weld throat is half the thinner of column flange and plate, rounded half to even and
            ' at least 3. The second weld is zero for types 1 and 1b without a beam and uses the
            ' same value otherwise.
            data.a = Math.Max(Math.Round(0.5 * Math.Min(data.Column.tf, plate.thickness), 0), 3)
            If beam Is Nothing And (data.Type1 Or data.Type1b) Then data.a2 = 0.0 Else data.a2 = Math.Max(Math.Round(0.5 * Math.Min(data.Column.tf, plate.thickness), 0), 3)
            connection.Data = data
            connection.Calculate()

            'REPORTS & EXPORTS
            Dim fails As Boolean = False
            Dim CaseNumber As Integer = 0
            Dim Fail_LoadCases As String = ""
            For Each output As BracingOutputs In connection.Outputs

                If output.ComboFails Then
                    fails = True
                    ' Failing cases are named from the LoadCaseN list, which holds one entry per
                    ' brace pair.
                    Fail_LoadCases += "-" + CType(connection.LoadCases.Item(CaseNumber), UILibrary.LoadCaseN).ID
                End If
                CaseNumber += 1
            Next
            'MDB
            Dim MDB_exporter As BracingMDB_Exporter
            MDB_exporter = New BracingMDB_Exporter(connection, Params.UserOptions.OutputFolder + "\mdb", connection.ConnectionName + ".mdb", Params.ECPraxis3JFolder + "\mdb_templates")
            MDB_exporter.Member("Beam", connection.Data.Beam)
            MDB_exporter.Member("Column", connection.Data.Column)
            MDB_exporter.Bolt("Bolt", connection.Data.Bolts)
            MDB_exporter.PlateBolts("PlateBolts", connection.Data.Plate)
            MDB_exporter.Section("Section", connection.Data.Brace)

            MDB_exporter.Other("Other", connection)
            MDB_exporter.Outputs("LoadCases", "Results", connection, True, "")
            'File
            Dim fileexporter As New BracingFileExporter
            fileexporter.Save(Params.UserOptions.OutputFolder + "\ECPraxis3J files\" + connection.ConnectionName + ".ecp3j08", connection)
            FileName = connection.ConnectionName
            If AutoAnalysis Then
                Params.ConnectionTable.Add(connection)
                Params.Connections(Params.current - 1, 0) = connection.ConnectionName
                Params.Connections(Params.current - 1, 1) = "Bracing"
                Params.Connections(Params.current - 1, 2) = Fail_LoadCases
                ' Unlike the other families, column 3 of the row holds the full connection name
                ' instead of the section names.
                Params.Connections(Params.current - 1, 3) = conname
                ' The bolt count is the single plate group, rows × columns.
                Params.Connections(Params.current - 1, 4) = (connection.Data.Plate.Rows * connection.Data.Plate.Columns).ToString
            End If

        Catch
        End Try

    End Sub
    'Events
    Public Event RefreshProgress(ByVal current_connection_number As Integer, ByVal current_connection_name As String)
End Class
