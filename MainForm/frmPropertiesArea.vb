' Shows a read-only, localized view of one area element's geometry, section, corner nodes and,
' where available, its decking data. Load marks property descriptors read-only, translates
' captions through GetLocale, and drops the decking tab when the composite library is absent. The
' caller must assign SelectedObject and then call SetData, which fills the fields and selects the
' first corner. That selection raises cmbNodes_SelectedIndexChanged, which relies on the shared ae
' field that SetData set just before.
Option Compare Text
Imports ECPraxis3JForEtabs
Imports ModelDB
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports System.Threading
Imports ZalneLix
Imports System.Windows.Forms
Imports System.Drawing.Color
Imports System.Drawing.Design


''' <summary>
''' SelectedObject is cast to AreaElement in SetData, so it must hold one before SetData is called.
''' </summary>
Public Class frmPropertiesArea
    Public SelectedObject As Object
    Dim ae As AreaElement
    Private MiniTab As TabControl


	''' <summary>
	''' Runs before SetData, so captions are translated before any values appear.
	''' </summary>
	Private Sub frmProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NewPropertyDescriptor.PropIsReadOnly = True
		GetLocale()
		If Not MainForm.CompositeLibraryInstalled Then
			MiniTab = Tabs
			Dim tc = New System.Windows.Forms.TabControl.TabPageCollection(MiniTab)
			tc = MiniTab.TabPages
			' The decking page is found by its key "tabDecking"; if no page has that key, nothing
			' is removed.
			tc.Remove(MiniTab.TabPages("tabDecking"))
			Me.Controls.Remove(Tabs)
			Me.Controls.Add(MiniTab)

		End If
	End Sub

    ''' <summary>
    ''' Values are shown rounded to three decimals; for example, 12.34567 displays as 12.346.
    ''' </summary>
    Public Sub SetData()
        'Set Shell Geometry
        ae = SelectedObject
        txtStory.Text = ae.Story
        txtLabel.Text = ae.Area
        txtAreaType.Text = ae.AreaType
        txtDiaphragm.Text = ae.Diaphragm
        txtLocalAxis.Text = (Math.Round(ae.LocalAxis, 3))
        txtNumCorners.Text = (Math.Round(ae.NumCorners, 3))
        txtObjectArea.Text = (Math.Round(ae.ObjectArea, 3))
        txtPerimeter.Text = (Math.Round(ae.Perimeter, 3))
        txtCentroidX.Text = (Math.Round(ae.CentroidX, 3))
        txtCentroidY.Text = (Math.Round(ae.CentroidY, 3))
        txtCentroidZ.Text = (Math.Round(ae.CentroidZ, 3))
        txtPolarInertia.Text = (Math.Round(ae.PolarInertia, 3))

        txtAs1.Text = ae.SlabGeometry.As1_m
        txtAs2.Text = ae.SlabGeometry.As2_m
        txtZs1.Text = ae.SlabGeometry.zs1
        txtZs2.Text = ae.SlabGeometry.zs2
        Dim x As Integer
        ' Adds one combo entry per corner, labelled "Point 1", "Point 2" and so on from the
        ' localized "tabPoint" string.
        For x = 1 To ae.NumCorners
            cmbNodes.Items.Add(MainForm.resMan.GetString("tabPoint") & " " & x)
        Next
        ' Needs at least one corner; this assignment fires the node handler for the first corner.
        cmbNodes.SelectedIndex = 0

        txtSection.Text = ae.Section
        Select Case ae.SectionType
            Case eAreaElementSectionType.Decking
                txtSectionType.Text = MainForm.resMan.GetString("mnuItemDeck", MainForm.language)
            Case eAreaElementSectionType.Slab
                txtSectionType.Text = MainForm.resMan.GetString("mnuItemSlab", MainForm.language)
            Case eAreaElementSectionType.Wall
                txtSectionType.Text = MainForm.resMan.GetString("mnuItemWall", MainForm.language)
        End Select

        ' Decking data shows only when both geometries exist; otherwise the grid and picture are
        ' hidden and the not-composite label is shown.
        If ae.DeckGeometry IsNot Nothing And ae.SlabGeometry IsNot Nothing Then
            ' Switches the UI culture so the property grid's localized texts follow the
            ' application language.
            Thread.CurrentThread.CurrentUICulture = MainForm.language
            If ae.SlabGeometry.CompositeSlab Then
                pgdSection.Visible = True
                PictureBox2.Visible = True
                lblDeckingNotComposite.Visible = False
            Else
                pgdSection.Visible = False
                PictureBox2.Visible = False
                lblDeckingNotComposite.Visible = True
            End If

            ' Loads "Properties" resource files from the application's own folder.
            Dim rm As System.Resources.ResourceManager = System.Resources.ResourceManager.CreateFileBasedResourceManager("Properties", My.Application.Info.DirectoryPath, Nothing)

            pgdSection.CommandsForeColor = Black
            pgdSection.PropertySort = PropertySort.Alphabetical
            pgdSection.ToolbarVisible = False
            Dim d As DeckSectionGeometry = ae.DeckGeometry
            Dim sl As SlabSectionGeometry = ae.SlabGeometry
            Localization.rm = rm
            Localization.language = MainForm.language
            Localization.rm = rm
            Localization.language = MainForm.language

            ' Wraps both geometries in a Decking object so the grid can display them together.
            pgdSection.SelectedObject = New Decking(d, sl)
        Else
            pgdSection.Visible = False
            PictureBox2.Visible = False
            lblDeckingNotComposite.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Each caption's resource key is its control's Name. Because of Option Compare Text, the
    ''' "Label" and "No" tests ignore case.
    ''' </summary>
    Public Sub GetLocale()
        Me.Text = MainForm.resMan.GetString("ObjectProperties", MainForm.language)
        Dim ctrl As Control
        Dim tempTabPage As TabPage
        For Each tempTabPage In Tabs.TabPages
            tempTabPage.Text = MainForm.resMan.GetString(tempTabPage.Name, MainForm.language)
            ' Only direct children of each tab page are checked, and labels tagged "No" keep their
            ' designer text.
            For Each ctrl In tempTabPage.Controls
                If ctrl.GetType.Name = "Label" And Not ctrl.Tag = "No" Then
                    ctrl.Text = MainForm.resMan.GetString(ctrl.Name, MainForm.language)
                End If
            Next
        Next
        For Each ctrl In Controls
            ' Labels placed directly on the form are always translated, whatever their Tag.
            If ctrl.GetType.Name = "Label" Then ctrl.Text = MainForm.resMan.GetString(ctrl.Name, MainForm.language)
        Next
    End Sub

    Private Sub cmbNodes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNodes.SelectedIndexChanged
        ' The combo index maps directly to NodesList, so entry "Point 1" reads item 0.
        Dim nd As Node = CType(ae.NodesList.Item(cmbNodes.SelectedIndex), Node)
        txtX1.Text = Math.Round(nd.X, 3)
        txtY1.Text = Math.Round(nd.Y, 3)
        txtZ1.Text = Math.Round(nd.Z, 3)

        ' Restraint flags are copied one to one into the check boxes: R for rotations and U for
        ' translations.
        chkRX1.Checked = nd.NodeRestraints.RX
        chkRY1.Checked = nd.NodeRestraints.RY
        chkRZ1.Checked = nd.NodeRestraints.RZ

        chkUX1.Checked = nd.NodeRestraints.UX
        chkUY1.Checked = nd.NodeRestraints.UY
        chkUZ1.Checked = nd.NodeRestraints.UZ

    End Sub


End Class
