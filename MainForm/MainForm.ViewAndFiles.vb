' Handles project files, view commands and window layout for a main window that hosts two drawing
' views, Form1 and Form2. The Activated handler of each view sets ActiveForm to 1 or 2, and that
' value picks the view that single-view commands act on. Zoom, pan and zoom-window go to both
' views at once. Opening a file clears both views, loads Model and params through SaveOpen, draws
' them, and resets menus and selection. Saving hands the same Model and params back to SaveOpen
' with the Increment progress handler detached. Option Compare Text makes the string comparisons
' here case-insensitive.
Option Compare Text

Imports ModelDB
Imports EC3Lib
Imports ZalneLix
Imports openglFramework
Imports openglFramework.Standard
Imports CustomOpenGL

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "--- Methods ---"

#Region "File handling"
    ''' <summary>
    ''' Always asks for a new file name, unlike SaveECPFile, which reuses CurrentECPFileName when it
    ''' has one. Cancelling the dialog skips the save and falls through to the title update at the
    ''' end.
    ''' </summary>
    Private Sub mnuItemSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemSaveAs.Click
        If ECPraxisSave.ShowDialog() = DialogResult.OK Then
            OutputLine(resMan.GetString("ECPraxisSave", language) & "'" & ECPraxisSave.FileName & "'.")
            StatusProgress.Style = ProgressBarStyle.Marquee
            StatusProgress.Visible = True

            ' With no model, the handler leaves here after the message and marquee are shown, so
            ' the file name and window title stay as they were.
            If Model Is Nothing Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            ' The progress handler is detached for the save, so Increment events raised while
            ' saving do not drive the marquee progress bar; it is attached again once Save
            ' returns, or fails.
            RemoveHandler Model.Increment, AddressOf IncrementProgressBar

            ' SaveOpen writes the model and the parameters together, so both must be set before
            ' Save is called.
            Dim project As New SaveOpen
            project.Params = params
            project.Model = Model
            Try
                project.Save(ECPraxisSave.FileName)
            Catch ex As Exception
                ' A failed save keeps the file name and the changed flag, as SaveECPFile does.
                AddHandler Model.Increment, AddressOf IncrementProgressBar
                StatusProgress.Visible = False
                StatusProgress.Style = ProgressBarStyle.Blocks
                OutputLine(resMan.GetString("SaveError", language))
                Me.Cursor = Cursors.Default
                Exit Sub
            End Try
            ' The new name and the cleared changed flag are recorded only after Save returns
            ' without an exception.
            CurrentECPFileName = ECPraxisSave.FileName
            ECPFileChanged = False

            AddHandler Model.Increment, AddressOf IncrementProgressBar

            Me.Cursor = Cursors.Default

            StatusProgress.Visible = False
            StatusProgress.Style = ProgressBarStyle.Blocks

            OutputLine(resMan.GetString("ECPraxisSaved", language))
        End If
        ' The title shows the part of the path after the last backslash. For C:\a\b.ecp,
        ' LastIndexOf gives 4, so Substring(5, 10 - 4 - 1) yields b.ecp. A path with no backslash
        ' gives -1 and keeps the whole string. This line runs whether or not the dialog was
        ' accepted.
        Me.Text = "EC Praxis - " & CurrentECPFileName.Substring(CurrentECPFileName.LastIndexOf("\") + 1, CurrentECPFileName.Length - CurrentECPFileName.LastIndexOf("\") - 1)
    End Sub
#End Region

    ''' <summary>
    ''' Zoom mode is set on both views, so switching windows keeps the same mouse mode. Any
    ''' selection in progress is stopped, and the other navigation and selection buttons are
    ''' unchecked, which leaves a single interaction mode active. Nothing happens when the click
    ''' leaves the button unchecked.
    ''' </summary>
    Private Sub tsbZoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbZoom.Click
        If tsbZoom.Checked Then
            Form1.DrawControl1.Zoom()
            Form2.DrawControl1.Zoom()

            Form1.DrawControl1.StopSelection()
            Form2.DrawControl1.StopSelection()

            tsbPan.Checked = False
            tsbRotate.Checked = False
            tsbZoomWindow.Checked = False
            tsbSelectArea.Checked = False
            tsbSelectLine.Checked = False
            tsbSelectNode.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as zoom: pan goes to both views, and every other navigation or selection button
    ''' is cleared.
    ''' </summary>
    Private Sub tsbPan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPan.Click
        If tsbPan.Checked Then
            Form1.DrawControl1.Pan()
            Form2.DrawControl1.Pan()

            Form1.DrawControl1.StopSelection()
            Form2.DrawControl1.StopSelection()

            tsbZoom.Checked = False
            tsbRotate.Checked = False
            tsbZoomWindow.Checked = False
            tsbSelectArea.Checked = False
            tsbSelectLine.Checked = False
            tsbSelectNode.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Rotation goes only to the active view, because the Activated handlers enable this button
    ''' only when that view is in 3D mode. Selection is still stopped in both views.
    ''' </summary>
    Private Sub tsbRotate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbRotate.Click
        If tsbRotate.Checked Then
            If ActiveForm = 1 Then
                Form1.DrawControl1.Rotate()
            Else
                Form2.DrawControl1.Rotate()
            End If

            Form1.DrawControl1.StopSelection()
            Form2.DrawControl1.StopSelection()

            tsbZoom.Checked = False
            tsbPan.Checked = False
            tsbZoomWindow.Checked = False
            tsbSelectArea.Checked = False
            tsbSelectLine.Checked = False
            tsbSelectNode.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Fits the drawing in the active view only; an ActiveForm other than 1 or 2 does nothing.
    ''' </summary>
    Private Sub tsbZoomFit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbZoomFit.Click
        If ActiveForm = 1 Then
            Form1.DrawControl1.ZoomFit()
        ElseIf ActiveForm = 2 Then
            Form2.DrawControl1.ZoomFit()
        End If
    End Sub

    ''' <summary>
    ''' Zoom-window mode is set on both views, and the zoom, pan, rotate and area-selection buttons
    ''' are cleared.
    ''' </summary>
    Private Sub tsbZoomWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbZoomWindow.Click
        If tsbZoomWindow.Checked Then
            Form1.DrawControl1.ZoomWindow()
            Form2.DrawControl1.ZoomWindow()

            Form1.DrawControl1.StopSelection()
            Form2.DrawControl1.StopSelection()

            tsbZoom.Checked = False
            tsbPan.Checked = False
            tsbRotate.Checked = False
            tsbSelectArea.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Only the first view responds; with the second view active, the click has no effect.
    ''' </summary>
    Private Sub tsbIsometric_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbIsometric.Click
        If ActiveForm = 1 Then
            Form1.DrawControl1.IsoView()
        End If
    End Sub

    ''' <summary>
    ''' The front, side and top view buttons each reorient only the view that ActiveForm names.
    ''' </summary>
    Private Sub tsbFrontView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFrontView.Click
        If ActiveForm = 1 Then
            Form1.DrawControl1.FrontView()
        ElseIf ActiveForm = 2 Then
            Form2.DrawControl1.FrontView()
        End If
    End Sub

    Private Sub tsbSideView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSideView.Click
        If ActiveForm = 1 Then
            Form1.DrawControl1.SideView()
        ElseIf ActiveForm = 2 Then
            Form2.DrawControl1.SideView()
        End If
    End Sub

    Private Sub tsbTopView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbTopView.Click
        If ActiveForm = 1 Then
            Form1.DrawControl1.TopView()
        ElseIf ActiveForm = 2 Then
            Form2.DrawControl1.TopView()
        End If
    End Sub

    ''' <summary>
    ''' The fill style is changed and redrawn in the active view only. reload receives that view's
    ''' own mode first and the other view's mode second, so for Form2 the order is swapped. The
    ''' three fill buttons act as a group: checking one unchecks the other two.
    ''' </summary>
    Private Sub tsbWireFrame_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbWireFrame.Click
        ' set the fill style to wireframe.. this is the default
        If tsbWireFrame.Checked Then
            If ActiveForm = 1 Then
                Form1.DrawControl1.Wireframe()
                Form1.DrawControl1.reload(Form1Mode, Form2Mode)
            ElseIf ActiveForm = 2 Then
                Form2.DrawControl1.Wireframe()
                Form2.DrawControl1.reload(Form2Mode, Form1Mode)
            End If

            tsbShaded.Checked = False
            tsbShadedEdges.Checked = False
        End If
    End Sub

    Private Sub tsbShaded_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbShaded.Click
        ' set the fill style to shaded
        If tsbShaded.Checked Then
            If ActiveForm = 1 Then
                Form1.DrawControl1.Shaded()
                Form1.DrawControl1.reload(Form1Mode, Form2Mode)
            ElseIf ActiveForm = 2 Then
                Form2.DrawControl1.Shaded()
                Form2.DrawControl1.reload(Form2Mode, Form1Mode)
            End If

            tsbWireFrame.Checked = False
            tsbShadedEdges.Checked = False
        End If
    End Sub

    Private Sub tsbShadedEdges_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbShadedEdges.Click
        ' set the fill style to shaded and edges
        If tsbShadedEdges.Checked Then
            If ActiveForm = 1 Then
                Form1.DrawControl1.ShadedAndEdges()
                Form1.DrawControl1.reload(Form1Mode, Form2Mode)
            ElseIf ActiveForm = 2 Then
                Form2.DrawControl1.ShadedAndEdges()
                Form2.DrawControl1.reload(Form2Mode, Form1Mode)
            End If

            tsbWireFrame.Checked = False
            tsbShaded.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Projection changes are delegated to ParallelClick and PerspectiveClick.
    ''' </summary>
    Private Sub tsbParallel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbParallel.Click
        ParallelClick()
    End Sub

    Private Sub tsbPerspective_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPerspective.Click
        PerspectiveClick()
    End Sub

#Region "Mode menu"
    ''' <summary>
    ''' VisibleByBoxClick runs first. Then exactly one of the three selection buttons is checked,
    ''' and zoom, pan and rotate are cleared. Unlike the navigation buttons, Checked is set here
    ''' explicitly, so a second click on the same button keeps it checked.
    ''' </summary>
    Private Sub tsbSelectNode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSelectNode.Click

        VisibleByBoxClick()

        tsbSelectLine.Checked = False
        tsbSelectArea.Checked = False

        tsbSelectNode.Checked = True

        tsbZoom.Checked = False
        tsbPan.Checked = False
        tsbRotate.Checked = False

    End Sub

    ''' <summary>
    ''' Line selection follows the same order of steps as node selection.
    ''' </summary>
    Private Sub tsbSelectLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSelectLine.Click

        VisibleByBoxClick()

        tsbSelectLine.Checked = True

        tsbSelectArea.Checked = False
        tsbSelectNode.Checked = False

        tsbZoom.Checked = False
        tsbPan.Checked = False
        tsbRotate.Checked = False

    End Sub

    ''' <summary>
    ''' Area selection follows the same order of steps as node selection.
    ''' </summary>
    Private Sub tsbSelectArea_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSelectArea.Click

        VisibleByBoxClick()

        tsbSelectLine.Checked = False
        tsbSelectArea.Checked = True
        tsbSelectNode.Checked = False

        tsbZoom.Checked = False
        tsbPan.Checked = False
        tsbRotate.Checked = False

    End Sub
#End Region

#Region "Selection methods"
    Private Sub tsbClearSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbClearSelection.Click
        ClearSelection()
        OutputLine(resMan.GetString("ClearSelection", language))
    End Sub

    Private Sub tsbInvertSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbInvertSelection.Click
        ' Inverted through SelectObjects, so the model's selection, which the commands read,
        ' follows the views.
        Dim selected As New ArrayList, unselected As New ArrayList
        ' Indexes are sorted by each entity's current Selected flag before either SelectObjects
        ' call, so both lists reflect the state from before the inversion. For four entities with
        ' only index 1 selected, selected holds 1 and unselected holds 0, 2 and 3.
        For i As Integer = 0 To entities.Count - 1
            If CType(entities(i), EntityStandard).Selected Then selected.Add(i) Else unselected.Add(i)
        Next
        SelectObjects(True, selected)
        SelectObjects(False, unselected)
        Form1.Refresh()
        Form2.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' Up and down share UpDownClick, which takes the direction as a flag. The Activated handlers
    ''' enable these buttons only outside 3D mode.
    ''' </summary>
    Private Sub tsbUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbUp.Click
        UpDownClick(True)
    End Sub

    Private Sub tsbDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDown.Click
        UpDownClick(False)
    End Sub

    ''' <summary>
    ''' The story, elevation and 3D commands are each reachable from both the menu and the toolbar
    ''' through a single handler.
    ''' </summary>
    Private Sub tsbStory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemStories.Click, tsbStory.Click
        StoryClick()
    End Sub

    Private Sub tsbElev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemElevation.Click, tsbElev.Click
        ElevClick()
    End Sub

    Private Sub tsb3D_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItem3D.Click, tsb3D.Click
        Click3D()
    End Sub

    ''' <summary>
    ''' When checked, this highlights the current selection by greying everything else. Each
    ''' entity's Selected flag is saved in sel, every entity in Form1's OpenGL control is
    ''' deselected, and the unselected ones turn DarkSlateGray. When unchecked, the saved flags are
    ''' written back and Form1 is reloaded. sel must have at least as many slots as there are
    ''' entities; OpenECPFile sizes it to match.
    ''' </summary>
    Private Sub tsbChangeColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbChangeColor.Click
        mode = 1
        Dim entity As CustomEntity
        ' i is the running index that ties each entity in entities to the entity at the same
        ' position in Form1's control and to the matching slot in sel.
        Dim i As Object = 0
        If tsbChangeColor.Checked Then
            ' Example: Selected flags True, False, True give sel = True, False, True. Only the
            ' second entity is recolored, and all three are deselected.
            For Each entity1 As CustomEntity In entities
                If entity1.Selected = True And i < entities.Count Then
                    entity = Form1.DrawControl1.OpenGLControlProfessional1.entities(i)
                    entity.Selected = False
                    sel(i) = True
                ElseIf i < entities.Count Then
                    entity = Form1.DrawControl1.OpenGLControlProfessional1.entities(i)
                    entity.Selected = False
                    entity.ChangeColor(System.Drawing.Color.DarkSlateGray)
                    sel(i) = False
                End If
                i += 1
            Next
        Else
            ' Restores every saved flag by index; the reload then redraws Form1 for its current
            ' mode.
            For i = 0 To sel.Length - 1 Step 1
                entity = Form1.DrawControl1.OpenGLControlProfessional1.entities(i)
                entity.Selected = sel(i)
            Next
            Form1.DrawControl1.reload(Form1Mode, Form2Mode)
        End If
        Form1.Refresh()
    End Sub

    Private Sub tsbReloadDrawing_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbReloadDrawing.Click
        ' Calls cngColor once per slot of sel, that is, once per entity counted when the file was
        ' opened.
        For i As Integer = 0 To sel.Length - 1 Step 1
            Form1.DrawControl1.cngColor(i)
        Next
    End Sub

    Private Sub tsbLockModel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbLockModel.Click
        ' A checked button unlocks the model and an unchecked one locks it. OpenECPFile calls the
        ' same two methods, passing False to UnlockModel when it restores the saved state.
        If tsbLockModel.Checked Then
            UnlockModel(True)
        Else
            LockModel()
        End If
    End Sub

    Private Sub tsbBeamForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbBeamForm.Click, mnuItemCompBeamResults.Click
        ShowCompositeBeamDesignResults()
    End Sub

    Private Sub tsbCompBeamPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbCompBeamPrint.Click, mnuItemPrintCompBeam.Click
        ' The designed composite beams are exported first, and only then is the report dialog
        ' built and shown. Model is used here without a check; OpenECPFile enables this button
        ' only once composite beam design is complete.
        Dim exporter As New ZalneLix.MDBExporter(Model.DesignedCompositeBeams)
        exporter.CreateMDB()

        Dim ReportForm As New frmCompositeReport

        ' The language test compares against el by reference, the same test OpenECPFile uses.
        ReportForm.LanguageIsGreek = language Is el
        ReportForm.ProjectName = Model.ModelOptions.ProjectName
        ' The date string is formatted in the current culture, which the language switch sets.
        ReportForm._Date = System.DateTime.Now.ToString()

        ReportForm.ShowDialog()
    End Sub

#Region "Form (Window) Events"
    ''' <summary>
    ''' Records this view as the target for single-view commands and matches the toolbar to its
    ''' mode. 3D allows rotation but not up/down stepping, and any other mode does the reverse and
    ''' clears a checked rotate button.
    ''' </summary>
    Private Sub Form1_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form1.Activated
        ActiveForm = 1

        Select Case Form1Mode
            Case ViewMode.ThreeD
                tsbRotate.Enabled = True
                tsbUp.Enabled = False
                tsbDown.Enabled = False
            Case Else
                tsbRotate.Enabled = False
                tsbRotate.Checked = False
                tsbUp.Enabled = True
                tsbDown.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Refuses to close this view while the other view is hidden, so at least one view stays open.
    ''' When the MDI parent itself is closing, the close goes ahead.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Form1.FormClosing
        If Form2.Visible = False And Not e.CloseReason = CloseReason.MdiFormClosing Then
            MessageBox.Show(resMan.GetString("FormClosing", language), resMan.GetString("Warning", language), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the Form1 handler, with ActiveForm set to 2 and Form2Mode deciding the buttons.
    ''' </summary>
    Private Sub Form2_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Form2.Activated
        ActiveForm = 2

        Select Case Form2Mode
            Case ViewMode.ThreeD
                tsbRotate.Enabled = True
                tsbUp.Enabled = False
                tsbDown.Enabled = False
            Case Else
                tsbRotate.Enabled = False
                tsbRotate.Checked = False
                tsbUp.Enabled = True
                tsbDown.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Mirror of the Form1 closing check, testing Form1's visibility instead.
    ''' </summary>
    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Form2.FormClosing
        If Form1.Visible = False And Not e.CloseReason = CloseReason.MdiFormClosing Then
            MessageBox.Show(resMan.GetString("FormClosing", language), resMan.GetString("Warning", language), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
            Exit Sub
        End If
    End Sub
#End Region

#Region "Private File methods"
    ''' <summary>
    ''' Loads a project file and rebuilds the whole workspace around it. Both views and Model are
    ''' cleared before the open, so a failing file leaves empty views, an empty file name and a
    ''' disabled second toolbar. On success, the language is reapplied to the new params and the
    ''' model bounds are computed. Then the drawing is built, titles and menus are set from the
    ''' loaded data, and both windows are reactivated.
    ''' </summary>
    Private Sub OpenECPFile(ByVal path As String)
        Dim i As Integer
        ' Max starts at Double.MinValue and min at Double.MaxValue, so the first node sets both
        ' ends of each range.
        Dim Xmax As Double = Double.MinValue
        Dim Ymax As Double = Double.MinValue
        Dim Zmax As Double = Double.MinValue
        Dim Xmin As Double = Double.MaxValue
        Dim Ymin As Double = Double.MaxValue
        Dim Zmin As Double = Double.MaxValue

        Me.Cursor = Cursors.WaitCursor

        OutputLine(resMan.GetString("ECPraxisImport", language) & "'" & path & "'.")

        Form1.DrawControl1.OpenGLControlProfessional1.entities.Clear()
        Form2.DrawControl1.OpenGLControlProfessional1.entities.Clear()
        Model = Nothing

        Form1.Refresh()
        Form2.Refresh()

        StatusProgress.Style = ProgressBarStyle.Marquee
        StatusProgress.Visible = True
        Me.Cursor = Cursors.WaitCursor

        ' The connection, connection table and load data of the old params are dropped before the
        ' new file replaces params.
        If Not params Is Nothing Then
            params.Connections = Nothing
            params.ConnectionTable = Nothing
            params.LoadsMatrix = Nothing
        End If

        ' Menus and toolbars stay disabled while loading, so no command runs against a half-built
        ' model.
        Menu.Enabled = False
        ToolStrip1.Enabled = False
        ToolStrip2.Enabled = False

        Dim project As New SaveOpen
        Try
            project.Open(path)
            CurrentECPFileName = path
            ECPFileChanged = False

        Catch ex As Exception
            Me.Cursor = Cursors.Default

            CurrentECPFileName = ""
            ECPFileChanged = False

            Menu.Enabled = True
            ToolStrip1.Enabled = True
            ToolStrip2.Enabled = False
            StatusProgress.Value = 0
            StatusProgress.Visible = False
            cmdCancel.Visible = False
            OutputLine(resMan.GetString("ECPraxisImportError", language))
            Exit Sub
        End Try

        ' Model and params are taken from SaveOpen only after Open succeeds.
        Model = project.Model
        params = project.Params

        ' Reapplying the current language also stores it in the newly loaded params.
        If language Is el Then
            SwitchToGreek()
        Else
            SwitchToEnglish()
        End If

        StatusProgress.Visible = False
        StatusProgress.Style = ProgressBarStyle.Blocks

        '------------------------------------------ calculate model bounds -----------------------------------------

        For i = 0 To Model.Nodes.Count - 1 Step 1
            Dim nd As ModelDB.Node = Model.Nodes.Item(i)

            Xmin = Math.Min(Xmin, nd.X)
            Ymin = Math.Min(Ymin, nd.Y)
            Zmin = Math.Min(Zmin, nd.Z)

            Xmax = Math.Max(Xmax, nd.X)
            Ymax = Math.Max(Ymax, nd.Y)
            Zmax = Math.Max(Zmax, nd.Z)
        Next

        ' The length of the bounding-box diagonal; spans of 3, 4 and 12 give 13. A model with no
        ' nodes keeps the previous value, as the import does.
        If Xmax >= Xmin Then
            Model.MaxModelDistance = Math.Sqrt((Xmax - Xmin) ^ 2 + (Ymax - Ymin) ^ 2 + (Zmax - Zmin) ^ 2)
        End If

        '------------------------------------------- draw stories ------------------------------------------------

        Try

            ' Any exception from drawing or from setting the window titles ends the load with a
            ' cancel message and an empty file name.
            Call DrawingProcedure()

            Me.Text = "EC Praxis - " & path.Substring(path.LastIndexOf("\") + 1, path.Length - path.LastIndexOf("\") - 1)

            If Form1Mode = ViewMode.Story Then
                ' Stories are indexed from the end of the list: with 5 stories and story = 0, item
                ' 4 is named. Elevations below use story directly.
                Form1.Text = resMan.GetString("Stories", language) & " " & CType(Model.Stories.Item(Model.Stories.Count - story - 1), ModelDB.Story).Name
            End If

            If Form2Mode = ViewMode.Story Then
                Form2.Text = resMan.GetString("Stories", language) & " " & CType(Model.Stories.Item(Model.Stories.Count - story - 1), ModelDB.Story).Name
            End If

            If Form1Mode = ViewMode.Elevation Then
                Form1.Text = resMan.GetString("Elevations", language) & " " & CType(Model.DevelopedElevations.Item(story), ModelDB.DevelopedElevation).Name
            End If

            If Form2Mode = ViewMode.Elevation Then
                Form2.Text = resMan.GetString("Elevations", language) & " " & CType(Model.DevelopedElevations.Item(story), ModelDB.DevelopedElevation).Name
            End If

        Catch ex As Exception
            OutputLine(resMan.GetString("ECPraxisImportCancel", language))

            Menu.Enabled = True
            ToolStrip1.Enabled = True
            ToolStrip2.Enabled = True

            CurrentECPFileName = ""
            ECPFileChanged = False

            StatusProgress.Value = 0
            StatusProgress.Visible = False
            cmdCancel.Visible = False

            Exit Sub
        End Try

        Menu.Enabled = True
        ToolStrip1.Enabled = True
        ToolStrip2.Enabled = True
        ' sel gets one slot per entity, for the change-color and reload-drawing buttons. With no
        ' entities, ReDim to -1 leaves it empty.
        ReDim sel(entities.Count - 1)
        ' The views draw nothing selected, so the model's saved selection is cleared with them.
        ClearSelection()

        ' The analysis and result menus start disabled and are enabled only by what the loaded
        ' params and model contain.
        mnuItemCalculationReport.Enabled = False
        mnuItemSteelConnAutoAnalysis.Enabled = False
        tsbLockModel.Enabled = True
        mnuItemDesignResults.Enabled = False

        If Not params Is Nothing Then
            mnuItemSteelConnAutoAnalysis.Enabled = True

            mnuItemDesignResults.Enabled = ECPraxis3JLibraryInstalled

            If Not (params.Connections Is Nothing) Then
                tsbPrint.Enabled = True
                tsbDesignResults.Enabled = True
            End If
        End If

        If CompositeLibraryInstalled And Model.CompositeBeamDesignComplete Then
            tsbBeamForm.Enabled = True
            tsbCompBeamPrint.Enabled = True
        End If

        ' Line selection becomes the default selection mode after each open.
        tsbSelectLine.Checked = True
        CurrentMDBFileName = ""
        OutputLine(resMan.GetString("ECPraxisImported", language))
        Me.Cursor = Cursors.Default

        ' The model's saved lock state is restored. UnlockModel gets False here, while the toolbar
        ' passes True.
        If Model.ModelLocked = True Then
            LockModel()
        Else
            UnlockModel(False)
        End If

        Me.Cursor = Cursors.Default

        mnuItemSave.Enabled = True
        mnuItemSaveAs.Enabled = True

        '------------------------------------------ activate forms -------------------------------------

        Form1.Enabled = True
        Form2.Enabled = True

        ' Each view command follows the activation of one window: Form1 before Click3D and Form2
        ' before StoryClick. Swapping the calls changes which window is active for each command.
        Form1.Activate()
        Click3D()
        Form2.Activate()
        StoryClick()
    End Sub

    ''' <summary>
    ''' ok_to_close is set to False when the user cancels the Save As dialog or the save fails; the
    ''' caller can then abort closing.
    ''' </summary>
    Private Sub SaveECPFile(Optional ByRef ok_to_close As Boolean = True)
        ' With a file name, the model is saved in place; without one, the Save As dialog runs
        ' first. A missing model leaves early with ok_to_close still True.
        Try
            If CurrentECPFileName <> "" Then
                OutputLine(resMan.GetString("ECPraxisSave", language) & "'" & CurrentECPFileName & "'.")
                StatusProgress.Style = ProgressBarStyle.Marquee
                StatusProgress.Visible = True

                If Model Is Nothing Then
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor

                RemoveHandler Model.Increment, AddressOf IncrementProgressBar

                Dim project As New SaveOpen
                project.Params = params
                project.Model = Model
                ' The changed flag is cleared only once Save returns, so a failed save keeps it.
                project.Save(CurrentECPFileName)
                ECPFileChanged = False

                AddHandler Model.Increment, AddressOf IncrementProgressBar

                Me.Cursor = Cursors.Default

                StatusProgress.Visible = False
                StatusProgress.Style = ProgressBarStyle.Blocks

                OutputLine(resMan.GetString("ECPraxisSaved", language))
            Else
                ' With no current file name, this behaves as Save As, and cancelling the dialog
                ' marks the close as not allowed.
                If ECPraxisSave.ShowDialog() = DialogResult.OK Then
                    OutputLine(resMan.GetString("ECPraxisSave", language) & "'" & ECPraxisSave.FileName & "'.")
                    StatusProgress.Style = ProgressBarStyle.Marquee
                    StatusProgress.Visible = True

                    If Model Is Nothing Then
                        Exit Sub
                    End If

                    Me.Cursor = Cursors.WaitCursor

                    RemoveHandler Model.Increment, AddressOf IncrementProgressBar

                    Dim project As New SaveOpen
                    project.Params = params
                    project.Model = Model
                    project.Save(ECPraxisSave.FileName)
                    CurrentECPFileName = ECPraxisSave.FileName
                    ECPFileChanged = False

                    AddHandler Model.Increment, AddressOf IncrementProgressBar

                    Me.Cursor = Cursors.Default

                    StatusProgress.Visible = False
                    StatusProgress.Style = ProgressBarStyle.Blocks

                    OutputLine(resMan.GetString("ECPraxisSaved", language))
                Else
                    ok_to_close = False
                End If
            End If

            ' The title is refreshed from the file name in both branches, using the same substring
            ' as mnuItemSaveAs_Click.
            Me.Text = "EC Praxis - " & CurrentECPFileName.Substring(CurrentECPFileName.LastIndexOf("\") + 1, CurrentECPFileName.Length - CurrentECPFileName.LastIndexOf("\") - 1)
        Catch ex As Exception
            ' Any failure in either branch reports SaveError, reattaches the progress handler and
            ' tells the caller not to close.
            ok_to_close = False
            AddHandler Model.Increment, AddressOf IncrementProgressBar
            StatusProgress.Visible = False
            StatusProgress.Style = ProgressBarStyle.Blocks
            OutputLine(resMan.GetString("SaveError", language))
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Page Format methods"
    ''' <summary>
    ''' Sets, in this order, the application culture, the language used for resMan messages, the
    ''' locale settings, the menu checks, the loaded params and the shared Localization language.
    ''' The current language's menu item is disabled so it cannot be chosen again.
    ''' </summary>
    Private Sub SwitchToEnglish()
        My.Application.ChangeCulture("en-US")
        language = en

        GetLocale()

        mnuItemEN.Checked = True
        mnuItemEN.Enabled = False
        mnuItemEL.Checked = False
        mnuItemEL.Enabled = True

        If Not params Is Nothing Then
            params.LanguageIsGreek = False
        End If

        Localization.language = en
    End Sub

    ''' <summary>
    ''' Greek counterpart of SwitchToEnglish, changing the same pieces of state.
    ''' </summary>
    Private Sub SwitchToGreek()
        My.Application.ChangeCulture("el-GR")
        language = el

        GetLocale()

        mnuItemEN.Checked = False
        mnuItemEN.Enabled = True
        mnuItemEL.Checked = True
        mnuItemEL.Enabled = False

        If Not params Is Nothing Then
            params.LanguageIsGreek = True
        End If

        Localization.language = el
    End Sub
#End Region

    ''' <summary>
    ''' Tiles the two MDI child views side by side with a one-pixel gap, each taking half of the
    ''' parent's client width and its full height, then fits each drawing to its new size. The w
    ''' argument is overwritten. Example: a 1000 by 600 client area gives w = 999 / 2 = 499.5, which
    ''' converts to 500. Each view is then 499 by 599, and Form2 starts at X = 500.
    ''' </summary>
    Private Sub ArrangeWindows(ByVal w As Integer)
        VerticalScroll.Visible = False
        VerticalScroll.Enabled = False
        HorizontalScroll.Visible = False
        HorizontalScroll.Enabled = False
        Dim c As Control
        Dim h As Integer
        If Not Form1.MdiParent Is Nothing Then
            Form1.Location = New System.Drawing.Point(0, 0)
            For Each c In Me.Controls
                Dim controlType As String = c.GetType.Name
                If controlType = "ToolStrip" Or controlType = "MenuStrip" Or controlType = "StatusStrip" Or controlType = "RichTextBox" Or controlType = "Splitter" Then
                    h += c.Height
                End If
            Next
            h = Form1.Parent.ClientSize.Height
            w = (Form1.Parent.ClientSize.Width - 1) / 2
            Form1.Height = h - 1
            Form1.Width = w - 1
            ' ZoomFit runs after the resize, so the drawing fills the new window size.
            Form1.DrawControl1.ZoomFit()
        End If
        h = 0
        w = 0
        ' Form2 is placed just to the right of Form1, so Form1 must be positioned and sized first.
        If Not Form2.MdiParent Is Nothing Then
            Form2.Location = New System.Drawing.Point(Form1.Location.X + Form1.Width + 1, Form1.Location.Y)
            For Each c In Me.Controls
                Dim controlType As String = c.GetType.Name
                If controlType = "ToolStrip" Or controlType = "MenuStrip" Or controlType = "StatusStrip" Or controlType = "RichTextBox" Or controlType = "Splitter" Then
                    h += c.Height
                End If
            Next
            h = Form2.Parent.ClientSize.Height
            w = (Form2.Parent.ClientSize.Width - 1) / 2
            Form2.Height = h - 1
            Form2.Width = w - 1
            Form2.DrawControl1.ZoomFit()
        End If
        ' The cancel button sits 5 pixels to the right of the progress bar, at the foot of the status strip
        ' (under Mono the strip has no height while the bar is hidden, and is drawn over the button).
        cmdCancel.Location = New System.Drawing.Point(Status.Location.X + StatusProgress.Size.Width + 5, Status.Bottom - cmdCancel.Height)
        cmdCancel.BringToFront()
        ' Exceptions while repainting and resuming layout are ignored, so arranging does not fail
        ' once the windows are placed.
        Try
            Me.Invalidate()
            Form1.Refresh()
            Form2.Refresh()
            Me.ResumeLayout()
        Catch
        End Try

    End Sub
#End Region

End Class
