' Menu and toolbar handlers on the main form. They open the connection results, print and options
' forms on the shared params object, select wall, deck or slab areas, build calculation reports,
' set and clear composite beam flags and run the composite beam design, open help, and import,
' open or save model files. The design handler works only on members already flagged IsComposite,
' by the assign command or by a loaded file. For each one it copies the forces at the member's
' design locations into its CompositeBeam.Beam, runs CheckBeam and recolours the drawn bar. Long
' loops call Application.DoEvents and poll Model.StopAction so a run can be ended part way. Option
' Compare Text makes string tests such as lm.Type = "Beam" and Select Case forces.Load ignore
' case.
Option Compare Text
Imports System.Globalization
Imports ModelDB.Section
Imports ModelDB.Force
Imports ModelDB.Load
Imports ModelDB.LinearMember
Imports ModelDB.Story
Imports ModelDB.DevelopedElevation
Imports System.Xml.Serialization
Imports System.IO
Imports CustomOpenGL.OpenGLControlProfessional
Imports System.EventArgs
Imports System.Object
Imports System.Xml.Schema


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Handles"
    ''' <summary>
    ''' Shows the connection results form modelessly with params' options, language flag and
    ''' ECPraxis3J folder; Show returns at once, so this handler ends while the form stays open.
    ''' </summary>
    Private Sub mnuItemDesignResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemDesignResults.Click, tsbDesignResults.Click
        Dim resultsForm As ECPraxis3JForEtabs.Results = New ECPraxis3JForEtabs.Results
        ' The results form works on the connection table itself, so its updates stay in params.
        resultsForm.Connections = params.Connections
        resultsForm.UserOptions = params.UserOptions
        resultsForm.LanguageIsGreek = params.LanguageIsGreek
        resultsForm.ECPraxis3JFolder = params.ECPraxis3JFolder
        resultsForm.Show()
    End Sub
    ''' <summary>
    ''' Init runs between the status lines keyed DocFilesCreating and DocFilesCreated, so the second
    ''' line appears only after Init has returned and before the form is shown.
    ''' </summary>
    Private Sub mnuItemSteelConnAutoAnalysis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemSteelConnAutoAnalysis.Click, tsbPrint.Click
        OutputLine(resMan.GetString("DocFilesCreating", language))

        Dim printForm As ECPraxis3JForEtabs.PrintForm1 = New ECPraxis3JForEtabs.PrintForm1

        printForm.ECPraxis3JFolder = Me.ECPraxis3JFolder
        printForm.LanguageIsGreek = params.LanguageIsGreek
        ' Unlike the results form, the print form gets a Clone of the connection list, so changes
        ' it makes to that list object are not seen through params.Connections.
        printForm.Connections = params.Connections.Clone
        printForm.FolderName = params.UserOptions.OutputFolder
        ' Report templates are looked for in the mdb_templates subfolder of ECPraxis3JFolder.
        printForm.RPT_folder = ECPraxis3JFolder & "\mdb_templates"
        printForm.Init()
        OutputLine(resMan.GetString("DocFilesCreated", language))
        printForm.Show()
    End Sub
    ''' <summary>
    ''' The options form is given params.UserOptions itself; ECPFileChanged is set after the dialog
    ''' closes whatever result it returns, Cancel included.
    ''' </summary>
    Private Sub mnuItemSteelPref_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemSteelPref.Click
        Dim optionsForm As New ECPraxis3JForEtabs.OptionsForm
        optionsForm.LanguageIsGreek = params.LanguageIsGreek
        optionsForm.Options = params.UserOptions
        optionsForm.ShowDialog()
        ECPFileChanged = True
    End Sub
    ''' <summary>
    ''' Selects every wall area. Each area index i is shifted by the node and linear member counts,
    ''' giving its place in the combined numbering where nodes come first, then linear members, then
    ''' areas, the same layout that puts member j at entities(j + Model.Nodes.Count) below. Example:
    ''' 10 nodes, 20 members and area 3 give 33.
    ''' </summary>
    Private Sub mnuItemWall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemWall.Click
        Dim li As New ArrayList
        Dim area As ModelDB.AreaElement
        Dim i As Integer
        For i = 0 To Model.AreaElementList.Count - 1
            area = CType(Model.AreaElementList(i), ModelDB.AreaElement)
            If area.SectionType = ModelDB.eAreaElementSectionType.Wall Then li.Add(Model.LinearMemberList.Count + Model.Nodes.Count + i)
        Next
        SelectObjects(False, li)

        OutputLine(resMan.GetString("WallsSelected", language))
    End Sub
    ''' <summary>
    ''' Same scan as the wall handler but for Decking areas, passing the same combined indexes to
    ''' SelectObjects.
    ''' </summary>
    Private Sub mnuItemDeck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemDeck.Click
        Dim li As New ArrayList
        Dim area As ModelDB.AreaElement
        Dim i As Integer
        For i = 0 To Model.AreaElementList.Count - 1
            area = CType(Model.AreaElementList(i), ModelDB.AreaElement)
            If area.SectionType = ModelDB.eAreaElementSectionType.Decking Then li.Add(Model.LinearMemberList.Count + Model.Nodes.Count + i)
        Next
        SelectObjects(False, li)

        OutputLine(resMan.GetString("DecksSelected", language))
    End Sub
    ''' <summary>
    ''' Same scan again, this time for Slab areas.
    ''' </summary>
    Private Sub mnuItemSlab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemSlab.Click
        Dim li As New ArrayList
        Dim area As ModelDB.AreaElement
        Dim i As Integer
        For i = 0 To Model.AreaElementList.Count - 1
            area = CType(Model.AreaElementList(i), ModelDB.AreaElement)
            If area.SectionType = ModelDB.eAreaElementSectionType.Slab Then li.Add(Model.LinearMemberList.Count + Model.Nodes.Count + i)
        Next
        SelectObjects(False, li)

        OutputLine(resMan.GetString("SlabsSelected", language))
    End Sub
    Private Sub mnuItemAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemAbout.Click
        frmAbout.ShowDialog()
    End Sub
    ''' <summary>
    ''' A view is rebuilt only when it has no MDI parent and the other view is not maximized; the
    ''' Form1 test reads Form2's state and the Form2 test reads Form1's. DesignReload and
    ''' ArrangeWindows run in every case, laying out to the current client width.
    ''' </summary>
    Private Sub mnuItemRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemRefresh.Click
        If Form1.MdiParent Is Nothing AndAlso Form2.WindowState <> FormWindowState.Maximized Then
            Form1 = New Form1
            Form1.MdiParent = Me
            Form1.Show()
            Form1.Text = "3D"
        End If

        If Form2.MdiParent Is Nothing AndAlso Form1.WindowState <> FormWindowState.Maximized Then
            Form2 = New Form2
            Form2.MdiParent = Me
            Form2.Show()
            Form2.DrawControl1.TopView()
            Form2.Text = resMan.GetString("Stories", language)
        End If

        DesignReload()
        ArrangeWindows(Me.ClientSize.Width)
    End Sub

#Region " Report Buttons and Menu Items "
    ''' <summary>
    ''' Runs only when the report dialog returns OK. Table names are rebuilt from the checked items,
    ''' and "Custom Data" is appended last to match the name of the one-row DataTable built below.
    ''' </summary>
    Private Sub mnuItemCalculationReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuItemCalculationReport.Click
        If frmReport.ShowDialog = Windows.Forms.DialogResult.OK Then
            StatusProgress.Visible = True
            StatusProgress.Style = ProgressBarStyle.Marquee
            frmReport.Tables.Clear()
            Dim i As Integer
            For i = 0 To frmReport.chlTables.CheckedItems.Count - 1
                frmReport.Tables.Add(CType(frmReport.chlTables.CheckedItems(i), String))
            Next i
            frmReport.Tables.Add("Custom Data")
            Dim newfrmReportViewer As New frmReportViewer
            ' The seven columns receive the seven text boxes by position, so objects(0) to
            ' objects(6) must stay in the order of the Add calls; Dim objects(6) declares indexes
            ' 0 to 6.
            Dim dt As New DataTable("Custom Data")
            With dt.Columns
                .Add("Project")
                .Add("Employer")
                .Add("Location")
                .Add("Meletitis")
                .Add("KanFortiseon")
                .Add("KanAntiseismikos")
                .Add("KanDiastasiologisis")
            End With
            Dim objects(6) As String
            objects(0) = frmReport.txtProject.Text
            objects(1) = frmReport.txtEmployer.Text
            objects(2) = frmReport.txtLocation.Text
            objects(3) = frmReport.txtMeletitis.Text
            objects(4) = frmReport.txtfortiseis.Text
            objects(5) = frmReport.txtantiseismikos.Text
            objects(6) = frmReport.txtdiastasiologisi.Text


            dt.Rows.Add(objects)
            newfrmReportViewer.Tables = frmReport.Tables
            newfrmReportViewer.Show()
            ' CustomData is set after Show but before Init, so it is in place when Init runs. The
            ' checked list is emptied afterwards, so the next report starts with no table names
            ' listed.
            newfrmReportViewer.CustomData = dt
            newfrmReportViewer.Init()
            frmReport.chlTables.Items.Clear()
            StatusProgress.Visible = False
            StatusProgress.Style = ProgressBarStyle.Blocks
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Collects AreaElementList indexes of selected areas that are not walls; a selected wall is
    ''' left out. ECPFileChanged is set whatever the dialog returns.
    ''' </summary>
    Private Sub mnuItemAreaElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemAreaElement.Click
        Dim areas As New ArrayList
        Dim i As Integer
        Dim item As ModelDB.AreaElement

        For i = 0 To Model.AreaElementList.Count - 1
            item = Model.AreaElementList.Item(i)

            If (item.IsSelected And (Not (item.SectionType = ModelDB.eAreaElementSectionType.Wall))) Then
                'area
                areas.Add(i)
            End If
        Next

        Dim area_form As New frmAssignArea
        area_form.indexes = areas

        area_form.ShowDialog()
        ECPFileChanged = True
    End Sub
    Private Sub mnuItemCompositeBeamPref_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemCompositeBeamPref.Click
        frmCompositeBeamPref.ShowDialog()
        ECPFileChanged = True
    End Sub
    ''' <summary>
    ''' Runs the composite beam design. Stages are: demo check, a pre-pass counting composite beams
    ''' and looking for DEAD or LIVE cases, the load case dialog, then per member the transfer of
    ''' forces, loads and section data, CheckBeam and recolouring, and finally enabling the result
    ''' commands.
    ''' </summary>
    Private Sub mnuItemCompBeamDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemCompBeamDesign.Click, tsbItemCompBeamDesign.Click
        'Prepei na pernei ws orisma ena 2D array me ta kormoi kai ta
        'fortia, xwris na epir8eazei apeu8eias to modelDB.
        SetProgramMode(False)
        Dim i As Integer
        ' In demo builds the design runs only on the demo building; answering No leaves the
        ' handler without designing.
        If Demo_4B Then
            If Not DemoBuildingIsOpen() Then
                If MessageBox.Show(resMan.GetString("CompositeBeamDemoMode", language), resMan.GetString("Warning", language), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    OpenDemoBuilding()
                Else
                    Exit Sub
                End If
            End If
        End If

        ' The stress distribution form is hidden during the run and disposed once the loop
        ' completes.
        stressDistForm.Visible = False


        SyncAreasWithBeams(0)

        Dim BeamsToDesignCount As Integer = 0
        Dim DeadOrLive As Boolean = False
        Dim StoreDead As Integer = -1
        Dim forces As ModelDB.Force
        Dim DeadForce As ModelDB.Force = Nothing
        Dim DeadForceStart As ModelDB.Force = Nothing
        Dim DeadForceEnd As ModelDB.Force = Nothing
        Dim StoreLive As Integer = -1
        Dim LiveForceStart As ModelDB.Force = Nothing
        Dim LiveForceEnd As ModelDB.Force = Nothing


        ' Pre-pass: counts beams flagged IsComposite and records whether any beam's first force
        ' entry belongs to a DEAD or LIVE case. Only Forces(0) is read, which is the first entry
        ' of each beam's first load-case block.
        For i = 0 To Model.LinearMemberList.Count - 1
            Dim lm As ModelDB.LinearMember
            lm = Model.LinearMemberList(i)
            If lm.Type = "Beam" Then
                forces = lm.Forces(0)
                Select Case forces.Load
                    Case "DEAD"
                        DeadOrLive = True
                    Case "LIVE"
                        DeadOrLive = True
                End Select
                If lm.IsComposite Then
                    BeamsToDesignCount += 1
                End If
            End If
        Next

        If BeamsToDesignCount = 0 Then
            MessageBox.Show(resMan.GetString("NoneCompositeBeam", language), resMan.GetString("Warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' AndAlso asks the question only when no DEAD or LIVE case was found; answering Yes
        ' continues, and the dead and live loads then fall back to nonZero below.
        If Not DeadOrLive AndAlso MessageBox.Show(resMan.GetString("DeadOrLive", language), resMan.GetString("Warning"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        cmdCancel.Visible = True

        ' The dialog gets a Clone of Model.Loads; its chosen LoadCases and LongTermCases are what
        ' every beam is set up with.
        Dim lcf As New LoadCaseForm

        lcf.LoadCases = CType(Model.Loads.Clone, System.Collections.ArrayList)


        If lcf.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' The progress maximum is the pre-pass count of composite beams; IncrementProgressBar(1)
        ' later runs once per IsComposite member.
        StatusProgress.Maximum = BeamsToDesignCount

        StatusProgress.Visible = True

        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        ' LockModel runs before any design work; every cancel exit below calls UnlockModel(False)
        ' before leaving.
        LockModel()

        ' DoEvents lets pending UI messages run before each StopAction check. On a stop the flag
        ' is reset, progress and cmdCancel are hidden, the model is unlocked, the cancel is
        ' reported and the handler leaves. The same block repeats at member, load-case and station
        ' level so a stop is noticed quickly.
        Application.DoEvents()

        If Model.StopAction Then
            Model.StopAction = False
            StatusProgress.Value = 0
            StatusProgress.Visible = False
            cmdCancel.Visible = False
            UnlockModel(False)
            OutputLine(resMan.GetString("CompDesignCanceled", language))
            Exit Sub
        End If

        ' A new list is made on each run and beams are appended only after CheckBeam, so a stopped
        ' run keeps just the beams checked so far.
        Model.DesignedCompositeBeams = New ArrayList


        Dim Fail As Integer = 0

        For j = 0 To Model.LinearMemberList.Count - 1
            Application.DoEvents()
            If Model.StopAction Then
                Model.StopAction = False
                StatusProgress.Value = 0
                StatusProgress.Visible = False
                cmdCancel.Visible = False
                UnlockModel(False)
                OutputLine(resMan.GetString("CompDesignCanceled", language))
                Exit Sub
            End If
            Dim lm As ModelDB.LinearMember
            lm = Model.LinearMemberList(j)
            If lm.IsComposite Then


                ' SetData receives a name of the form label/story name, such as "B12/Story3", plus
                ' the chosen cases and the number of design locations.
                lm.CompositeBeam.Beam.SetData(lm.Label & "/" & lm.Story.Name, lcf.LoadCases, lm.LocsToDesign.Count)
                lm.CompositeBeam.Beam.LongTermLoads = lcf.LongTermCases

                ' lm.Forces is one flat list in which each case of Model.Loads owns a block of
                ' Forces.Count / Loads.Count entries, one per entry of lm.Locs; entry (case m,
                ' location l) sits at m * perCase + l. Example: 4 cases and 40 entries give 10 per
                ' case, so case 2, location 3 is index 23. This scan finds the DEAD and LIVE
                ' blocks and keeps their first and last entries.
                For m = 0 To Model.Loads.Count - 1
                    For n = 0 To lm.Forces.Count / Model.Loads.Count - 1

                        ' "/" is floating-point division in VB, so these indexes are whole numbers
                        ' only when Forces.Count is an exact multiple of Model.Loads.Count.
                        forces = lm.Forces(m * lm.Forces.Count / Model.Loads.Count + n)

                        Select Case forces.Load
                            Case "DEAD"
                                StoreDead = m
                                DeadForceStart = lm.Forces(m * lm.Forces.Count / Model.Loads.Count)
                                ' The last entry of block m is (m + 1) * perCase - 1; with 10 per
                                ' case and m = 2 that is index 29.
                                DeadForceEnd = lm.Forces((m + 1) * lm.Forces.Count / Model.Loads.Count - 1)
                            Case "LIVE"
                                StoreLive = m
                                LiveForceStart = lm.Forces(m * lm.Forces.Count / Model.Loads.Count)
                                LiveForceEnd = lm.Forces((m + 1) * lm.Forces.Count / Model.Loads.Count - 1)
                        End Select
                    Next
                Next


                If lm.Type = "Beam" And lm.IsComposite Then
                    With lm.CompositeBeam.Beam
                        .LoadsNr = lcf.LoadCases.Count
                        ' Lengths are multiplied by 100, areas by 100^2 and second moments by
                        ' 100^4 (see the section block below), so all geometry passed to the beam
                        ' uses one length scale. Moments, being force times length, are also
                        ' scaled by 100, while axial and shear forces pass unscaled.
                        .L = lm.Length * 100
                        .Stations = lm.LocsToDesign.Count
                        For m = 0 To lcf.LoadCases.Count - 1
                            ' k is the chosen case's position in Model.Loads and so its block
                            ' number in lm.Forces, while row m of the beam arrays follows the
                            ' order of lcf.LoadCases.
                            k = Model.Loads.IndexOf(lcf.LoadCases(m))

                            Application.DoEvents()

                            If Model.StopAction Then
                                Model.StopAction = False
                                StatusProgress.Value = 0
                                StatusProgress.Visible = False
                                cmdCancel.Visible = False
                                UnlockModel(False)
                                OutputLine(resMan.GetString("CompDesignCanceled", language))
                                Exit Sub
                            End If

                            ' Only on the first chosen case is StationLengths filled, as 100 times
                            ' the gap between consecutive design locations; the last station has
                            ' no following gap. Example: locations 0, 2.5 and 5 give 250 and 250.
                            ' The row 0 forces written here are written again by the loop that
                            ' follows.
                            If m = 0 Then
                                DeadForce = lm.Forces(k * lm.Forces.Count / Model.Loads.Count)
                                For n = 0 To .Stations - 1

                                    Application.DoEvents()

                                    If Model.StopAction Then
                                        Model.StopAction = False
                                        StatusProgress.Value = 0
                                        StatusProgress.Visible = False
                                        cmdCancel.Visible = False
                                        UnlockModel(False)
                                        OutputLine(resMan.GetString("CompDesignCanceled", language))
                                        Exit Sub
                                    End If

                                    ' l is this design location's position in lm.Locs, which is
                                    ' its offset inside the case's force block, so each
                                    ' LocsToDesign value has to appear in Locs.
                                    l = lm.Locs.IndexOf(lm.LocsToDesign(n))
                                    forces = lm.Forces(k * lm.Forces.Count / Model.Loads.Count + l)
                                    If n < .Stations - 1 Then
                                        .StationLengths(n) = 100 * (lm.LocsToDesign(n + 1) - lm.LocsToDesign(n))
                                    End If
                                    DeadForce = forces
                                    .AxialForces(m, n) = forces.P
                                    .ShearForces(m, n) = forces.V2

                                    .Moments(m, n) = forces.M3 * 100
                                Next
                            End If
                            For n = 0 To .Stations - 1

                                Application.DoEvents()

                                If Model.StopAction Then
                                    Model.StopAction = False
                                    StatusProgress.Value = 0
                                    StatusProgress.Visible = False
                                    cmdCancel.Visible = False
                                    UnlockModel(False)
                                    OutputLine(resMan.GetString("CompDesignCanceled", language))
                                    Exit Sub
                                End If

                                l = lm.Locs.IndexOf(lm.LocsToDesign(n))
                                forces = lm.Forces(k * lm.Forces.Count / Model.Loads.Count + l)
                                .AxialForces(m, n) = forces.P
                                .ShearForces(m, n) = forces.V2

                                .Moments(m, n) = forces.M3 * 100
                            Next
                        Next

                        ' nonZero keeps DeadLoad and LiveLoad strictly positive, also when no DEAD
                        ' or LIVE case was found.
                        Const nonZero As Double = 0.0000000001
                        If StoreDead > -1 Then
                            ' Sum of the end shear magnitudes over the scaled length. For a
                            ' uniformly loaded simply supported span each end shear is wL/2, so
                            ' the sum over L returns w. Example: end shears 15 and -15 on a member
                            ' of length 6 give 30 / 600 = 0.05.
                            .DeadLoad = Math.Max((Math.Abs(DeadForceStart.V2) + Math.Abs(DeadForceEnd.V2)) / (lm.Length * 100), nonZero) 'ο λόγος που το βάζω με ΑΒ ή
                        Else
                            .DeadLoad = nonZero
                        End If                                                    'ΒΑ και όχι με ΑΑ, είναι ότι οι
                        'επικόλλησεις δεν τα έχουν συγχρονισμένα(ποσοστό διαφοράς 20%)

                        If StoreLive > -1 Then
                            ' Same derivation, using the first and last entries of the LIVE block.
                            .LiveLoad = Math.Max((Math.Abs(LiveForceStart.V2) + Math.Abs(LiveForceEnd.V2)) / (lm.Length * 100), nonZero)
                        Else
                            .LiveLoad = nonZero
                        End If
                    End With
                    lm.CompositeBeam.BeamSectionGeometry.SteelSection = lm.Section.Name
                    Model.SetEffectiveWidthForCompositeLinearMember(lm)

                    Dim area As ModelDB.AreaElement = Model.AreaElementList(lm.INode.Area)

                    With lm.CompositeBeam.Beam.Section

                        ' Difference between the area's LocalAxis, reduced mod 180 and turned into
                        ' radians, and Atan(lm.Lamda()); a magnitude under π/6 (30 degrees) counts
                        ' as parallel. Example: LocalAxis 200 gives 20 degrees, about 0.349 rad;
                        ' with Atan(Lamda) = 0.1 the difference 0.249 is below 0.524, so parallel.
                        Dim angle As Double = (((Math.PI * (area.LocalAxis Mod 180) / 180)) - Math.Atan(lm.Lamda()))

                        If (Math.Abs(angle) < (Math.PI / 6)) Then
                            .SlabDirectionParallelToSecBeam = True
                        Else
                            .SlabDirectionParallelToSecBeam = False
                        End If

                    End With

                    With lm.CompositeBeam.Beam

                        ' _Beam is a form-level field, left pointing at the last beam designed.
                        _Beam = lm.CompositeBeam.Beam
                        With _Beam.Section
                            ' Section values are copied from lm.Section with factor 10000 for area
                            ' and 10^8 for second moments; I33 goes to Iyy and I22 to Izz.
                            .Aa = 10000 * lm.Section.Area
                            .Iyy = 100000000 * lm.Section.I33
                            .Izz = 100000000 * lm.Section.I22
                            .bfo = 100 * lm.Section.bfo
                            .bfu = 100 * lm.Section.bfu
                            .h = 100 * lm.Section.h
                            .SteelSection = lm.Section.Name
                            .tfo = 100 * lm.Section.tfo
                            .tfu = 100 * lm.Section.tfu
                            .tw = 100 * lm.Section.tw
                            .Welded = lm.Section.Welded
                            .SlabDirectionParallelToSecBeam = lm.CompositeBeam.Beam.Section.SlabDirectionParallelToSecBeam
                        End With

                        ' The starting location is the first entry of lm.Locs scaled by 100, not
                        ' the first design location.
                        _Beam.StartingLoc = lm.Locs(0) * 100

                        ' Without a composite slab the deck height hp is forced to 0 before the
                        ' check.
                        If Not _Beam.SlabSection.CompositeSlab Then
                            _Beam.Section.DeckSection.hp = 0
                        End If

                        _Beam.CheckBeam()

                        ' Fail counts beams whose check sets HasFailed; the total is printed after
                        ' the loop.
                        If _Beam.HasFailed Then Fail += 1

                        _Beam.StudsImage = " "


                        Model.DesignedCompositeBeams.Add(lm.CompositeBeam.Beam)

                        ' Member j is drawn at entities(j + Model.Nodes.Count) and is recoloured
                        ' red on failure or dark green on pass.
                        Dim drawnBar As CustomOpenGL.Bar
                        drawnBar = entities(j + Model.Nodes.Count)
                        If lm.CompositeBeam.Beam.HasFailed Then
                            drawnBar.defaultColor = Color.Red
                        Else
                            drawnBar.defaultColor = Color.DarkGreen
                        End If

                        ' DesignReload runs after every beam and once more at the end.
                        DesignReload()
                    End With

                End If
                ' Advances once per IsComposite member, inside the composite branch but outside
                ' the Beam test.
                IncrementProgressBar(1)
            End If
        Next
        ' The closing steps run only when the loop finishes without a stop: sync areas, hide
        ' progress, mark the design complete, enable the print, beam form and results commands,
        ' redraw both views and show the results.
        SyncAreasWithBeams(1)
        StatusProgress.Visible() = False
        StatusProgress.Value = 0
        cmdCancel.Visible = False
        Model.CompositeBeamDesignComplete = True
        tsbCompBeamPrint.Enabled = True
        tsbBeamForm.Enabled = True
        mnuItemPrintCompBeam.Enabled = True
        OutputLine(resMan.GetString("CompositeBeamDesign", language))
        OutputLine(resMan.GetString("NumberOfBeamsThatFail", language) & ": " & Fail)
        Form1.DrawControl1.Refresh()
        Form2.DrawControl1.Refresh()
        mnuItemCompBeamResults.Enabled = True
        ECPFileChanged = True
        stressDistForm.Dispose()
        stressDistForm.Close()
        DesignReload()
        ClearSelection()
        ShowCompositeBeamDesignResults()
    End Sub
    Private Sub mnuItemDesignCompBeam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemDesignCompBeam.Click
        Dim lm As ModelDB.LinearMember
        Dim i As Integer
        Dim s As String = ""

        For i = 0 To Model.LinearMemberList.Count - 1
            lm = Model.LinearMemberList(i)
            If lm.IsSelected And lm.Type = "Beam" Then
                If lm.Section.Shape = SectionShape.I_Section And (lm.INode.Area > -1 And lm.JNode.Area > -1) Then
                    CType(Model.LinearMemberList(i), ModelDB.LinearMember).IsComposite = True

                Else
                    s = s & lm.Label & "/" & lm.Story.Name & ", "
                End If
            End If
        Next

        If s.Length <> 0 Then
            ' Drops the final comma and space and ends with a full stop: "B1/S1, B2/S2, " becomes
            ' "B1/S1, B2/S2.".
            s = s.Remove(s.LastIndexOf(","), 2) & "."
            OutputLine(resMan.GetString("NoIWideOrSlab", language))
            OutputLine(s)
        End If
        ECPFileChanged = True
    End Sub
    ''' <summary>
    ''' Clears the flag on every selected beam, with no section or area test.
    ''' </summary>
    Private Sub mnuItemRemoveCompBeam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemRemoveCompBeam.Click
        For i As Integer = 0 To Model.LinearMemberList.Count - 1
            Dim lm As ModelDB.LinearMember
            lm = Model.LinearMemberList(i)
            If lm.IsSelected And lm.Type = "Beam" Then
                CType(Model.LinearMemberList(i), ModelDB.LinearMember).IsComposite = False
            End If
        Next
        ECPFileChanged = True
    End Sub
    ''' <summary>
    ''' Gathers selected composite members of any type; with none, it reports this and does not open
    ''' the geometry form.
    ''' </summary>
    Private Sub mnuItemCompositeData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemCompositeData.Click
        Dim i As Integer
        Dim li As New ArrayList
        Dim lm As ModelDB.LinearMember
        For i = 0 To Model.LinearMemberList.Count - 1
            lm = Model.LinearMemberList(i)
            If lm.IsSelected And lm.IsComposite Then
                li.Add(i)
            End If
        Next
        If li.Count = 0 Then
            OutputLine(resMan.GetString("NoCompositeBeamsSelected", language))
            Exit Sub
        End If

        Dim geometryForm As frmBeamSectionGeometry = New frmBeamSectionGeometry
        geometryForm.indexes = li
        geometryForm.ShowDialog()
        ECPFileChanged = True
    End Sub
    ''' <summary>
    ''' Only one member is passed: the loop keeps the highest selected index, and with nothing
    ''' selected index stays 0, so the first member is used.
    ''' </summary>
    Private Sub mnuItemDesignLocs1Member_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemDesignLocs1Member.Click

        Dim frm As frmIntegrationPoints = New frmIntegrationPoints
        Dim i As Integer
        Dim index As Integer
        For i = 0 To Model.LinearMemberList.Count - 1
            If CType(Model.LinearMemberList(i), ModelDB.LinearMember).IsSelected Then
                index = i
            End If
        Next

        frm.lm = CType(Model.LinearMemberList(index), ModelDB.LinearMember)

        frm.ShowDialog()
    End Sub
    Private Sub mnuItemDesignLocsAllMembers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemDesignLocsAllMembers.Click


        Dim frm As frmGlobalIntegrationPoints = New frmGlobalIntegrationPoints

        ' The form is given the same list object that Model holds, not a copy.
        frm.LinearMemberList = Model.LinearMemberList
        frm.ShowDialog()
    End Sub

    Private Sub mnuItemUserManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemUserManual.Click
        'Shows the manual of the program
        Dim helpPath As String
        ' Is compares object references, so the Greek help file is chosen only when language is
        ' the very el object; any other culture gets the English file. Both open topic id "1".
        If language Is el Then
            helpPath = Application.StartupPath & "\Help\ECPraxisHelp.chm"
        Else
            helpPath = Application.StartupPath & "\Help\ECPraxisHelpEN.chm"
        End If

        Help.ShowHelp(Me, helpPath, HelpNavigator.TopicId, "1")
    End Sub

#End Region

    ''' <summary>
    ''' Connection data in params are cleared before the file dialog opens, so they are dropped even
    ''' if the dialog is cancelled.
    ''' </summary>
    Private Sub tsbImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemImport.Click, tsbImport.Click
        Me.Cursor = Cursors.WaitCursor
        If params IsNot Nothing Then
            params.Connections = Nothing
            params.ConnectionTable = Nothing
            params.LoadsMatrix = Nothing
        End If
        '
        ' Changes mode to import
        '
        OutputLine(resMan.GetString("rtbUserInput", language))
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            '
            ' Rewinds previous model and all its renderings
            '
            Form1.DrawControl1.OpenGLControlProfessional1.entities.Clear()
            Form2.DrawControl1.OpenGLControlProfessional1.entities.Clear()
            Model = Nothing


            OutputLine(resMan.GetString("rtbImportDB", language) & "'" & OpenFileDialog1.FileName & "'.")
            Form1.Refresh()
            Form2.Refresh()

            ' Menus and both tool strips stay disabled during the read; the exits re-enable them,
            ' except the Catch, which leaves ToolStrip2 disabled.
            Menu.Enabled = False
            ToolStrip1.Enabled = False
            ToolStrip2.Enabled = False
            '
            ' Importing
            '
            Try
                Me.Model = New ModelDB.Model

                StatusProgress.Visible = True
                cmdCancel.Visible = True

                dbPath = OpenFileDialog1.FileName

                ' Model.Read runs twice: the first call (True) leaves a count in dbCount that
                ' becomes the progress maximum, dbCount is reset to 0, and the second call (False)
                ' reads the file. CurrentMDBFileName is set before the StopAction test and cleared
                ' again if the read was stopped.
                Model.Read(dbPath, True, language)

                Dim MCount As Integer = Model.dbCount
                Model.dbCount = 0
                StatusProgress.Minimum = 0
                StatusProgress.Maximum = MCount
                StatusProgress.Style = System.Windows.Forms.ProgressBarStyle.Blocks

                Model.Read(OpenFileDialog1.FileName, False, language)

                CurrentMDBFileName = OpenFileDialog1.FileName
                If Model.StopAction Then
                    Model.StopAction = False
                    Model = Nothing
                    StatusProgress.Value = 0
                    StatusProgress.Visible = False
                    cmdCancel.Visible = False
                    Menu.Enabled = True
                    ToolStrip1.Enabled = True
                    ToolStrip2.Enabled = True
                    CurrentMDBFileName = ""
                    Exit Sub
                End If

                StatusProgress.Visible = False
                cmdCancel.Visible = False
                OutputLine(resMan.GetString("rtbImportedDB", language))
                OutputLine(resMan.GetString("rtbDrawingStarted", language))
                DrawingProcedure()
                BeamOnArea()

                'Update the composite beams in the model
                For Each lm As ModelDB.LinearMember In Model.LinearMemberList
                    ' Composite flags read from the file stay only on members passing the same
                    ' I-section and both-nodes-on-area test as the assign command; the rest are
                    ' cleared. This runs after DrawingProcedure and BeamOnArea.
                    If lm.IsComposite Then
                        If Not (lm.Section.Shape = ModelDB.Section.SectionShape.I_Section And (lm.INode.Area > -1 And lm.JNode.Area > -1)) Then
                            lm.IsComposite = False
                        End If
                    End If
                Next

                ' The title gets the text after the last backslash, so "D:\jobs\tower.mdb" gives
                ' "EC Praxis - tower.mdb".
                Me.Text = "EC Praxis - " & dbPath.Substring(dbPath.LastIndexOf("\") + 1, dbPath.Length - dbPath.LastIndexOf("\") - 1)

                If Form1Mode = ViewMode.Story Then
                    ' Stories are indexed from the end of Model.Stories: with 5 stories and story
                    ' = 0 the name comes from Stories(4). Elevation captions use story directly as
                    ' the index into DevelopedElevations.
                    Form1.Text = resMan.GetString("Stories", language) & " " & DirectCast(Model.Stories(Model.Stories.Count - story - 1), ModelDB.Story).Name
                End If
                If Form2Mode = ViewMode.Story Then
                    Form2.Text = resMan.GetString("Stories", language) & " " & DirectCast(Model.Stories(Model.Stories.Count - story - 1), ModelDB.Story).Name
                End If
                If Form1Mode = ViewMode.Elevation Then
                    Form1.Text = resMan.GetString("Elevations", language) & " " & DirectCast(Model.DevelopedElevations(story), ModelDB.DevelopedElevation).Name
                End If
                If Form2Mode = ViewMode.Elevation Then
                    Form2.Text = resMan.GetString("Elevations", language) & " " & DirectCast(Model.DevelopedElevations(story), ModelDB.DevelopedElevation).Name
                End If


            Catch ex As Exception
                ' Any exception during reading or drawing drops the model, restores the menus,
                ' hides progress, clears CurrentMDBFileName and leaves.
                OutputLine(resMan.GetString("ImportCancel", language))

                Model = Nothing

                Menu.Enabled = True
                ToolStrip1.Enabled = True
                ToolStrip2.Enabled = False
                StatusProgress.Value = 0
                StatusProgress.Visible = False
                cmdCancel.Visible = False
                OutputLine(resMan.GetString("rtbReady", language))
                Me.Cursor = Cursors.Default
                CurrentMDBFileName = ""
                Exit Sub
            End Try
            '
            ' Everything is alright
            '
            Menu.Enabled = True
            ToolStrip1.Enabled = True
            ToolStrip2.Enabled = True
            tsbLockModel.Enabled = True
            UnlockModel(False)
            ' sel gets one slot per drawn entity, indexes 0 to entities.Count - 1.
            ReDim sel(entities.Count - 1)
            OutputLine(resMan.GetString("rtbDrawingFinished", language))


            '
            'Lets give a name for the current file
            '
            If params IsNot Nothing Then
                ' projectName is the file name without its folder and with ".mdb" removed.
                ' String.Replace is case-sensitive whatever Option Compare says, so "Tower.MDB"
                ' keeps its extension while "tower.mdb" becomes "tower".
                params.projectName = OpenFileDialog1.FileName.Substring(OpenFileDialog1.FileName.LastIndexOf("\") + 1, OpenFileDialog1.FileName.Length - OpenFileDialog1.FileName.LastIndexOf("\") - 1).Replace(".mdb", "")
            End If

            mnuItemSave.Enabled = True
            mnuItemSaveAs.Enabled = True

        End If
        ' These final steps run whether or not the dialog returned OK, so CurrentECPFileName is
        ' cleared even when no file was imported.
        tsbSelectLine.Checked = True

        OutputLine(resMan.GetString("rtbReady", language))
        StatusProgress.Value = 0
        OpenFileDialog1.FileName = ""

        Form1.Enabled = True
        Form2.Enabled = True

        Me.Cursor = Cursors.Default

        CurrentECPFileName = ""

    End Sub

    Private Sub tsbOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemOpen.Click, tsbOpen.Click
        If ECPraxisOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' OpenECPFile is called only when the open dialog returns OK.
            OpenECPFile(ECPraxisOpen.FileName)
        End If

    End Sub

    Private Sub tsbSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemSave.Click, tsbSave.Click

        SaveECPFile(True)

    End Sub
End Class
