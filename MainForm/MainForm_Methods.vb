' Manages the main window's two drawing forms over one structural Model: Form1 shows the whole
' model in 3D and Form2 is first drawn at story 0, both loaded by DrawingProcedure, which then
' enables the menus. Each drawn entity has one index: nodes come first, then linear members, then
' area elements. The selection routines convert between that index and the Model lists, and keep
' Form1's list, Form2's list and the shared entities copy in step. Story and elevation navigation
' share one story index across both forms; StoryClick and ElevClick clamp it, set the title and
' switch to parallel projection. Option Compare Text makes every string = comparison in this file
' case-insensitive.
Option Compare Text

Imports ModelDB
Imports Matrix
Imports Auxiliary
Imports CompositeForm
Imports openglFramework
Imports openglFramework.View.SceneManager
Imports ECPraxis3JForEtabs
Imports EC3Lib

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads an opened Model into both drawing forms and prepares the UI. The order of steps
    ''' matters: entities is copied from Form1's list only after Draw3D has filled it, the view-mode
    ''' dispatch runs after both forms are drawn and story is reset, and box selection is set last,
    ''' once both controls hold entities.
    ''' </summary>
    Private Sub DrawingProcedure()

        'Set the max z coordinate of model
        zmax = -100.0
        For i = 0 To Model.Nodes.Count - 1
            ' The comparison is done in Single precision through CSng, but the value stored is the
            ' node's own Z.
            If CSng(CType(Model.Nodes(i), Node).Z) > zmax Then zmax = CType(Model.Nodes(i), Node).Z
        Next

        ' Reset Story Variable
        story = 0

        ' story was reset to 0 just above, so a later StoryClick or ElevClick starts at index 0;
        ' in story view that names the last entry of Model.Stories. The dispatcher is pointed at
        ' this form's control before the entity list is cleared and redrawn.
        Form1.DrawControl1.ActionDispatcher.OpenGLControlProfessional1 = Form1.DrawControl1.OpenGLControlProfessional1
        Form1.DrawControl1.OpenGLControlProfessional1.entities.Clear()
        Form1.DrawControl1.OpenGLControlProfessional1.InitZoomRect()
        CustomOpenGL.Draw.Draw3D(Form1.DrawControl1.OpenGLControlProfessional1, Model)
        Form1.DrawControl1.OpenGLControlProfessional1.LoadTextures()
        Form1.DrawControl1.OpenGLControlProfessional1.UpdateRefinement()
        Form1.DrawControl1.OpenGLControlProfessional1.UpdateModelSize()
        Form1.DrawControl1.OpenGLControlProfessional1.Invalidate(False)
        ' This copy of Form1's freshly drawn list becomes the shared entities list. SelectObjects
        ' and RightClickObject index it with the same node/member/area layout as Form1's list.
        entities = CType(CType(Form1.DrawControl1.openglcontrolprofessional1, CustomOpenGL.OpenGLControl).entities.Clone, ArrayList)
        Form1.DrawControl1.ZoomFit()


        Form2.DrawControl1.ActionDispatcher.OpenGLControlProfessional1 = Form2.DrawControl1.OpenGLControlProfessional1
        Form2.DrawControl1.OpenGLControlProfessional1.entities.Clear()
        Form2.DrawControl1.OpenGLControlProfessional1.InitZoomRect()
        ' Form2 is drawn with DrawStory at index 0 and then set to a top view. SelectObjects later
        ' reads Form2's entities at the same indexes as Form1's, so this drawing has to hold an
        ' entity at every index the selection code uses.
        CustomOpenGL.Draw.DrawStory(Form2.DrawControl1.OpenGLControlProfessional1, 0, Model)
        Form2.DrawControl1.OpenGLControlProfessional1.LoadTextures()
        Form2.DrawControl1.OpenGLControlProfessional1.UpdateRefinement()
        Form2.DrawControl1.OpenGLControlProfessional1.UpdateModelSize()
        Form2.DrawControl1.OpenGLControlProfessional1.Invalidate(False)
        Form2.DrawControl1.TopView()
        Form2.DrawControl1.ZoomFit()


        Form1.Refresh()
        Form2.Refresh()

        ' The mode checked is the one belonging to the active form (1 or 2). If ActiveForm is
        ' neither, or its mode matches no branch, no view routine runs. In 3D mode the up/down
        ' buttons are disabled, because UpDownClick only steps through stories or elevations.
        If (Form1Mode = ViewMode.ThreeD And ActiveForm = 1) Or (Form2Mode = ViewMode.ThreeD And ActiveForm = 2) Then
            tsbUp.Enabled = False
            tsbDown.Enabled = False
            Click3D()
        ElseIf (Form1Mode = ViewMode.Story And ActiveForm = 1) Or (Form2Mode = ViewMode.Story And ActiveForm = 2) Then
            StoryClick()
        ElseIf (Form1Mode = ViewMode.Elevation And ActiveForm = 1) Or (Form2Mode = ViewMode.Elevation And ActiveForm = 2) Then
            ElevClick()
        End If

        perspectiveMode1 = True


        ' Enable Buttons for used options
        tsbSave.Enabled = True
        tsbZoom.Enabled = True
        tsbPan.Enabled = True
        tsbRotate.Enabled = True
        mnuSelect.Enabled = True
        mnuAssign.Enabled = True
        mnuOptions.Enabled = True
        mnuDesign.Enabled = True
        mnuPrint.Enabled = True
        mnuItemMode.Enabled = True
        mnuItem3D.Enabled = True
        mnuItemStories.Enabled = True
        mnuItemElevation.Enabled = True
        mnuItemAll.Enabled = True
        mnuItemLineType.Enabled = True
        mnuItemBraces.Enabled = True
        mnuItemColumns.Enabled = True
        mnuItemBeams.Enabled = True
        mnuItemFrameSection.Enabled = True
        mnuItemAreaType.Enabled = True
        mnuItemWall.Enabled = True
        mnuItemSlab.Enabled = True
        mnuItemDeck.Enabled = True
        mnuItemAreaSection.Enabled = True
        mnuItemObjectLabel.Enabled = True
        ' Steel connection items and ToolStrip2 follow ECPraxis3JLibraryInstalled, and the
        ' composite beam design items follow CompositeLibraryInstalled, so they stay off when the
        ' library is missing. Design results and automatic connection analysis always start
        ' disabled here.
        mnuItemSteelPref.Enabled = ECPraxis3JLibraryInstalled
        mnuItemProjectInfo.Enabled = True
        mnuItemSteelConnections.Enabled = ECPraxis3JLibraryInstalled

        mnuItemAutoConnDesign.Enabled = ECPraxis3JLibraryInstalled
        mnuItemDesignResults.Enabled = False
        mnuItemSelectedConnDesign.Enabled = ECPraxis3JLibraryInstalled
        mnuItemCompositeBeams.Enabled = True
        mnuItemCompBeamDesign.Enabled = CompositeLibraryInstalled
        mnuItemCompositeBeamPref.Enabled = CompositeLibraryInstalled
        mnuItemSteelConnAutoAnalysis.Enabled = False
        mnuItemCalculationReport.Enabled = True
        mnuActions.Enabled = True
        mnuItemDesignLocsAllMembers.Enabled = True
        ToolStrip2.Enabled = ECPraxis3JLibraryInstalled


        mnuItemRefresh.Enabled = True
        tsbZoomWindow.Enabled = True
        tsbZoomFit.Enabled = True
        tsbIsometric.Enabled = True
        tsbFrontView.Enabled = True
        tsbSideView.Enabled = True
        tsbTopView.Enabled = True
        tsbWireFrame.Enabled = True
        tsbShaded.Enabled = True
        tsbShadedEdges.Enabled = True
        tsbParallel.Enabled = True
        tsbPerspective.Enabled = True
        tsbSelectLine.Enabled = True
        tsbSelectArea.Enabled = True
        tsbSelectNode.Enabled = True
        tsbClearSelection.Enabled = True
        tsbInvertSelection.Enabled = True
        tsbChangeColor.Enabled = True
        tsbReloadDrawing.Enabled = True
        tsbStory.Enabled = True
        tsbElev.Enabled = True
        tsb3D.Enabled = True


        dbOpened = True

        ' Box selection becomes the starting pick mode; ByBoxClick also unchecks zoom, pan and
        ' rotate.
        ByBoxClick()


        tsbPerspective.Checked = True

        ' At start-up, composite beam design and printing are disabled
        tsbPrint.Enabled = False

        ' Unlike printing, the design results button depends on whether a connection analysis has
        ' already been performed.
        tsbDesignResults.Enabled = ConnectionAnalysisPerformed

        Form1.DrawControl1.OpenGLControlProfessional1.Refresh()
        Form1.DrawControl1.OpenGLControlProfessional1.Refresh()

        Form2.DrawControl1.OpenGLControlProfessional1.Refresh()
        Form2.DrawControl1.OpenGLControlProfessional1.Refresh()


    End Sub

    ''' <summary>
    ''' Translates menu and toolbar text into language through resMan, using each control's Name as
    ''' the resource key. The menu tree is walked up to four levels deep. At the second and third
    ''' levels, only items whose type name is ToolStripMenuItem are touched, so separators and other
    ''' item kinds are skipped.
    ''' </summary>
    Sub GetLocale()

        Dim I As Integer, J As Integer, K As Integer
        For Each menuItem As System.Windows.Forms.ToolStripMenuItem In Menu.Items
            menuItem.Text = resMan.GetString(menuItem.Name, language)
            If menuItem.HasDropDownItems Then
                For I = 0 To menuItem.DropDownItems.Count - 1
                    If menuItem.DropDownItems.Item(I).GetType.ToString = "System.Windows.Forms.ToolStripMenuItem" Then
                        Dim subMenuItem As System.Windows.Forms.ToolStripMenuItem = menuItem.DropDownItems.Item(I)
                        subMenuItem.Text = resMan.GetString(subMenuItem.Name, language)

                        If subMenuItem.HasDropDownItems Then
                            For J = 0 To subMenuItem.DropDownItems.Count - 1
                                If subMenuItem.DropDownItems.Item(J).GetType.ToString = "System.Windows.Forms.ToolStripMenuItem" Then
                                    Dim innerSubMenuItem As System.Windows.Forms.ToolStripMenuItem = subMenuItem.DropDownItems.Item(J)
                                    innerSubMenuItem.Text = resMan.GetString(innerSubMenuItem.Name, language)

                                    If innerSubMenuItem.HasDropDownItems Then
                                        For K = 0 To innerSubMenuItem.DropDownItems.Count - 1
                                            Dim innerInnerSubMenuItem As System.Windows.Forms.ToolStripMenuItem = innerSubMenuItem.DropDownItems.Item(K)
                                            innerInnerSubMenuItem.Text = resMan.GetString(innerInnerSubMenuItem.Name, language)
                                        Next
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        Next

        For Each ctrl As System.Windows.Forms.ToolStripItem In ToolStrip1.Items
            ' Only items whose names start with "tsb" get tooltips, and under Option Compare Text
            ' this prefix match ignores case. Substring(0, 3) needs every toolbar item name to be
            ' at least three characters long.
            If ctrl.Name.Substring(0, 3) = "tsb" Then
                ctrl.ToolTipText = resMan.GetString(ctrl.Name, language)
            End If
        Next

        ' These tooltips copy menu texts, so they have to be set after the menu loop above has
        ' translated those items.
        tsbAutoConnDesign.ToolTipText = mnuItemAutoConnDesign.Text
        tsbDesignResults.ToolTipText = mnuItemDesignResults.Text
        tsbSelectedConnDesign.ToolTipText = mnuItemSelectedConnDesign.Text
        tsbPrint.ToolTipText = resMan.GetString("tsbPrint", language)
        tsbItemCompBeamDesign.ToolTipText = mnuItemCompBeamDesign.Text
        tsbBeamForm.ToolTipText = resMan.GetString(tsbBeamForm.Name, language)
        tsbCompBeamPrint.ToolTipText = resMan.GetString(tsbCompBeamPrint.Name, language)

        ' Only story and elevation titles are set here, and without the story or elevation name
        ' that StoryClick, ElevClick and UpDownClick append. A 3D-mode title is left unchanged.
        If Form1Mode = ViewMode.Story Then Form1.Text = resMan.GetString("Stories", language)

        If Form2Mode = ViewMode.Story Then Form2.Text = resMan.GetString("Stories", language)

        If Form1Mode = ViewMode.Elevation Then Form1.Text = resMan.GetString("Elevations", language)

        If Form2Mode = ViewMode.Elevation Then Form2.Text = resMan.GetString("Elevations", language)

        cmdCancel.Text = resMan.GetString("cmdCancel", language)

    End Sub

    ''' <summary>
    ''' Puts both drawing controls into box selection and stops any running view transformation on
    ''' each. It then unchecks zoom, pan and rotate so the toolbar matches. Form2 is refreshed
    ''' between the two selectbybox calls, and the two Visible variants below follow the same
    ''' sequence.
    ''' </summary>
    Sub ByBoxClick()
        Form1.DrawControl1.selectbybox()
        Form2.Refresh()
        Form2.DrawControl1.selectbybox()
        Form1.DrawControl1.StopTrans()
        Form2.DrawControl1.StopTrans()
        tsbZoom.Checked = False
        tsbPan.Checked = False
        tsbRotate.Checked = False


    End Sub

    Sub VisibleByBoxClick()
        Form1.DrawControl1.selectvisiblebybox()
        Form2.Refresh()
        Form2.DrawControl1.selectvisiblebybox()
        Form1.DrawControl1.StopTrans()
        Form2.DrawControl1.StopTrans()
        tsbZoom.Checked = False
        tsbPan.Checked = False
        tsbRotate.Checked = False
    End Sub

    ''' <summary>
    ''' The pick variant also unchecks zoom window, unlike the two box variants.
    ''' </summary>
    Sub VisibleByPickClick()
        Form1.DrawControl1.selectVisibleByPick()
        Form2.Refresh()
        Form2.DrawControl1.selectVisibleByPick()
        Form1.DrawControl1.StopTrans()
        Form2.DrawControl1.StopTrans()
        tsbZoom.Checked = False
        tsbPan.Checked = False
        tsbRotate.Checked = False
        tsbZoomWindow.Checked = False
    End Sub

    ''' <summary>
    ''' Collects every linear member whose Type equals Type (ignoring case) and passes their entity
    ''' indexes to SelectObjects. Member i maps to entity index i + Nodes.Count; with 10 nodes,
    ''' member 3 becomes 13. If nothing matches, SelectObjects gets an empty list and only recounts
    ''' the selection and updates menu states.
    ''' </summary>
    Private Sub SelectLineByType(ByVal Type As String, Optional ByVal Unselect As Boolean = False)
        Dim Indexes As New ArrayList
        Dim I As Integer

        For I = 0 To Model.LinearMemberList.Count - 1
            If CType(Model.LinearMemberList(I), LinearMember).Type = Type Then
                Indexes.Add(I + Model.Nodes.Count)
            End If
        Next

        SelectObjects(Unselect, Indexes)
    End Sub

    ''' <summary>
    ''' Works like SelectLineByType for area elements matched by AreaType, but the offset skips both
    ''' nodes and linear members. With 10 nodes and 20 members, area element 2 becomes entity 32.
    ''' </summary>
    Private Sub SelectAreaByType(ByVal type As String, Optional ByVal unselect As Boolean = False)
        Dim indexes As New ArrayList
        Dim i As Integer

        For i = 0 To Model.AreaElementList.Count - 1
            If CType(Model.AreaElementList(i), AreaElement).AreaType = type Then
                indexes.Add(i + Model.Nodes.Count + Model.LinearMemberList.Count)
            End If
        Next

        SelectObjects(unselect, indexes)
    End Sub

    ''' <summary>
    ''' Sets SelectedRight only on the active form's entity and on the shared entities copy. The
    ''' other form's entity and the Model objects are not changed. Index uses the same
    ''' node/member/area layout as SelectObjects.
    ''' </summary>
    Sub RightClickObject(ByVal ClickType As Integer, ByVal Index As Integer, Optional ByVal Unselect As Boolean = False)
        ' The following subroutine takes an input of index and marks the
        ' corresponding drawn object as right-click selected.
        ' This procedure can be toggled on and off by sending true or false
        ' for Unselect.

        Dim NodeCount, LinMemCount
        Dim Obj As CustomOpenGL.CustomEntity
        Dim SharedObj As CustomOpenGL.CustomEntity

        NodeCount = Model.Nodes.Count
        LinMemCount = Model.LinearMemberList.Count

        If ActiveForm = 1 Then
            Obj = CType(Form1.DrawControl1.OpenGLControlProfessional1.entities(Index), CustomOpenGL.CustomEntity)
            Obj.SelectedRight = Not Unselect
            SharedObj = CType(entities.Item(Index), CustomOpenGL.CustomEntity)
            SharedObj.SelectedRight = Not Unselect
        Else
            Obj = CType(Form2.DrawControl1.OpenGLControlProfessional1.entities(Index), CustomOpenGL.CustomEntity)
            Obj.SelectedRight = Not Unselect
            SharedObj = CType(entities.Item(Index), CustomOpenGL.CustomEntity)
            SharedObj.SelectedRight = Not Unselect
        End If

    End Sub

    ''' <summary>
    ''' For each index, sets Selected (or clears it when Unselect is set) on Form1's list, on the
    ''' shared entities list and on Form2's list, then on the matching Model object. After that it
    ''' updates the output message and menu states.
    ''' </summary>
    Sub SelectObjects(Optional ByVal Unselect As Boolean = False, Optional ByVal Indexes As ArrayList = Nothing)
        ' The following subroutine takes an input of index and determines whether
        ' the selected object is a joint, linear element, or area element.
        ' Based on this determination, it will set the object to be selected.
        ' This procedure can be toggled on and off by sending true or false
        ' for Unselect.

        Dim NodeCount, LinMemCount
        Dim beamInBatch As Boolean = False
        Dim Obj As CustomOpenGL.CustomEntity
        Dim SharedObj As CustomOpenGL.CustomEntity
        Dim I As Integer

        Dim Node As Node
        Dim LinMem As LinearMember
        Dim AreaElem As AreaElement
        Dim NoOfNodesSelected As Integer = 0
        Dim NoOfLinearMembersSelected As Integer = 0
        Dim NoOfAreaElementsSelected As Integer = 0
        Dim nonStiffenerAreaElementSelected As Boolean = False


        NodeCount = Model.Nodes.Count
        LinMemCount = Model.LinearMemberList.Count
        Dim mustEnableConnDesign As Boolean = False
        Dim wasSelected As Boolean


        ' When no Indexes are given, every index of the shared entities list is used. So a call
        ' with no arguments selects everything, and SelectObjects(True) clears everything.
        If Indexes Is Nothing And Not entities Is Nothing Then
            Indexes = New ArrayList
            For I = 0 To entities.Count - 1
                Indexes.Add(I)
            Next
        End If

        ' Each index has to be valid in all three entity lists and in the Model lists; an index
        ' past the end of any of them throws.
        For I = 0 To Indexes.Count - 1

            Obj = CType(Form1.DrawControl1.OpenGLControlProfessional1.entities(CInt(Indexes(I))), CustomOpenGL.CustomEntity)
            Obj.Selected = Not Unselect

            SharedObj = CType(entities.Item(CInt(Indexes(I))), CustomOpenGL.CustomEntity)
            SharedObj.Selected = Not Unselect

            Obj = CType(Form2.DrawControl1.OpenGLControlProfessional1.entities(CInt(Indexes(I))), CustomOpenGL.CustomEntity)
            Obj.Selected = Not Unselect


            ' The index range decides the object kind: 0 to NodeCount-1 is a node, NodeCount to
            ' NodeCount+LinMemCount-1 is a linear member, and anything higher is an area element.
            ' With 10 nodes and 20 members, index 25 is member 15 and index 32 is area element 2.
            If CInt(Indexes(I)) <= NodeCount - 1 Then
                Node = CType(Model.Nodes(CInt(Indexes(I))), Node)
                wasSelected = Node.IsSelected
                Node.IsSelected = Not Unselect
            ElseIf CInt(Indexes(I)) > NodeCount - 1 And CInt(Indexes(I)) <= NodeCount + LinMemCount - 1 Then
                LinMem = CType(Model.LinearMemberList(CInt(Indexes(I)) - Model.Nodes.Count), LinearMember)
                wasSelected = LinMem.IsSelected
                ' beamInBatch only looks at members in this call's Indexes. So the composite beam
                ' design and remove items depend on the current batch, not on every selected
                ' member.
                If LinMem.Type = "Beam" Then
                    beamInBatch = True
                End If
                LinMem.IsSelected = Not Unselect

                If Model.CompositeBeamDesignComplete And Model.ModelLocked And LinMem.IsComposite Then
                    mustEnableConnDesign = True
                End If
            Else
                AreaElem = CType(Model.AreaElementList(Indexes(I) - Model.Nodes.Count - Model.LinearMemberList.Count), AreaElement)
                wasSelected = AreaElem.IsSelected
                AreaElem.IsSelected = Not Unselect
            End If
        Next
        ' The counts below run over the whole model, not just this batch, so the message reports
        ' the total selection after the change. This block runs only when selecting; unselecting
        ' leaves the member menu items as they were.
        If Not Unselect Then

            Dim strResult As String = ""

            For I = 0 To Model.Nodes.Count - 1
                Node = CType(Model.Nodes(I), Node)
                If Node.IsSelected Then NoOfNodesSelected = NoOfNodesSelected + 1
            Next

            For I = 0 To Model.LinearMemberList.Count - 1
                LinMem = CType(Model.LinearMemberList(I), LinearMember)
                If LinMem.IsSelected Then NoOfLinearMembersSelected = NoOfLinearMembersSelected + 1
            Next

            For I = 0 To Model.AreaElementList.Count - 1
                AreaElem = CType(Model.AreaElementList(I), AreaElement)
                If AreaElem.IsSelected Then
                    NoOfAreaElementsSelected = NoOfAreaElementsSelected + 1
                    If Not nonStiffenerAreaElementSelected Then
                        nonStiffenerAreaElementSelected = AreaElem.SectionType <> SectionTypes.Stiffener
                    End If
                End If
            Next

            ' With 3 nodes and 2 members selected, the message reads as 3, the Point text, the
            ' StrAnd text, 2, the LinearMember text, then the ObjSelected text, all taken from
            ' resMan.
            If NoOfNodesSelected <> 0 Then
                strResult = strResult & NoOfNodesSelected & " " + resMan.GetString("Point", language)
            End If

            If NoOfLinearMembersSelected <> 0 Then
                ' strResult starts as "", and a VB string comparison treats "" and Nothing as
                ' equal. So this tests whether any text has been written yet.
                If strResult = Nothing Then
                    strResult = NoOfLinearMembersSelected & " " & resMan.GetString("LinearMember", language)
                Else
                    strResult = strResult & resMan.GetString("StrAnd", language) & NoOfLinearMembersSelected & " " & resMan.GetString("LinearMember", language)
                End If
                mnuItemDesignLocs1Member.Enabled = True
                mnuItemLinearMember.Enabled = True
                mnuItemDesignAs.Enabled = True
                mnuItemBrace.Enabled = True
                mnuItemColumn.Enabled = True
                mnuItemBeam.Enabled = True
                mnuItemCompositeData.Enabled = True
                mnuItemDesignCompBeam.Enabled = beamInBatch
                mnuItemRemoveCompBeam.Enabled = beamInBatch
            Else
                mnuItemDesignLocs1Member.Enabled = False
                mnuItemLinearMember.Enabled = False
                mnuItemDesignAs.Enabled = False
                mnuItemBrace.Enabled = False
                mnuItemColumn.Enabled = False
                mnuItemBeam.Enabled = False
                mnuItemCompositeData.Enabled = False
                mnuItemDesignLocs1Member.Enabled = False
            End If

            ' Enables the area element item only when some selected area element is not a
            ' stiffener. The check after this block sets the item again on every call.
            If NoOfAreaElementsSelected <> 0 Then
                If strResult = Nothing Then
                    strResult = NoOfAreaElementsSelected & " " & resMan.GetString("AreaElement", language)
                Else
                    strResult = strResult & resMan.GetString("StrAnd", language) & NoOfAreaElementsSelected & " " & resMan.GetString("AreaElement", language)
                End If

                mnuItemAreaElement.Enabled = nonStiffenerAreaElementSelected
            End If

            If NoOfNodesSelected <> 0 Or NoOfLinearMembersSelected <> 0 Or NoOfAreaElementsSelected <> 0 Then
                strResult = strResult & resMan.GetString("ObjSelected", language)
                OutputLine(strResult)
            End If


        End If

        ' Recomputed from the whole model after both branches, so this is the value the item
        ' keeps. After an unselect, it is disabled once no non-stiffener area element remains
        ' selected.
        mnuItemAreaElement.Enabled = False
        For Each AreaElem In Model.AreaElementList
            If AreaElem.IsSelected And AreaElem.SectionType <> SectionTypes.Stiffener Then
                mnuItemAreaElement.Enabled = True
                Exit For
            End If
        Next

        ' Composite beam results need both a completed composite beam design and the composite
        ' library. This is checked on every call, whether selecting or unselecting.
        If Model.CompositeBeamDesignComplete And CompositeLibraryInstalled Then
            tsbBeamForm.Enabled = True
            mnuItemCompBeamResults.Enabled = True
        Else
            tsbBeamForm.Enabled = False
            mnuItemCompBeamResults.Enabled = False
        End If

    End Sub

    ' Procedure to Ouput Message to the Output Box
    Sub OutputLine(ByVal Message As String)
        ' Adds CRLF before the message only when the box already has text, so the first entry has
        ' no leading blank line. It then scrolls to the caret.
        If OutputBox.Text = "" Then
            OutputBox.AppendText(Message)
        Else
            OutputBox.AppendText(vbCrLf + Message)
        End If
        OutputBox.ScrollToCaret()
    End Sub


    ' Subroutine to set view to Parallel View
    Private Sub ParallelClick()

        ' The parallel and perspective buttons are set as opposites, but only the active form's
        ' control and its perspectiveMode flag change. If ActiveForm is neither 1 nor 2, only the
        ' buttons change.
        tsbPerspective.Checked = False

        tsbParallel.Checked = True
        If ActiveForm = 1 Then
            Form1.DrawControl1.Parallel()
            perspectiveMode1 = False
        ElseIf ActiveForm = 2 Then
            Form2.DrawControl1.Parallel()
            perspectiveMode2 = False
        End If

    End Sub

    ' Subroutine to set view to Perspective View
    Private Sub PerspectiveClick()

        ' Mirrors ParallelClick: switches the active form back to perspective and sets its flag to
        ' True.
        tsbPerspective.Checked = True

        tsbParallel.Checked = False
        If ActiveForm = 1 Then
            Form1.DrawControl1.Perspective()
            perspectiveMode1 = True
        ElseIf ActiveForm = 2 Then

            Form2.DrawControl1.Perspective()
            perspectiveMode2 = True
        End If

    End Sub

    ' Procedure to Refresh Progress Bar when this event is called from the
    ' AutoAnalysis class
    Private Sub RefreshProgressFromAutoAnalysis(ByVal current_connection_number As Integer, ByVal current_connection_name As String) _
        Handles AutoAn.RefreshProgress
        ' Advances the bar one step per analysed connection. The logged line reads as the
        ' connection name, then "[number From maximum]" built from resource texts, with the bar's
        ' Maximum as the total.
        Me.StatusProgress.Increment(1)
        Me.OutputLine(resMan.GetString("CurrentConnectionType", language) & current_connection_name & " [" & _
            current_connection_number & resMan.GetString("From", language) & Me.StatusProgress.Maximum & "]")

    End Sub

    Private Sub ShowTextFromSingleAnalysis(ByVal msg As String) _
        Handles SinAn.ShowText
        OutputLine(msg)
    End Sub

    ' Incrementing Progress Bar from Model Class, allows GUI to be updated whenever Model
    ' performs number intensive operations.
    Private Sub IncrementProgressBar(ByVal value As Integer) Handles Model.Increment
        ' Advances the bar by value each time Model raises Increment. Application.DoEvents lets
        ' the form process pending messages such as repaints during long model operations, so any
        ' user input queued meanwhile is handled too.
        Me.StatusProgress.Increment(value)
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Steps the shared story index one place up or down within the active form's story or
    ''' elevation list, wrapping at both ends. It then sets the title and redraws through StoryClick
    ''' or ElevClick. With 4 stories, up from 3 gives 0 and down from 0 gives 3. In 3D mode maxUp
    ''' stays 0 and no title or redraw follows.
    ''' </summary>
    Private Sub UpDownClick(ByVal up As Boolean)
        Dim maxUp As Integer
        If ActiveForm = 1 Then
            If Form1Mode = ViewMode.Story Then
                maxUp = Model.Stories.Count - 1
            ElseIf Form1Mode = ViewMode.Elevation Then
                maxUp = Model.DevelopedElevations.Count - 1
            End If

            If up Then
                If story < maxUp Then
                    story += 1
                Else
                    story = 0
                End If
            Else
                If story > 0 Then
                    story -= 1
                Else
                    story = maxUp
                End If
            End If
            If Form1Mode = ViewMode.Story Then
                ' Story titles count from the end of the list: story 0 names Stories(Count - 1),
                ' so with 4 stories, story 1 shows the item at position 2. Elevation titles use
                ' the index directly.
                Form1.Text = resMan.GetString("Stories", language) _
                  + " " + CType(Model.Stories.Item(Model.Stories.Count - story - 1), Story).Name
            ElseIf Form1Mode = ViewMode.Elevation Then
                Form1.Text = resMan.GetString("Elevations", language) _
                  + " " + CType(Model.DevelopedElevations.Item(story), DevelopedElevation).Name
            End If

            Select Case Form1Mode
                Case ViewMode.Story
                    StoryClick()
                Case ViewMode.Elevation
                    ElevClick()
            End Select
        ElseIf ActiveForm = 2 Then
            If Form2Mode = ViewMode.Story Then
                maxUp = Model.Stories.Count - 1
            ElseIf Form2Mode = ViewMode.Elevation Then
                maxUp = Model.DevelopedElevations.Count - 1
            End If

            If up Then
                If story < maxUp Then
                    story += 1
                Else
                    story = 0
                End If
            Else
                If story > 0 Then
                    story -= 1
                Else
                    story = maxUp
                End If
            End If


            If Form2Mode = ViewMode.Story Then
                Form2.Text = resMan.GetString("Stories", language) _
                + " " + CType(Model.Stories.Item(Model.Stories.Count - story - 1), Story).Name
            ElseIf Form2Mode = ViewMode.Elevation Then
                Form2.Text = resMan.GetString("Elevations", language) _
                + " " + CType(Model.DevelopedElevations.Item(story), DevelopedElevation).Name
            End If

            Select Case Form2Mode
                Case ViewMode.Story
                    StoryClick()
                Case ViewMode.Elevation
                    ElevClick()
            End Select

        End If


    End Sub

    ''' <summary>
    ''' Switches the active form to story view. It clamps story to the last valid index, sets a top
    ''' view, sets the title, fits the zoom, forces parallel projection and reloads the drawings.
    ''' With no stories, max is -1, so story becomes -1, the title is left as it is and up/down are
    ''' not enabled.
    ''' </summary>
    Private Sub StoryClick()
        If ActiveForm = 1 Then
            max = Model.Stories.Count - 1
            If story > max Then story = max
            Form1Mode = ViewMode.Story
            Form1.DrawControl1.TopView()
            If story <> -1 Then Form1.Text = resMan.GetString("Stories", language) + " " + CType(Model.Stories.Item(Model.Stories.Count - story - 1), Story).Name
            Form1.DrawControl1.Pan()
            Form1.DrawControl1.ZoomFit()
            Form1.DrawControl1.ZoomFit()
            Form1.DrawControl1.ZoomFit()

        ElseIf ActiveForm = 2 Then
            max = Model.Stories.Count - 1
            If story > max Then story = max
            Form2Mode = ViewMode.Story
            Form2.DrawControl1.TopView()
            If story <> -1 Then Form2.Text = resMan.GetString("Stories", language) + " " + CType(Model.Stories.Item(Model.Stories.Count - story - 1), Story).Name
            Form2.DrawControl1.Pan()
            Form2.DrawControl1.ZoomFit()
            Form2.DrawControl1.ZoomFit()
            Form2.DrawControl1.ZoomFit()
        End If


        ' Story view always uses parallel projection; the perspective and rotate buttons are
        ' disabled at the end of this routine.
        ParallelClick()

        ' Refresh Drawings
        DesignReload()

        tsbParallel.Enabled = True
        tsbPerspective.Enabled = False

        ' Up/down are only ever enabled here, never disabled, and only when a valid story index
        ' exists.
        If story > -1 Then

            tsbUp.Enabled = True
            tsbDown.Enabled = True
        End If

        tsbRotate.Enabled = False

    End Sub

    ''' <summary>
    ''' Follows the same steps as StoryClick for developed elevations, but with a front view and the
    ''' index used directly. Because story is shared, an index carried over from story view is
    ''' clamped to the elevation list: story 5 with 3 elevations becomes 2.
    ''' </summary>
    Private Sub ElevClick()
        If ActiveForm = 1 Then
            max = Model.DevelopedElevations.Count - 1
            If story > max Then story = max
            Form1Mode = ViewMode.Elevation
            Form1.DrawControl1.FrontView()
            If story <> -1 Then Form1.Text = resMan.GetString("Elevations", language) + " " + CType(Model.DevelopedElevations.Item(story), DevelopedElevation).Name
            Form1.DrawControl1.Pan()
            Form1.DrawControl1.ZoomFit()
            Form1.DrawControl1.ZoomFit()
            Form1.DrawControl1.ZoomFit()
        ElseIf ActiveForm = 2 Then
            max = Model.DevelopedElevations.Count - 1
            If story > max Then story = max
            Form2Mode = ViewMode.Elevation
            Form2.DrawControl1.FrontView()
            If story <> -1 Then Form2.Text = resMan.GetString("Elevations", language) + " " + CType(Model.DevelopedElevations.Item(story), DevelopedElevation).Name
            Form2.DrawControl1.Pan()
            Form2.DrawControl1.ZoomFit()
            Form2.DrawControl1.ZoomFit()
            Form2.DrawControl1.ZoomFit()
        End If

        ParallelClick()

        ' Refresh Drawings

        DesignReload()

        tsbParallel.Enabled = True
        tsbPerspective.Enabled = False
        If story > -1 Then
            tsbUp.Enabled = True
            tsbDown.Enabled = True
        End If
        tsbRotate.Enabled = False

    End Sub


End Class
