' Manages the main form's model and design state: switching a view window to 3D, locking and
' unlocking the model, tying beams to the floor or ramp areas they rest on, copying slab geometry
' between areas and beams, enabling menus from license results, running a one-member steel check,
' and opening the demo building. Shared state lives in Model (node, member and area lists), in
' Form1 and Form2 with their DrawControl1 views and modes, and in flags such as
' ECPraxis3JLibraryInstalled and CompositeLibraryInstalled. SyncAreasWithBeams reads the area
' BeamList entries and node Area indices that BeamOnArea writes. SetProgramMode sets the library
' flags that the menu-enabling routines read. Option Compare Text makes the = tests on strings
' like "Beam" or "Floor" case-insensitive.
Option Compare Text

Imports System.Threading
Imports System.Management
Imports System.Globalization
Imports CrystalDecisions.CrystalReports.Engine
Imports LicenseValidator
Imports openglFramework.Standard
Imports CustomOpenGL
Imports ModelDB


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#Region "Chaning View Stuff Menus"
    ''' <summary>
    ''' The values are stored in Form1Mode and Form2Mode and passed to DrawControl1.reload;
    ''' numbering starts at 1, so 0 is not a named mode.
    ''' </summary>
    Public Enum ViewMode
        Story = 1
        Elevation = 2
        ThreeD = 3

    End Enum

#End Region

    'Variables to handle libraries installed in the system (Composie and Steel Connections (ECPraxis3J))

#End Region

    ''' <summary>
    ''' Switches the window named by ActiveForm (1 or 2) to 3D; for any other value no view changes,
    ''' but the toolbar buttons below are still updated.
    ''' </summary>
    Private Sub Click3D()


        ' reload takes this window's mode first and the other window's mode second; the window-2
        ' branch passes them in the mirrored order.
        If ActiveForm = 1 Then
            Form1Mode = ViewMode.ThreeD
            Form1.Text = "3D"

            Form1.DrawControl1.FrontView()
            PerspectiveClick()

            Form1.DrawControl1.reload(Form1Mode, Form2Mode)
            Form1.DrawControl1.reload(Form1Mode, Form2Mode)
            ' The story and elevation entity lists are emptied after the reloads, so whatever
            ' reload placed there is dropped while this window is in 3D.
            Form1.DrawControl1.OpenGLControlProfessional1.entitiesStor.Clear()
            Form1.DrawControl1.OpenGLControlProfessional1.entitiesElev.Clear()
            Form1.DrawControl1.ZoomFit()
            Form1.DrawControl1.ZoomFit()
            Form1.DrawControl1.ZoomFit()
        ElseIf ActiveForm = 2 Then
            Form2Mode = ViewMode.ThreeD
            Form2.Text = "3D"
            ' Only the window-2 branch sets perspectiveMode2 before PerspectiveClick runs.
            perspectiveMode2 = True

            Form2.DrawControl1.FrontView()
            PerspectiveClick()

            Form2.DrawControl1.reload(Form2Mode, Form1Mode)
            Form2.DrawControl1.reload(Form2Mode, Form1Mode)
            Form2.DrawControl1.OpenGLControlProfessional1.entitiesStor.Clear()
            Form2.DrawControl1.OpenGLControlProfessional1.entitiesElev.Clear()
            Form2.DrawControl1.ZoomFit()
            Form2.DrawControl1.ZoomFit()
            Form2.DrawControl1.ZoomFit()
        End If
        ' In 3D the up/down level buttons are disabled, while projection and rotation become
        ' available.
        tsbParallel.Enabled = True
        tsbPerspective.Enabled = True
        tsbUp.Enabled = False
        tsbDown.Enabled = False
        tsbRotate.Enabled = True


    End Sub

    ''' <summary>
    ''' Returns the model to editable state and discards design results. With show_msg True the user
    ''' is asked first, and answering No leaves everything unchanged. Otherwise the lock button and
    ''' editing menus are restored, result items are disabled, failure flags are reset,
    ''' CompositeBeamDesignComplete and ConnectionAnalysisPerformed are cleared, and both views are
    ''' redrawn.
    ''' </summary>
    Private Sub UnlockModel(Optional ByVal show_msg As Boolean = False)

        If show_msg Then
            Dim res As DialogResult = MessageBox.Show(resMan.GetString("UnlockModel", language), resMan.GetString("Lock", language), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If res = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

        End If


        tsbLockModel.Checked = False
        ' The wait cursor is shown on the main form and both view windows until the reload at the
        ' end finishes.
        Me.Cursor = Cursors.WaitCursor
        Form1.Cursor = Cursors.WaitCursor
        Form2.Cursor = Cursors.WaitCursor

        Model.ModelLocked = False

        mnuAssign.Enabled = True
        ' Preference menus come back only for libraries that SetProgramMode reported as available.
        mnuItemSteelPref.Enabled = ECPraxis3JLibraryInstalled
        mnuItemCompositeBeamPref.Enabled = CompositeLibraryInstalled
        tsbLockModel.Checked = False
        tsbLockModel.ToolTipText = resMan.GetString("Lock", language)
        tsbLockModel.Image = My.Resources.Icons.lock24

        tsbDesignResults.Enabled = False


        tsbCompBeamPrint.Enabled = False
        mnuItemPrintCompBeam.Enabled = False

        tsbPrint.Enabled = False
        tsbBeamForm.Enabled = False
        mnuItemCompBeamResults.Enabled = False

        ' When a params object exists, its connection results are discarded and the connection
        ' result menus are switched off.
        If Not params Is Nothing Then

            params.Connections = Nothing
            mnuItemSteelConnAutoAnalysis.Enabled = False
            tsbPrint.Enabled = False
            tsbDesignResults.Enabled = False
            mnuItemDesignResults.Enabled = False
        End If
        ' i is an index into entities, where member k sits at Nodes.Count + k. Example: with 10
        ' nodes and 3 members, i runs 10 to 12, reads members 0 to 2, and casts entities(10) to
        ' entities(12) to Bar.
        For i = Model.Nodes.Count To (Model.Nodes.Count + Model.LinearMemberList.Count - 1)
            Dim memberC As LinearMember = CType(Model.LinearMemberList(i - Model.Nodes.Count), LinearMember)

            If memberC.IsSelected = True Then
                ' Any selected member re-enables the one-member design locations menu; this loop
                ' never disables it.
                mnuItemDesignLocs1Member.Enabled = True
            End If
            ' Beams whose composite design failed get yellow as both default and current color
            ' before their failure flag is cleared.
            If memberC.Type = "Beam" And memberC.CompositeBeam.Beam.HasFailed Then
                Dim bar As CustomOpenGL.Bar = CType(entities(i), CustomOpenGL.Bar)
                bar.defaultColor = Color.Yellow
                bar.Color = Color.Yellow
            End If
            ' This line reads CompositeBeam.Beam on every member, not only beams, so every member
            ' must carry a CompositeBeam with a Beam.
            memberC.CompositeBeam.Beam.HasFailed = False

        Next

        mnuActions.Enabled = True
        mnuItemDesignLocsAllMembers.Enabled = True


        Model.CompositeBeamDesignComplete = False

        DesignReload()

        Me.Cursor = Cursors.Default
        Form1.Cursor = Cursors.Default
        Form2.Cursor = Cursors.Default
        ConnectionAnalysisPerformed = False

    End Sub

    ''' <summary>
    ''' Counterpart of UnlockModel: it disables the editing and design-location menus and swaps the
    ''' button to the unlock image and tooltip. It leaves cursors, design results and views
    ''' untouched.
    ''' </summary>
    Private Sub LockModel()
        tsbLockModel.Checked = True
        Model.ModelLocked = True

        mnuAssign.Enabled = False
        mnuItemSteelPref.Enabled = False
        mnuItemCompositeBeamPref.Enabled = False
        mnuActions.Enabled = False
        mnuItemDesignLocsAllMembers.Enabled = False
        mnuItemDesignLocs1Member.Enabled = False
        tsbLockModel.Checked = True
        tsbLockModel.ToolTipText = resMan.GetString("Unlock", language)
        tsbLockModel.Image = My.Resources.Icons.unlock24


    End Sub

    Private Sub BeamOnArea()
        Dim t, a, b, c, d, e, f, g, h, i As Double
        Dim j As Integer
        Dim node1, Node2, Node3, Node4 As Node
        Dim area As AreaElement
        Dim iNodeAreas As New ArrayList
        Dim k1 As Integer
        Dim jNodeAreas As New ArrayList

        ''Corrección: La viga debe buscar el área mas cercana al nodo I y el J y no a cualquier nodo de la viga

        For j = 0 To Model.LinearMemberList.Count - 1
            ' Candidate lists are rebuilt for every member, so results from the previous beam
            ' never leak into this one.
            iNodeAreas.Clear()
            jNodeAreas.Clear()
            Dim member As LinearMember = CType(Model.LinearMemberList(j), LinearMember)
            node1 = New Node
            Node2 = New Node
            Node3 = New Node
            Node4 = New Node

            If member.Type = "Beam" Then

                For k1 = 0 To Model.AreaElementList.Count - 1

                    area = CType(Model.AreaElementList(k1), AreaElement)
                    ' Every area needs at least three nodes, because NodesList(2) is read
                    ' unconditionally. A fourth node is optional.
                    node1 = CType(area.NodesList(0), Node)
                    Node2 = CType(area.NodesList(1), Node)
                    Node3 = CType(area.NodesList(2), Node)
                    If area.NodesList.Count > 3 Then
                        Node4 = CType(area.NodesList(3), Node)
                    Else
                        Node4 = Nothing
                    End If

                    ' Areas count only when they are Floor or Ramp and their Story string equals
                    ' the member's story name.
                    If area.AreaType = "Floor" Or area.AreaType = "Ramp" Then

                        If member.Story.Name = area.Story Then

                            If Not (node1 Is Nothing Or Node2 Is Nothing Or Node3 Is Nothing) Then

                                'calculo el plano del area con tres de sus nodos
                                a = Node2.X - node1.X
                                b = Node2.Y - node1.Y
                                c = Node2.Z - node1.Z
                                d = Node2.X - Node3.X
                                e = Node2.Y - Node3.Y
                                f = Node2.Z - Node3.Z
                                ' (t, g, h) is the cross product of (a, b, c) = node1→Node2 and
                                ' (d, e, f) = Node3→Node2, which is a normal to the plane. i
                                ' places Node2 on t·x+g·y+h·z+i = 0. Example: nodes (0,0,0),
                                ' (1,0,0), (1,1,0) give t = 0, g = 0, h = −1 and i = 0, so the
                                ' plane is −z = 0.
                                t = b * f - e * c
                                g = c * d - a * f
                                h = a * e - d * b
                                i = -(t * Node2.X + g * Node2.Y + h * Node2.Z)
                                ' con el nodo I calculo si esta dentro del area
                                If Not Node4 Is Nothing Then
                                    ' a to f are reused as the area's axis-aligned bounding box
                                    ' (min X, Y, Z in a, b, c; max in d, e, f). A point inside the
                                    ' box but outside a non-rectangular outline still passes.
                                    a = Math.Min(Math.Min(node1.X, Node2.X), Math.Min(Node3.X, Node4.X))
                                    b = Math.Min(Math.Min(node1.Y, Node2.Y), Math.Min(Node3.Y, Node4.Y))
                                    c = Math.Min(Math.Min(node1.Z, Node2.Z), Math.Min(Node3.Z, Node4.Z))
                                    d = Math.Max(Math.Max(node1.X, Node2.X), Math.Max(Node3.X, Node4.X))
                                    e = Math.Max(Math.Max(node1.Y, Node2.Y), Math.Max(Node3.Y, Node4.Y))
                                    f = Math.Max(Math.Max(node1.Z, Node2.Z), Math.Max(Node3.Z, Node4.Z))
                                Else
                                    a = Math.Min(Math.Min(node1.X, Node2.X), Node3.X)
                                    b = Math.Min(Math.Min(node1.Y, Node2.Y), Node3.Y)
                                    c = Math.Min(Math.Min(node1.Z, Node2.Z), Node3.Z)
                                    d = Math.Max(Math.Max(node1.X, Node2.X), Node3.X)
                                    e = Math.Max(Math.Max(node1.Y, Node2.Y), Node3.Y)
                                    f = Math.Max(Math.Max(node1.Z, Node2.Z), Node3.Z)
                                End If

                                ' An end is on the area when its plane residual rounds to 0 at
                                ' three decimals and it lies inside the box. The residual scales
                                ' with the normal's length. With the unit triangle above, z =
                                ' 0.0004 passes. With 10-unit edges, the normal's length is 100,
                                ' so the same offset gives 0.04 and fails.
                                If Math.Round(t * member.INode.X + g * member.INode.Y + h * member.INode.Z + i, 3) = 0 AndAlso member.INode.X >= a AndAlso member.INode.X <= d AndAlso member.INode.Y >= b AndAlso member.INode.Y <= e AndAlso member.INode.Z >= c AndAlso member.INode.Z <= f Then
                                    iNodeAreas.Add(k1)
                                End If
                                If Math.Round(t * member.JNode.X + g * member.JNode.Y + h * member.JNode.Z + i, 3) = 0 AndAlso member.JNode.X >= a AndAlso member.JNode.X <= d AndAlso member.JNode.Y >= b AndAlso member.JNode.Y <= e AndAlso member.JNode.Z >= c AndAlso member.JNode.Z <= f Then
                                    jNodeAreas.Add(k1)
                                End If

                            End If
                        End If
                    End If

                Next k1


                Dim found As Boolean = False
                Dim m1 As Integer = 0
                Dim m2 As Integer = 0
                Dim sharedArea As AreaElement
                Dim areaIndex As Integer
                ' Walks every (m1, m2) pair until the first area index present in both lists.
                ' Example: iNodeAreas [2, 5] and jNodeAreas [5, 7] test (2,5) and (2,7), then
                ' match at (5,5), so both ends get area 5.
                If iNodeAreas.Count > 0 And jNodeAreas.Count > 0 Then
                    Do
                        If CInt(iNodeAreas(m1)) = CInt(jNodeAreas(m2)) Then
                            'Hay areas para ambos nodos
                            areaIndex = CInt(iNodeAreas(m1))
                            sharedArea = CType(Model.AreaElementList(areaIndex), AreaElement)
                            member.INode.Area = areaIndex   'Asigno al nodo I
                            member.JNode.Area = areaIndex   'Asigno al nodo J
                            sharedArea.BeamList.Add(j)
                            found = True

                        End If
                        m2 += 1
                        ' After a match, found forces both the inner and outer exit, so only the
                        ' first shared area is used.
                        If m2 >= jNodeAreas.Count Or found = True Then
                            m1 += 1
                            m2 = 0
                            If m1 >= iNodeAreas.Count Or found = True Then

                                Exit Do
                            End If
                        End If

                    Loop
                End If

                ' Without a shared area, each end takes its first candidate on its own. The beam
                ' index can then go into two different areas' BeamLists.
                If Not found Then
                    If iNodeAreas.Count > 0 Then
                        Dim areaIndex1 As Integer = CInt(iNodeAreas(0))
                        Dim iArea As AreaElement = CType(Model.AreaElementList(areaIndex1), AreaElement)
                        member.INode.Area = areaIndex1   'Asigno al nodo I
                        iArea.BeamList.Add(j)
                    End If
                    If jNodeAreas.Count > 0 Then

                        Dim areaIndex2 As Integer = CInt(jNodeAreas(0))
                        Dim jArea As AreaElement = CType(Model.AreaElementList(areaIndex2), AreaElement)
                        member.JNode.Area = areaIndex2   'Asigno al nodo J
                        jArea.BeamList.Add(j)
                    End If

                End If

            End If




        Next

    End Sub

    Public Sub SyncAreasWithBeams(ByVal direction As Integer)
        'Syncronize Beams with area elements
        Dim area As AreaElement
        Dim k As Integer
        Dim member As LinearMember

        '0 is areas to beams
        '1 is beams to areas
        Select Case direction
            Case 0
                For i = 0 To Model.AreaElementList.Count - 1
                    area = CType(Model.AreaElementList(i), AreaElement)
                    For j = 0 To area.BeamList.Count - 1
                        ' BeamList holds indices into LinearMemberList, as written by BeamOnArea,
                        ' so those indices must still match the member list.
                        member = CType(Model.LinearMemberList(CInt(area.BeamList(j))), LinearMember)

                        member.CompositeBeam.BeamSectionGeometry.zs1 = area.SlabGeometry.zs1
                        member.CompositeBeam.BeamSectionGeometry.zs2 = area.SlabGeometry.zs2
                        member.CompositeBeam.BeamSectionGeometry.As1_m = area.SlabGeometry.As1_m
                        member.CompositeBeam.BeamSectionGeometry.As2_m = area.SlabGeometry.As2_m
                        member.CompositeBeam.BeamSectionGeometry.d = area.SlabGeometry.d

                        member.CompositeBeam.Beam.SlabSection = area.SlabGeometry
                        member.CompositeBeam.Beam.Section.zs1 = area.SlabGeometry.zs1
                        member.CompositeBeam.Beam.Section.zs2 = area.SlabGeometry.zs2
                        member.CompositeBeam.Beam.Section.As1_m = area.SlabGeometry.As1_m
                        member.CompositeBeam.Beam.Section.As2_m = area.SlabGeometry.As2_m
                        member.CompositeBeam.Beam.Section.d = area.SlabGeometry.d

                    Next

                Next
            Case Else

                ' Every member is visited, not only beams. When several members point at the same
                ' area, the later member in list order overwrites earlier ones, and a J-node area
                ' is written after the I-node area.
                For j = 0 To Model.LinearMemberList.Count - 1

                    member = CType(Model.LinearMemberList(j), LinearMember)


                    k = member.INode.Area


                    ' An Area of −1 or less means the node is tied to no area.
                    If k > -1 Then
                        area = CType(Model.AreaElementList(k), AreaElement)
                        area.SlabGeometry.zs1 = member.CompositeBeam.BeamSectionGeometry.zs1
                        area.SlabGeometry.zs2 = member.CompositeBeam.BeamSectionGeometry.zs2
                        area.SlabGeometry.As1_m = member.CompositeBeam.BeamSectionGeometry.As1_m
                        area.SlabGeometry.As2_m = member.CompositeBeam.BeamSectionGeometry.As2_m
                        area.SlabGeometry.d = member.CompositeBeam.BeamSectionGeometry.d

                    End If

                    k = member.JNode.Area

                    If k > -1 Then
                        area = CType(Model.AreaElementList(k), AreaElement)
                        area.SlabGeometry.zs1 = member.CompositeBeam.BeamSectionGeometry.zs1
                        area.SlabGeometry.zs2 = member.CompositeBeam.BeamSectionGeometry.zs2
                        area.SlabGeometry.As1_m = member.CompositeBeam.BeamSectionGeometry.As1_m
                        area.SlabGeometry.As2_m = member.CompositeBeam.BeamSectionGeometry.As2_m
                        area.SlabGeometry.d = member.CompositeBeam.BeamSectionGeometry.d

                    End If

                Next

        End Select

    End Sub

#Region " ECPraxix4B Library "


    ''' <summary>
    ''' Ties every composite-beam tool and menu item to CompositeLibraryInstalled.
    ''' </summary>
    Private Sub ECPraxis4BLibrary()

        tsbItemCompBeamDesign.Enabled = CompositeLibraryInstalled
        mnuItemDesignCompBeam.Enabled = CompositeLibraryInstalled
        mnuItemRemoveCompBeam.Enabled = CompositeLibraryInstalled
        mnuItemCompositeData.Enabled = CompositeLibraryInstalled
        mnuItemCompositeBeamPref.Enabled = CompositeLibraryInstalled
        mnuItemCompBeamDesign.Enabled = CompositeLibraryInstalled
        mnuItemCompBeamResults.Enabled = CompositeLibraryInstalled

    End Sub

#End Region

#Region " ECPraxix3J Library "

    ''' <summary>
    ''' Ties every steel-connection tool and menu item to ECPraxis3JLibraryInstalled.
    ''' </summary>
    Private Sub ECPraxis3JLibrary()

        tsbAutoConnDesign.Enabled = ECPraxis3JLibraryInstalled
        tsbSelectedConnDesign.Enabled = ECPraxis3JLibraryInstalled
        mnuItemSteelPref.Enabled = ECPraxis3JLibraryInstalled
        mnuItemSteelConnections.Enabled = ECPraxis3JLibraryInstalled
        mnuItemAutoConnDesign.Enabled = ECPraxis3JLibraryInstalled
        mnuItemDesignResults.Enabled = ECPraxis3JLibraryInstalled
        mnuItemSelectedConnDesign.Enabled = ECPraxis3JLibraryInstalled

    End Sub

#End Region

    ''' <summary>
    ''' Redraws both windows, each reloaded with its own mode first. Callers use it after changing
    ''' member types, failure colors or lock state.
    ''' </summary>
    Private Sub DesignReload()

        Form1.DrawControl1.reload(Form1Mode, Form2Mode)
        Form2.DrawControl1.reload(Form2Mode, Form1Mode)
        Form1.DrawControl1.ZoomFit()
        Form1.DrawControl1.ZoomFit()
        Form2.DrawControl1.ZoomFit()
        Form2.DrawControl1.ZoomFit()
    End Sub

    ''' <summary>
    ''' Clears the selection in both views and in the shared SelectedObjects list, and disables
    ''' menus that need a selection. Both windows and their OpenGL controls are then invalidated and
    ''' repainted.
    ''' </summary>
    Private Sub ClearSelection()
        Form1.DrawControl1.ClearSelection()
        Form2.DrawControl1.ClearSelection()
        SelectObjects(True, Nothing)

        mnuItemLinearMember.Enabled = False
        mnuItemDesignLocs1Member.Enabled = False
        mnuItemCompBeamResults.Enabled = False
        SelectedObjects.Clear()
        Form1.Refresh()
        Form2.Refresh()
        Form1.DrawControl1.OpenGLControlProfessional1.Invalidate()
        Form2.DrawControl1.OpenGLControlProfessional1.Invalidate()
        Form1.DrawControl1.OpenGLControlProfessional1.Refresh()
        Form2.DrawControl1.OpenGLControlProfessional1.Refresh()

    End Sub

    ''' <summary>
    ''' Hands every composite beam to the results dialog. The ID to show comes from the last
    ''' selected composite beam in list order, or stays "" when none is selected. The dialog is
    ''' modal.
    ''' </summary>
    Private Sub ShowCompositeBeamDesignResults()

        Dim resultsform As New frmCompBeamDesign

        resultsform.CompositeLinearMembers = New ArrayList
        Dim i As Integer

        Dim id As String = ""

        For i = 0 To Model.LinearMemberList.Count - 1
            Dim member As LinearMember = CType(Model.LinearMemberList(i), LinearMember)
            If member.Type = "Beam" And member.IsComposite Then
                resultsform.CompositeLinearMembers.Add(member)

                If member.IsSelected Then
                    id = member.CompositeBeam.Beam.ID
                End If

            End If

        Next

        resultsform.ShowCompositeBeamID = id

        resultsform.ShowDialog()
    End Sub


    ''' <summary>
    ''' Reads data.lic from the parent of the startup folder; for example, a startup folder of
    ''' C:\App\bin gives C:\App\data.lic. A valid license with ECPraxis set makes each demo flag the
    ''' inverse of its library flag. Every other outcome, including any exception, sets both demo
    ''' flags and both library flags to True.
    ''' </summary>
    Private Sub SetProgramMode(Optional ByVal ShowMessages As Boolean = False)
        Try
            Dim licensed As Boolean
            Dim validator As New LicenseValidator.Validator

            ' If the startup path has no backslash, LastIndexOf returns −1 and Substring throws,
            ' which the Catch turns into demo mode.
            licensed = validator.Validate(Application.StartupPath.Substring(0, Application.StartupPath.LastIndexOf("\")) & "\data.lic")

            ECPraxis3JLibraryInstalled = validator.ECPraxis3JForEtabs
            CompositeLibraryInstalled = validator.ZalneLix

            If licensed And validator.ECPraxis Then
                licensed = True
                Demo_3J = Not ECPraxis3JLibraryInstalled
                Demo_4B = Not CompositeLibraryInstalled

                Exit Sub
            Else
                If ShowMessages Then
                    MessageBox.Show(resMan.GetString("LicenseNotFound", language), resMan.GetString("Warning", language), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                licensed = False
                Demo_3J = True
                Demo_4B = True
                ECPraxis3JLibraryInstalled = True
                CompositeLibraryInstalled = True
                Exit Sub

            End If


        Catch

            If ShowMessages Then
                MessageBox.Show(resMan.GetString("LicenseNotFound", language), resMan.GetString("Warning", language), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Demo_3J = True
            Demo_4B = True
            ECPraxis3JLibraryInstalled = True
            CompositeLibraryInstalled = True
        End Try

    End Sub

    ''' <summary>
    ''' Builds an EC3Lib check for one selected member: the first selected beam, else column, else
    ''' brace. If nothing is selected, it returns at once. It then shows the library's report.
    ''' </summary>
    Private Sub mnuItemEC3Design_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemEC3Design.Click

        'check selected linear member
        If (Model.GetSelectedBeams.Count + Model.GetSelectedColumns.Count + Model.GetSelectedBraces.Count) = 0 Then
            Exit Sub
        End If

        Dim member As ModelDB.LinearMember
        If Model.GetSelectedBeams.Count > 0 Then
            member = CType(Model.GetSelectedBeams.Item(0), ModelDB.LinearMember)
        ElseIf Model.GetSelectedColumns.Count > 0 Then
            member = CType(Model.GetSelectedColumns.Item(0), ModelDB.LinearMember)
        ElseIf Model.GetSelectedBraces.Count > 0 Then
            member = CType(Model.GetSelectedBraces.Item(0), ModelDB.LinearMember)
        End If

        Dim mySectionI As New EC3Lib.SectionGeometryIRolled

        With mySectionI
            ' Lengths are scaled by 1000. Area, inertia and section moduli use 1000 raised to
            ' their dimension (10^6, 10^12, 10^9), and stresses are divided by 1000.
            .b = member.Section.bfo * 1000.0#
            .h = member.Section.h * 1000.0#
            .r = 12
            .tf = member.Section.tfo * 1000.0#
            .tw = member.Section.tw * 1000.0#
        End With

        'definir los coeficientes parciales de seguridad y la resistencia del acero 
        Dim mySectionStress As New EC3Lib.SectionDesignStressParams
        With mySectionStress
            .fy = member.Material.SteelFy / 1000.0#
            .fu = member.Material.SteelFu / 1000.0#
            .gammaM0 = 1.0#
            .gammaM1 = 1.0#
            .gammaM2 = 1.25

        End With
        Dim mySectionForces As New EC3Lib.SectionLoads
        Dim mySectionInertia As New EC3Lib.SectionInertia

        With mySectionInertia
            .A = member.Section.Area * 1000000.0#

            .Iy = member.Section.I33 * 1000000000000.0#

            .Iz = member.Section.I22 * 1000000000000.0#

            Dim tempg, tempk As Double

            ' tempk simplifies to h − tf, the distance between flange mid-planes. tempg is always
            ' 0.5 because both ratios are 1, so Iw = tempk²·b³·tf/24. Example: h = 300, b = 150,
            ' tf = 10 gives tempk = 290 and Iw ≈ 1.183e11.
            tempk = (mySectionI.h - 2.0# * mySectionI.tf + 0.5 * (mySectionI.tf + mySectionI.tf))
            tempg = 1.0# / (1.0# + (mySectionI.b / mySectionI.b) ^ 3 * (mySectionI.tf / mySectionI.tf))
            .Iw = tempk * tempk * mySectionI.b * mySectionI.b * mySectionI.b * mySectionI.tf * tempg / 12.0#


            ' It sums b·tf³ for each flange and tempk·tw³ for the web, then divides by 3. Example:
            ' b = 150, tf = 10, tw = 6, tempk = 290 gives (150000 + 150000 + 62640)/3 = 120880.
            .It = (mySectionI.b * mySectionI.tf * mySectionI.tf * mySectionI.tf + mySectionI.b * mySectionI.tf * mySectionI.tf * mySectionI.tf + tempk * mySectionI.tw * mySectionI.tw * mySectionI.tw) / 3.0

            ' The elastic moduli divide each inertia by the extreme-fibre distance, h/2 or bfo/2.
            .Wely = member.Section.I33 / (member.Section.h / 2.0#) * 1000000000.0#
            .Welz = member.Section.I22 / (member.Section.bfo / 2.0#) * 1000000000.0#
            .Wply = member.Section.Z33 * 1000000000.0#
            .Wplz = member.Section.Z22 * 1000000000.0#

            .yg = 0
            .ys = 0
            .zg = 0
            .zs = 0
        End With

        Dim myMember As New EC3Lib.EC3Designer

        With myMember

            .Member.Inertia = mySectionInertia

            .Member.Section = mySectionI
            .StressParams = mySectionStress

            .L = member.Length * 1000.0#
            .Lcr = member.Length * 1000.0#
            ' Members typed "Column" get the two-moment-diagram option; every other type gets
            ' Simple.
            If member.Type = "Column" Then  'Columns assume two moment diagrams
                .Cmi0MomentDiagram = EC3Lib.EnumCmi0MomentDiagram.Two_MomentDiagrams
            Else
                .Cmi0MomentDiagram = EC3Lib.EnumCmi0MomentDiagram.Simple
            End If

        End With

        Dim force As Force
        Dim MyMax As Double = Double.MinValue
        Dim MzMax As Double = Double.MinValue
        ' Each force overwrites myMember.Loads, so ShowReport sees the values from the final entry
        ' in member.Forces, with N set to −P.
        For Each force In member.Forces
            myMember.Loads.N = -force.P * 1000.0#
            myMember.Loads.My = force.M3 * 1000000.0#
            myMember.Loads.Mz = force.M2 * 1000000.0#
            myMember.Loads.Vy = force.V3 * 1000.0#
            myMember.Loads.Vz = force.V2 * 1000.0#
            If myMember.Loads.My > MyMax Then MyMax = myMember.Loads.My
            If myMember.Loads.Mz > MzMax Then MzMax = myMember.Loads.Mz
        Next

        myMember.ShowReport(Application.StartupPath & "\Ec3Report.rpt")


    End Sub


    ''' <summary>
    ''' Opens demobuilding.ecp from the startup folder and exits the application if
    ''' DemoBuildingIsOpen rejects the loaded model.
    ''' </summary>
    Private Sub OpenDemoBuilding()
        Dim demoFileName As String = ""
        MessageBox.Show(resMan.GetString("DemoMsg", language), "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        demoFileName = Application.StartupPath & "\demobuilding.ecp"
        OpenECPFile(demoFileName)
        If Not DemoBuildingIsOpen() Then
            MessageBox.Show(resMan.GetString("InvalidDemoBuilding", language), resMan.GetString("ErrorEncountered", language), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the file name ends with demobuilding.ecp, the member, area and load
    ''' counts match fixed values, and Nodes(33) has Y = 18. Otherwise the function ends with VB's
    ''' default of False. The And operators do not short-circuit, so Nodes(33) is read even when the
    ''' counts differ.
    ''' </summary>
    Private Function DemoBuildingIsOpen() As Boolean
        If Model Is Nothing Then
            Return False
        ElseIf CurrentECPFileName.EndsWith("demobuilding.ecp") And Model.LinearMemberList.Count = 264 And _
                                                                            Model.AreaElementList.Count = 33 And _
                                                                            Model.Loads.Count = 34 And _
                                                                            CType(Model.Nodes(33), Node).Y = 18 Then
            Return True
        End If

    End Function


    ''' <summary>
    ''' Sets the type of every selected member, then redraws so the new type shows in both views.
    ''' The Brace and Column handlers below follow the same pattern.
    ''' </summary>
    Private Sub mnuItemBeam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemBeam.Click

        For Each member As LinearMember In Model.LinearMemberList
            If member.IsSelected Then
                member.Type = "Beam"
            End If
        Next

        DesignReload()
    End Sub

    ''' <summary>
    ''' Same pattern as the Beam handler, with "Brace".
    ''' </summary>
    Private Sub mnuItemBrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemBrace.Click

        For Each member As LinearMember In Model.LinearMemberList
            If member.IsSelected Then
                member.Type = "Brace"
            End If
        Next

        DesignReload()
    End Sub

    ''' <summary>
    ''' Same pattern, with "Column"; a column then gets the two-moment-diagram option in the EC3
    ''' check.
    ''' </summary>
    Private Sub mnuItemColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemColumn.Click

        For Each member As LinearMember In Model.LinearMemberList
            If member.IsSelected Then
                member.Type = "Column"
            End If
        Next

        DesignReload()
    End Sub


End Class
