' Shows a read-only view of one linear structural member passed in through SelectedObject. The
' caller sets SelectedObject and then calls SetData, which casts it to LinearMember, copies its
' geometry, restraints, material, releases, section and loads into the form's controls, and sets
' up the composite-beam tab. Load translates captions through GetLocale and removes the composite
' tab when that library is absent. Picking a load in the list fills the force boxes from the same
' member that SetData kept in lm. Option Compare Text makes string tests such as Type = "Beam"
' ignore case.
Option Compare Text
Imports ModelDB
Public Class frmProperties
    Public SelectedObject As Object
    ''' <summary>
    ''' Kept by SetData so that lstForces_SelectedIndexChanged can read the member's Forces list
    ''' later; it is Nothing until SetData runs.
    ''' </summary>
    Dim lm As ModelDB.LinearMember
#Region "FORM LOAD"
    Private Sub frmProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set on load, before SetData hands the composite beam to the property grid.
        ZalneLix.NewPropertyDescriptor.PropIsReadOnly = True
        GetLocale()
        If MainForm.CompositeLibraryInstalled = False Then
            ' MiniTab refers to the same control as Tabs, so removing the page here changes the
            ' Tabs control that is shown.
            MiniTab = Tabs
            Dim tempTabPages As New TabControl.TabPageCollection(MiniTab)
            tempTabPages = MiniTab.TabPages
            tempTabPages.Remove(MiniTab.TabPages("tabCompositeBeam"))
            Me.Controls.Remove(Tabs)
            Me.Controls.Add(MiniTab)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Shares its reference with Tabs once any of the tab-trimming branches has run.
    ''' </summary>
    Dim MiniTab As TabControl
#Region "SET FORM DATA"
    ''' <summary>
    ''' Requires SelectedObject to hold a LinearMember, because the implicit cast on the next line
    ''' fails for any other object.
    ''' </summary>
    Public Sub SetData()
        lm = SelectedObject

        txtStory.Text = lm.Story.Name
        txtLabel.Text = lm.Label
        ' Numeric values are rounded to three decimals before display, so a length of 4.56789
        ' shows as 4.568.
        txtLength.Text = Math.Round(lm.Length, 3)
        txtType.Text = lm.Type
        ' Because of Option Compare Text, a Type of "beam" or "BEAM" also takes this branch.
        If lm.Type = "Beam" Then
            lblCompositeBeam.Enabled = True
            chkCompositeBeam.Enabled = True
            chkCompositeBeam.Checked = lm.IsComposite

            'removes the Composite Beam Tab if beam is regular RC.
            If lm.IsComposite = False And MainForm.CompositeLibraryInstalled = True Then
                MiniTab = Tabs
                Dim tempTabPages As New TabControl.TabPageCollection(MiniTab)
                tempTabPages = MiniTab.TabPages
                ' The Nothing check lets SetData run more than once on the same form after the
                ' page has already been removed.
                If MiniTab.TabPages("tabCompositeBeam") IsNot Nothing Then tempTabPages.Remove(MiniTab.TabPages("tabCompositeBeam"))
                Me.Controls.Remove(Tabs)
                Me.Controls.Add(MiniTab)
            End If
        Else
            ' Non-beam members never show the composite tab, and the checkbox is cleared and
            ' disabled.
            If MainForm.CompositeLibraryInstalled = True Then
                MiniTab = Tabs
                Dim tempTabPages As New TabControl.TabPageCollection(MiniTab)
                tempTabPages = MiniTab.TabPages
                If MiniTab.TabPages("tabCompositeBeam") IsNot Nothing Then tempTabPages.Remove(MiniTab.TabPages("tabCompositeBeam"))
                Me.Controls.Remove(Tabs)
                Me.Controls.Add(MiniTab)
                lblCompositeBeam.Enabled = False
                chkCompositeBeam.Enabled = False
                chkCompositeBeam.Checked = False
            End If
        End If

        txtLocalAxisAngle.Text = lm.LocalAxisAngle
        txtIX.Text = Math.Round(lm.INode.X, 3)
        txtIY.Text = Math.Round(lm.INode.Y, 3)
        txtIZ.Text = Math.Round(lm.INode.Z, 3)
        txtJX.Text = Math.Round(lm.JNode.X, 3)
        txtJY.Text = Math.Round(lm.JNode.Y, 3)
        txtJZ.Text = Math.Round(lm.JNode.Z, 3)
        chkIRX.Checked = lm.INode.NodeRestraints.RX
        chkIRY.Checked = lm.INode.NodeRestraints.RY
        chkIRZ.Checked = lm.INode.NodeRestraints.RZ
        chkIUX.Checked = lm.INode.NodeRestraints.UX
        chkIUY.Checked = lm.INode.NodeRestraints.UY
        chkIUZ.Checked = lm.INode.NodeRestraints.UZ
        chkJRX.Checked = lm.JNode.NodeRestraints.RX
        chkJRY.Checked = lm.JNode.NodeRestraints.RY
        chkJRZ.Checked = lm.JNode.NodeRestraints.RZ
        chkJUX.Checked = lm.JNode.NodeRestraints.UX
        chkJUY.Checked = lm.JNode.NodeRestraints.UY
        chkJUZ.Checked = lm.JNode.NodeRestraints.UZ
        txtMaterial.Text = lm.Material.Material
        txtMass.Text = Math.Round(lm.Material.Mass, 3)
        txtWeight.Text = Math.Round(lm.Material.Weight, 3)
        txtE.Text = Math.Round(lm.Material.E, 3)
        txtPoisson.Text = Math.Round(lm.Material.Poisson, 3)
        txtG.Text = Math.Round(lm.Material.G, 3)
        txtThermalCoeff.Text = Math.Round(lm.Material.ThermCoeff, 3)
        txtSteelFy.Text = Math.Round(lm.Material.SteelFy, 3)
        txtSteelFu.Text = Math.Round(lm.Material.SteelFu, 3)
        txtConcFc.Text = Math.Round(lm.Material.ConcFc, 3)
        txtRebarFys.Text = Math.Round(lm.Material.RebarFys, 3)
        chkIM2.Checked = lm.Release.IM2
        chkIM3.Checked = lm.Release.IM3
        chkIP.Checked = lm.Release.IP
        chkIT.Checked = lm.Release.IT
        chkIV2.Checked = lm.Release.IV2
        chkIV3.Checked = lm.Release.IV3
        chkJM2.Checked = lm.Release.JM2
        chkJM3.Checked = lm.Release.JM3
        chkJP.Checked = lm.Release.JP
        chkJT.Checked = lm.Release.JT
        chkJV2.Checked = lm.Release.JV2
        chkJV3.Checked = lm.Release.JV3
        txtName.Text = lm.Section.Name
        chkWelded.Checked = lm.Section.Welded
        txtH.Text = Math.Round(lm.Section.h, 3)
        txtBfo.Text = Math.Round(lm.Section.bfo, 3)
        txtTfo.Text = Math.Round(lm.Section.tfo, 3)
        txtTw.Text = Math.Round(lm.Section.tw, 3)
        txtBfu.Text = Math.Round(lm.Section.bfu, 3)
        txtTfu.Text = Math.Round(lm.Section.tfu, 3)
        txtArea.Text = Math.Round(lm.Section.Area, 3)
        txtTorsion.Text = Math.Round(lm.Section.TorsionConst, 3)
        txtI33.Text = Math.Round(lm.Section.I33, 3)
        txtI22.Text = Math.Round(lm.Section.I22, 3)
        txtA3.Text = Math.Round(lm.Section.A3, 3)
        txtA2.Text = Math.Round(lm.Section.A2, 3)
        txtS33.Text = Math.Round(lm.Section.S33, 3)
        txtS22.Text = Math.Round(lm.Section.S22, 3)
        txtR33.Text = Math.Round(lm.Section.R33, 3)
        txtR22.Text = Math.Round(lm.Section.R22, 3)
        Dim I As Integer
        Dim ForceText As String
        lstForces.Items.Clear()
        ' Items are added in the same order as lm.Forces, so a list index is also an index into
        ' Forces; the selection handler relies on that match.
        For I = 0 To lm.Forces.Count - 1
            ForceText = "Load: " & CType(lm.Forces(I), Force).Load & ", Loc: " & Math.Round(CType(lm.Forces(I), Force).Loc, 3)
            lstForces.Items.Add(ForceText)
        Next

        'populate composite beam data
        If lm.Type = "Beam" Then
            ' The thread culture and the library language are set before the grid receives the
            ' object, so the grid reads it under the chosen language.
            System.Threading.Thread.CurrentThread.CurrentUICulture = MainForm.language
            ZalneLix.Localization.language = MainForm.language

            pgdCompositeBeam.SelectedObject = lm.CompositeBeam
        End If

    End Sub
#End Region
    ''' <summary>
    ''' Translates the form caption, every tab page title and the labels, using each control's Name
    ''' as the resource key.
    ''' </summary>
    Public Sub GetLocale()
        Me.Text = MainForm.resMan.GetString("ObjectProperties", MainForm.language)

        'tabs
        Dim tempTabPage As TabPage
        For Each tempTabPage In Tabs.TabPages
            tempTabPage.Text = MainForm.resMan.GetString(tempTabPage.Name, MainForm.language)

            'change stuff in tabs
            Dim tempControl As Control
            For Each tempControl In tempTabPage.Controls
                ' Only labels placed directly on a tab page are translated, and a Tag of "No"
                ' keeps a label's design-time text; labels inside nested containers are not
                ' reached.
                If tempControl.GetType().Name = "Label" And Not tempControl.Tag = "No" Then tempControl.Text = MainForm.resMan.GetString(tempControl.Name, MainForm.language)
            Next
        Next

        'change stuff on the form
        Dim tempOtherControl As Control
        For Each tempOtherControl In Me.Controls
            ' Form-level labels are translated without the Tag check, so a "No" tag has no effect
            ' here.
            If tempOtherControl.GetType().Name = "Label" Then tempOtherControl.Text = MainForm.resMan.GetString(tempOtherControl.Name, MainForm.language)
        Next


    End Sub

    Private Sub lstForces_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstForces.SelectedIndexChanged
        Dim select_index As Integer
        Dim f As Force

        'The SelectedIndexChanged event will be raised only if the selection is being
        'changed and allowed to update in the listbox.

        'SelectedIndex  Zero-based index of the currently selected item. A value
        'of negative one (-1) is returned if no item is currently selected.

        select_index = lstForces.SelectedIndex
        ' Clearing the list in SetData can raise this event with an index of -1; returning here
        ' avoids indexing Forces with it.
        If select_index < 0 Then Exit Sub
        ' Uses the list index as a Forces index, which holds only while the list still matches the
        ' member that SetData loaded.
        f = lm.Forces(select_index)
        txtLoad.Text = f.Load
        txtLoc.Text = Math.Round(f.Loc, 3)
        txtP.Text = Math.Round(f.P, 3)
        txtV2.Text = Math.Round(f.V2, 3)
        txtV3.Text = Math.Round(f.V3, 3)
        txtT.Text = Math.Round(f.T, 3)
        txtM2.Text = Math.Round(f.M2, 3)
        txtM3.Text = Math.Round(f.M3, 3)

    End Sub
End Class
