' Routes view, navigation and selection commands and mouse events from an OpenGL viewport control
' to that control and to the main form's model and selection state. The navigation and selection
' methods each raise one flag of a group and lower the others. reload empties the control's entity
' lists, redraws them from MainForm's model, then copies selection across by list position from
' MainForm.entities. The mouse handlers use one running index into both entity lists, read as
' nodes first, then linear members, then area elements. Option Compare Text makes the type-name,
' member-type and form-name string tests below case-insensitive.
Option Compare Text
Imports MainForm.MainForm
Imports CustomOpenGL
Imports Tao.OpenGl
Imports System.Resources
Imports ModelDB
Imports openglFramework


Public Class ActionDispatcher
    ''' <summary>
    ''' Declared WithEvents, so the Handles clauses below attach Paint, MouseUp and MouseDown to
    ''' whichever control is assigned here; nothing is handled until a control is assigned.
    ''' </summary>
    Public WithEvents OpenGLControlProfessional1 As OpenGLControlProfessional
    ''' <summary>
    ''' OpenGL calls go to whichever rendering context is current on the thread, so this control's
    ''' context is made current before DrawScene runs.
    ''' </summary>
    Sub OpenGLControlProfessional1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles OpenGLControlProfessional1.Paint
        OpenGLControlProfessional1.MakeRenderingContextCurrent()
        OpenGLControlProfessional1.DrawScene(1.0F, True)
    End Sub
    ''' <summary>
    ''' After the control flips every entity's selection, the selected entities are counted so
    ''' SynchronizeProperties can size its array.
    ''' </summary>
    Sub InvertSelection()
        OpenGLControlProfessional1.InvertSelection()
        Dim i As Integer = 0
        Dim obj As CustomEntity
        For Each obj In OpenGLControlProfessional1.entities
            If obj.Selected = True Then
                i += 1
            End If
        Next
        SynchronizeProperties(i)
    End Sub
    ''' <summary>
    ''' Dim objt(count) gives an upper bound of count, so there are count+1 slots. With 3 selected
    ''' entities, slots 0 to 2 are filled in list order and slot 3 stays Nothing. count must be at
    ''' least the number of selected entities, or the indexing throws.
    ''' </summary>
    Sub SynchronizeProperties(ByVal count As Integer)
        Dim objt(count) As Object
        Dim i As Integer = 0
        Dim obj As CustomEntity
        For Each obj In OpenGLControlProfessional1.entities
            If obj.Selected = True Then
                objt(i) = obj
                i += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each view command calls the matching control method, then resets the cursor to the arrow in
    ''' case a pan, zoom or rotate cursor was showing. The mode flags are left as they are.
    ''' </summary>
    Sub ZoomFit()
        OpenGLControlProfessional1.ZoomFit()
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    Sub IsoView()
        OpenGLControlProfessional1.IsoView()
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    Sub FrontView()
        OpenGLControlProfessional1.FrontView()
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    Sub SideView()
        OpenGLControlProfessional1.SideView()
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    Sub TopView()
        OpenGLControlProfessional1.TopView()
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' The four navigation flags are kept mutually exclusive: each command raises one flag and
    ''' lowers the other three. A new navigation mode has to be added to all four methods and to
    ''' StopTrans.
    ''' </summary>
    Sub Zoom()
        OpenGLControlProfessional1.ZoomWindowButtonDown = False
        OpenGLControlProfessional1.RotateButtonDown = False
        OpenGLControlProfessional1.PanButtonDown = False
        OpenGLControlProfessional1.ZoomButtonDown = True
        OpenGLControlProfessional1.SetZoomCursor()
    End Sub
    Sub Pan()
        OpenGLControlProfessional1.ZoomWindowButtonDown = False
        OpenGLControlProfessional1.RotateButtonDown = False
        OpenGLControlProfessional1.PanButtonDown = True
        OpenGLControlProfessional1.ZoomButtonDown = False
        OpenGLControlProfessional1.SetPanCursor()
    End Sub
    Sub Rotate()
        OpenGLControlProfessional1.ZoomWindowButtonDown = False
        OpenGLControlProfessional1.RotateButtonDown = True
        OpenGLControlProfessional1.PanButtonDown = False
        OpenGLControlProfessional1.ZoomButtonDown = False
        OpenGLControlProfessional1.SetRotateCursor()
    End Sub
    ''' <summary>
    ''' Zoom-window has no dedicated cursor, so it shows the arrow.
    ''' </summary>
    Sub ZoomWindow()
        OpenGLControlProfessional1.ZoomWindowButtonDown = True
        OpenGLControlProfessional1.RotateButtonDown = False
        OpenGLControlProfessional1.PanButtonDown = False
        OpenGLControlProfessional1.ZoomButtonDown = False
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' The shading and projection commands change only the control's mode and the cursor; the
    ''' navigation and selection flags are untouched.
    ''' </summary>
    Sub Wireframe()
        OpenGLControlProfessional1.ShadingMode = CustomOpenGL.OpenGLControl.shadingType.Wireframe
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    Sub Shaded()
        OpenGLControlProfessional1.ShadingMode = CustomOpenGL.OpenGLControl.shadingType.Shaded
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Origin and Box only switch their display on; no method in this class switches them off.
    ''' </summary>
    Sub Origin()
        OpenGLControlProfessional1.ShowOrigin = True
    End Sub
    Sub Box()
        OpenGLControlProfessional1.ShowBoundingBox = True
    End Sub
    Sub ShadedAndEdges()
        OpenGLControlProfessional1.ShadingMode = CustomOpenGL.OpenGLControl.shadingType.ShadedAndEdges
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    Sub Parallel()
        OpenGLControlProfessional1.ProjectionMode = CustomOpenGL.OpenGLControl.projectionType.Parallel
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    Sub Perspective()
        OpenGLControlProfessional1.ProjectionMode = CustomOpenGL.OpenGLControl.projectionType.Perspective
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' The same one-of-four pattern as the navigation commands, applied to the four selection-mode
    ''' flags.
    ''' </summary>
    Sub selectVisibleByPick()
        OpenGLControlProfessional1.SelectVisibleByPickButtonDown = True
        OpenGLControlProfessional1.SelectVisibleByBoxButtonDown = False
        OpenGLControlProfessional1.SelectByPickButtonDown = False
        OpenGLControlProfessional1.SelectByBoxButtonDown = False
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    Sub SelectVisibleByBox()
        OpenGLControlProfessional1.SelectVisibleByPickButtonDown = False
        OpenGLControlProfessional1.SelectVisibleByBoxButtonDown = True
        OpenGLControlProfessional1.SelectByPickButtonDown = False
        OpenGLControlProfessional1.SelectByBoxButtonDown = False
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    Sub selectByPick()
        OpenGLControlProfessional1.SelectVisibleByPickButtonDown = False
        OpenGLControlProfessional1.SelectVisibleByBoxButtonDown = False
        OpenGLControlProfessional1.SelectByPickButtonDown = True
        OpenGLControlProfessional1.SelectByBoxButtonDown = False
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    Sub SelectByBox()
        OpenGLControlProfessional1.SelectVisibleByPickButtonDown = False
        OpenGLControlProfessional1.SelectVisibleByBoxButtonDown = False
        OpenGLControlProfessional1.SelectByPickButtonDown = False
        OpenGLControlProfessional1.SelectByBoxButtonDown = True
        OpenGLControlProfessional1.Cursor = Cursors.Arrow
    End Sub
    Sub ClearSelection()
        OpenGLControlProfessional1.ClearSelection()
    End Sub
    ''' <summary>
    ''' Lowers every selection flag and leaves the cursor unchanged.
    ''' </summary>
    Sub StopSelection()
        OpenGLControlProfessional1.SelectVisibleByPickButtonDown = False
        OpenGLControlProfessional1.SelectVisibleByBoxButtonDown = False
        OpenGLControlProfessional1.SelectByPickButtonDown = False
        OpenGLControlProfessional1.SelectByBoxButtonDown = False
    End Sub
    ''' <summary>
    ''' Lowers every navigation flag and leaves the cursor unchanged.
    ''' </summary>
    Sub StopTrans()
        OpenGLControlProfessional1.RotateButtonDown = False
        OpenGLControlProfessional1.ZoomButtonDown = False
        OpenGLControlProfessional1.PanButtonDown = False
        OpenGLControlProfessional1.ZoomWindowButtonDown = False
    End Sub

    ''' <summary>
    ''' activeFormMode 1 draws a story, 2 an elevation, 3 the 3D model; in 3D, otherFormMode 1
    ''' overlays the story and otherFormMode 2 the elevation. Any other activeFormMode still clears
    ''' the view and redraws it empty.
    ''' </summary>
    Sub reload(ByVal activeFormMode As Integer, ByVal otherFormMode As Integer)
        ' Returning before the lists are cleared means the view keeps showing its previous
        ' entities while there is no model.
        If MainForm.Model Is Nothing Then
            Exit Sub
        End If
        ' Every entity list and the labels are emptied, so the Draw calls below start from
        ' nothing.
        OpenGLControlProfessional1.entities.Clear()
        OpenGLControlProfessional1.entitiesStor.Clear()
        OpenGLControlProfessional1.entitiesElev.Clear()
        OpenGLControlProfessional1.entitiesBases.Clear()
        OpenGLControlProfessional1.entitiesSection.Clear()
        OpenGLControlProfessional1.labels.Clear()

        OpenGLControlProfessional1.InitZoomRect()

        If activeFormMode = MainForm.ViewMode.Story Then
            CustomOpenGL.Draw.DrawStory(OpenGLControlProfessional1, MainForm.story, MainForm.Model)
        ElseIf activeFormMode = MainForm.ViewMode.Elevation Then
            CustomOpenGL.Draw.DrawElev(OpenGLControlProfessional1, MainForm.story, MainForm.Model)
        ElseIf activeFormMode = MainForm.ViewMode.ThreeD Then
            CustomOpenGL.Draw.Draw3D(OpenGLControlProfessional1, MainForm.Model)
            If otherFormMode = MainForm.ViewMode.Story Then
                CustomOpenGL.Draw.Story(OpenGLControlProfessional1, MainForm.story, MainForm.Model)
            ElseIf otherFormMode = MainForm.ViewMode.Elevation Then
                ' An elevation is overlaid only when story is a valid index into
                ' DevelopedElevations. With 3 elevations, story 3 or -1 draws nothing and story 2
                ' draws the last one.
                If MainForm.story < MainForm.Model.DevelopedElevations.Count And MainForm.story <> -1 Then
                    CustomOpenGL.Draw.Elevation(OpenGLControlProfessional1, MainForm.story, MainForm.Model)
                End If
            End If
        End If

        ' Textures, refinement and model size are recomputed from the newly drawn entities.
        ' Invalidate then queues a Paint, which redraws through the handler above.
        OpenGLControlProfessional1.LoadTextures()
        OpenGLControlProfessional1.UpdateRefinement()
        OpenGLControlProfessional1.UpdateModelSize()

       
        OpenGLControlProfessional1.Invalidate()

        Dim controlEntity As CustomEntity
        Dim i = 0
        For Each obj As CustomEntity In MainForm.entities
            ' Selection is restored by position, so the rebuilt control entities must come out in
            ' the same order as MainForm.entities. Entities past the end of the control's list are
            ' skipped.
            If obj.Selected = True And i < OpenGLControlProfessional1.entities.Count Then
                controlEntity = OpenGLControlProfessional1.entities(i)
                controlEntity.Selected = True
            ElseIf i < OpenGLControlProfessional1.entities.Count Then
                controlEntity = OpenGLControlProfessional1.entities(i)
                controlEntity.Selected = False
            End If
            i += 1
        Next
    End Sub
    ''' <summary>
    ''' A left click rebuilds the shared selection from what the control picked. A right click opens
    ''' a property dialog for the right-picked object. Both then refresh the forms, and a middle
    ''' click chooses rotate or pan.
    ''' </summary>
    Private Sub OpenGLControlProfessional1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OpenGLControlProfessional1.MouseUp
        ' j is an Object holding an Integer, so comparisons, arithmetic and indexing with it are
        ' resolved at run time. It tracks the current entity's position in the control's list and
        ' is used as the same position in MainForm.entities and the model lists.
        Dim j As Object = 0
        Dim beamPicked As Boolean
        Dim toSelect As New ArrayList
        Dim selectedObjs As ArrayList
        Dim toDeselect As New ArrayList
        Dim area As Boolean = False
        Dim line As Boolean = False
        Dim node As Boolean = False
        Dim propArea As frmPropertiesArea
        Dim propForm As frmProperties
        Dim propNode As frmPropertiesNode
        Dim mbr As ModelDB.LinearMember
        ' All three property forms are created on every mouse-up; at most the one matching a
        ' right-picked object's kind is shown.
        propForm = New frmProperties
        propNode = New frmPropertiesNode
        propArea = New frmPropertiesArea
        ' The previous selection is kept as a baseline for this click before the shared list is
        ' emptied.
        selectedObjs = MainForm.SelectedObjects.Clone()
        MainForm.SelectedObjects.Clear()

        Dim entity As CustomEntity
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' These menu items are disabled at the start of every left click, and nothing in this
            ' handler enables them again.
            MainForm.mnuItemLinearMember.Enabled = False
            MainForm.mnuItemDesignAs.Enabled = False
            MainForm.mnuItemBrace.Enabled = False
            MainForm.mnuItemColumn.Enabled = False
            MainForm.mnuItemBeam.Enabled = False
            MainForm.mnuItemAreaElement.Enabled = False
            For Each entity In OpenGLControlProfessional1.entities
                ' A picked entity whose kind toggle is checked is always added to toSelect. With
                ' the toggle unchecked, it stays selected only if it was in the previous
                ' selection; otherwise it is unpicked and queued for deselection. For example,
                ' with the area toggle off, a quad picked for the first time is unselected at
                ' once.
                If entity.Selected = True And j < OpenGLControlProfessional1.entities.Count Then
                    If MainForm.entities(j).GetType.Name = "Bar" Then
                        If MainForm.tsbSelectLine.Checked Then
                            line = True
                            toSelect.Add(j)
                        Else
                            If selectedObjs.Contains(j) Then
                                line = True
                                toSelect.Add(j)
                            Else
                                entity.Selected = False
                                toDeselect.Add(j)
                            End If
                        End If
                    End If
                    If MainForm.entities(j).GetType.Name = "Quad" Or MainForm.entities(j).GetType.Name = "Triangle" Or MainForm.entities(j).GetType.Name = "Polygon" Then
                        If MainForm.tsbSelectArea.Checked Then
                            area = True
                            toSelect.Add(j)
                        Else
                            If selectedObjs.Contains(j) Then
                                area = True
                                toSelect.Add(j)
                            Else
                                entity.Selected = False
                                toDeselect.Add(j)
                            End If
                        End If
                    End If
                    If MainForm.entities(j).GetType.Name = "Joint" Then
                        If MainForm.tsbSelectNode.Checked Then
                            node = True
                            toSelect.Add(j)
                        Else
                            If selectedObjs.Contains(j) Then
                                node = True
                                toSelect.Add(j)
                            Else
                                entity.Selected = False
                                toDeselect.Add(j)
                            End If
                        End If
                    End If
                    ' Bars follow the nodes in the entity order, so a bar's member index is j
                    ' minus the node count. With 10 nodes, j=12 reads LinearMemberList item 2. The
                    ' "Beam" test is case-insensitive.
                    If beamPicked = False Then
                        If MainForm.entities(j).GetType.Name = "Bar" Then
                            mbr = MainForm.Model.LinearMemberList.Item(j - MainForm.Model.Nodes.Count)
                            If mbr.Type = "Beam" Then
                                beamPicked = True
                            End If
                        End If
                    End If
                ElseIf j < OpenGLControlProfessional1.entities.Count Then
                    ' An entity unpicked by this click but selected before stays selected unless
                    ' its kind's selection toggle is on; in that case it goes to toDeselect to be
                    ' deselected.
                    If selectedObjs.Contains(j) Then
                        ' Both index tests start from 0, so a node matches the second test too.
                        ' With 10 nodes and 5 members, an unpicked node at j=4 is deselected when
                        ' only the line toggle is checked. Any entity is deselected when the area
                        ' toggle is checked.
                        If (j < MainForm.Model.Nodes.Count And MainForm.tsbSelectNode.Checked) Or _
                        (j < MainForm.Model.Nodes.Count + MainForm.Model.LinearMemberList.Count And MainForm.tsbSelectLine.Checked) Or _
                        MainForm.tsbSelectArea.Checked Then
                            toDeselect.Add(j)
                        Else
                            entity.Selected = True
                            toSelect.Add(j)
                        End If
                    End If
                End If
                j = j + 1
            Next
            ' toDeselect holds indices to deselect and toSelect holds indices to select; toSelect
            ' also becomes the previous selection for the next click.
            MainForm.SelectObjects(True, toDeselect)
            MainForm.SelectObjects(False, toSelect)
            MainForm.SelectedObjects = toSelect.Clone()
        ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' For each right-picked entity whose kind toggle is checked, the choice is logged,
            ' passed to RightClickObject, and then the model object at the mapped index is loaded
            ' into its property form.
            For Each entity In OpenGLControlProfessional1.entities
                If entity.SelectedRight = True And j < OpenGLControlProfessional1.entities.Count Then
                    If MainForm.entities(j).GetType.Name = "Joint" Then
                        If MainForm.tsbSelectNode.Checked Then
                            MainForm.OutputLine(MainForm.resMan.GetString("ObjPropertiesOpening", MainForm.language))
                            MainForm.RightClickObject(1, j, False)
                            Dim nodeProp = MainForm.Model.Nodes.Item(j)
                            propNode.SelectedObject = nodeProp
                            propNode.SetData()
                            MainForm.OutputLine(MainForm.resMan.GetString("ObjPropertiesOpened", MainForm.language))
                            ' ShowDialog is modal, so the loop waits here until the dialog closes.
                            ' The refreshes below run only after that.
                            propNode.ShowDialog()
                        End If
                    ElseIf MainForm.entities(j).GetType.Name = "Bar" Then
                        If MainForm.tsbSelectLine.Checked Then
                            MainForm.OutputLine(MainForm.resMan.GetString("ObjPropertiesOpening", MainForm.language))
                            MainForm.RightClickObject(1, j, False)
                            Dim lneProp = MainForm.Model.LinearMemberList.Item(j - MainForm.Model.Nodes.Count)
                            propForm.SelectedObject = lneProp
                            propForm.SetData()
                            MainForm.OutputLine(MainForm.resMan.GetString("ObjPropertiesOpened", MainForm.language))
                            propForm.ShowDialog()
                        Else
                            entity.SelectedRight = False
                        End If
                    ElseIf MainForm.entities(j).GetType.Name = "Quad" Or MainForm.entities(j).GetType.Name = "Triangle" Or MainForm.entities(j).GetType.Name = "Polygon" Then
                        If MainForm.tsbSelectArea.Checked Then
                            MainForm.OutputLine(MainForm.resMan.GetString("ObjPropertiesOpening", MainForm.language))
                            MainForm.RightClickObject(1, j, False)
                            ' Area elements come after the nodes and members. With 10 nodes and 5
                            ' members, j=17 reads AreaElementList item 2.
                            Dim areaProp = MainForm.Model.AreaElementList.Item(j - MainForm.Model.Nodes.Count - MainForm.Model.LinearMemberList.Count)
                            propArea.SelectedObject = areaProp
                            propArea.SetData()
                            MainForm.OutputLine(MainForm.resMan.GetString("ObjPropertiesOpened", MainForm.language))
                            propArea.ShowDialog()
                        Else
                            entity.SelectedRight = False
                        End If
                    End If
                ElseIf j < OpenGLControlProfessional1.entities.Count Then
                    ' Every entity that was not right-picked is also reported to RightClickObject,
                    ' with True as the last argument instead of False.
                    MainForm.RightClickObject(1, CType(j, Integer), True)
                End If
                j = j + 1
                ' Every entity's right-pick flag is cleared after it is handled, so a right-pick
                ' affects only this one mouse-up.
                entity.SelectedRight = False

            Next
        End If

        ' The main form and both viewport forms are refreshed so every view shows the new
        ' selection state.
        MainForm.Refresh()
        Form1.Refresh()
        Form2.Refresh()

        ' The visible-by-box step runs only when no pan, rotate or zoom tool is checked.
        If Not MainForm.tsbPan.Checked And Not MainForm.tsbRotate.Checked And Not MainForm.tsbZoom.Checked Then
            MainForm.VisibleByBoxClick()
        End If

        OpenGLControlProfessional1.Refresh()
        ' The middle button rotates in a 3D view and pans otherwise. The mode is read from
        ' Form1Mode when the hosting form is named "Form1", and from Form2Mode for any other form.
        If e.Button = System.Windows.Forms.MouseButtons.Middle Then
            If OpenGLControlProfessional1.ParentForm.Name = "Form1" Then
                If MainForm.Form1Mode = MainForm.ViewMode.ThreeD Then
                    Rotate()
                Else
                    Pan()
                End If
            Else
                If MainForm.Form2Mode = MainForm.ViewMode.ThreeD Then
                    Rotate()
                Else
                    Pan()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The middle-button choice is made on press as well, so the navigation mode is set before the
    ''' drag starts. MouseUp repeats the same choice.
    ''' </summary>
    Private Sub OpenGLControlProfessional1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OpenGLControlProfessional1.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Middle Then
            If OpenGLControlProfessional1.ParentForm.Name = "Form1" Then
                If MainForm.Form1Mode = MainForm.ViewMode.ThreeD Then
                    Rotate()
                Else
                    Pan()
                End If
            Else
                If MainForm.Form2Mode = MainForm.ViewMode.ThreeD Then
                    Rotate()
                Else
                    Pan()
                End If
            End If
        End If
    End Sub

End Class
