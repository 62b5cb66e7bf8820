Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel
        Me.Menu = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemImport = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemMode = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItem3D = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemElevation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemStories = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemLanguage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemEN = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemEL = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemLineType = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemBraces = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemColumns = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemBeams = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemFrameSection = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemAreaType = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemWall = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemDeck = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemSlab = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemAreaSection = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemObjectLabel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAssign = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemLinearMember = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemDesignAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemBeam = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemBrace = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemColumn = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemDesignCompBeam = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemRemoveCompBeam = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemCompositeData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemAreaElement = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemSteelPref = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemCompositeBeamPref = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemProjectInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemDesignLocs1Member = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemDesignLocsAllMembers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDesign = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemSteelConnections = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemAutoConnDesign = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemDesignResults = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemSelectedConnDesign = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemCompositeBeams = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemCompBeamDesign = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemCompBeamResults = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemEC3Design = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemSteelConnAutoAnalysis = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemCalculationReport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemPrintCompBeam = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemUserManual = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTechNotes = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSteelConnectionDesignReference = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReferenceComposite = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuItemAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.Status = New System.Windows.Forms.StatusStrip
        Me.StatusProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.OutputBox = New System.Windows.Forms.RichTextBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.ECPraxisOpen = New System.Windows.Forms.OpenFileDialog
        Me.ECPraxisSave = New System.Windows.Forms.SaveFileDialog
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.tsbAutoConnDesign = New System.Windows.Forms.ToolStripButton
        Me.tsbDesignResults = New System.Windows.Forms.ToolStripButton
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSelectedConnDesign = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbItemCompBeamDesign = New System.Windows.Forms.ToolStripButton
        Me.tsbBeamForm = New System.Windows.Forms.ToolStripButton
        Me.tsbCompBeamPrint = New System.Windows.Forms.ToolStripButton
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsbImport = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton
        Me.tsbSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbLockModel = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbZoom = New System.Windows.Forms.ToolStripButton
        Me.tsbPan = New System.Windows.Forms.ToolStripButton
        Me.tsbRotate = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbZoomFit = New System.Windows.Forms.ToolStripButton
        Me.tsbZoomWindow = New System.Windows.Forms.ToolStripButton
        Me.tsbIsometric = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbFrontView = New System.Windows.Forms.ToolStripButton
        Me.tsbSideView = New System.Windows.Forms.ToolStripButton
        Me.tsbTopView = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbWireFrame = New System.Windows.Forms.ToolStripButton
        Me.tsbShaded = New System.Windows.Forms.ToolStripButton
        Me.tsbShadedEdges = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbParallel = New System.Windows.Forms.ToolStripButton
        Me.tsbPerspective = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSelectNode = New System.Windows.Forms.ToolStripButton
        Me.tsbSelectLine = New System.Windows.Forms.ToolStripButton
        Me.tsbSelectArea = New System.Windows.Forms.ToolStripButton
        Me.tsbClearSelection = New System.Windows.Forms.ToolStripButton
        Me.tsbInvertSelection = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbUp = New System.Windows.Forms.ToolStripButton
        Me.tsbDown = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbStory = New System.Windows.Forms.ToolStripButton
        Me.tsbElev = New System.Windows.Forms.ToolStripButton
        Me.tsb3D = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbChangeColor = New System.Windows.Forms.ToolStripButton
        Me.tsbReloadDrawing = New System.Windows.Forms.ToolStripButton
        Me.Menu.SuspendLayout()
        Me.Status.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Microsoft Office Access 97-2003 Database (*.mdb)|*.mdb|All files (*.*)|*.*"
        '
        'BottomToolStripPanel
        '
        Me.BottomToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.BottomToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'TopToolStripPanel
        '
        Me.TopToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TopToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'RightToolStripPanel
        '
        Me.RightToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.RightToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'LeftToolStripPanel
        '
        Me.LeftToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LeftToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'ContentPanel
        '
        Me.ContentPanel.Size = New System.Drawing.Size(150, 150)
        '
        'Menu
        '
        Me.Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuView, Me.mnuSelect, Me.mnuAssign, Me.mnuOptions, Me.mnuActions, Me.mnuDesign, Me.mnuPrint, Me.mnuHelp})
        Me.Menu.Location = New System.Drawing.Point(0, 0)
        Me.Menu.Name = "Menu"
        Me.Menu.Size = New System.Drawing.Size(994, 24)
        Me.Menu.TabIndex = 6
        Me.Menu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemImport, Me.ToolStripSeparator18, Me.mnuItemOpen, Me.mnuItemSave, Me.mnuItemSaveAs, Me.ToolStripMenuItem1, Me.mnuItemExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Tag = "Localizable"
        Me.mnuFile.Text = "File"
        '
        'mnuItemImport
        '
        Me.mnuItemImport.Image = My.Resources.Icons.Import
        Me.mnuItemImport.Name = "mnuItemImport"
        Me.mnuItemImport.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuItemImport.Size = New System.Drawing.Size(195, 22)
        Me.mnuItemImport.Tag = "Localizable"
        Me.mnuItemImport.Text = "Import..."
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(192, 6)
        '
        'mnuItemOpen
        '
        Me.mnuItemOpen.Image = My.Resources.Icons.open_document24
        Me.mnuItemOpen.Name = "mnuItemOpen"
        Me.mnuItemOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuItemOpen.Size = New System.Drawing.Size(195, 22)
        Me.mnuItemOpen.Text = "Open..."
        '
        'mnuItemSave
        '
        Me.mnuItemSave.Enabled = False
        Me.mnuItemSave.Image = My.Resources.Icons.Save
        Me.mnuItemSave.Name = "mnuItemSave"
        Me.mnuItemSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuItemSave.Size = New System.Drawing.Size(195, 22)
        Me.mnuItemSave.Tag = "Localizable"
        Me.mnuItemSave.Text = "Save"
        '
        'mnuItemSaveAs
        '
        Me.mnuItemSaveAs.Enabled = False
        Me.mnuItemSaveAs.Name = "mnuItemSaveAs"
        Me.mnuItemSaveAs.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                        Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuItemSaveAs.Size = New System.Drawing.Size(195, 22)
        Me.mnuItemSaveAs.Text = "Save As..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(192, 6)
        '
        'mnuItemExit
        '
        Me.mnuItemExit.Image = My.Resources.Icons.close_window_24
        Me.mnuItemExit.Name = "mnuItemExit"
        Me.mnuItemExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.mnuItemExit.Size = New System.Drawing.Size(195, 22)
        Me.mnuItemExit.Text = "Exit"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemRefresh, Me.mnuItemMode, Me.ToolStripSeparator11, Me.mnuItemLanguage})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 20)
        Me.mnuView.Tag = "Localizable"
        Me.mnuView.Text = "View"
        '
        'mnuItemRefresh
        '
        Me.mnuItemRefresh.Enabled = False
        Me.mnuItemRefresh.Image = My.Resources.Icons.refresh_doc24
        Me.mnuItemRefresh.Name = "mnuItemRefresh"
        Me.mnuItemRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuItemRefresh.Size = New System.Drawing.Size(132, 22)
        Me.mnuItemRefresh.Tag = "Localizable"
        Me.mnuItemRefresh.Text = "Refresh"
        '
        'mnuItemMode
        '
        Me.mnuItemMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItem3D, Me.mnuItemElevation, Me.mnuItemStories})
        Me.mnuItemMode.Enabled = False
        Me.mnuItemMode.Name = "mnuItemMode"
        Me.mnuItemMode.Size = New System.Drawing.Size(132, 22)
        Me.mnuItemMode.Tag = "Localizable"
        Me.mnuItemMode.Text = "Set view"
        '
        'mnuItem3D
        '
        Me.mnuItem3D.Enabled = False
        Me.mnuItem3D.Image = My.Resources.Icons.mdi_cascade24
        Me.mnuItem3D.Name = "mnuItem3D"
        Me.mnuItem3D.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.mnuItem3D.Size = New System.Drawing.Size(152, 22)
        Me.mnuItem3D.Tag = "Localizable"
        Me.mnuItem3D.Text = "3D"
        '
        'mnuItemElevation
        '
        Me.mnuItemElevation.Enabled = False
        Me.mnuItemElevation.Image = My.Resources.Icons.select24_inv
        Me.mnuItemElevation.Name = "mnuItemElevation"
        Me.mnuItemElevation.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.mnuItemElevation.Size = New System.Drawing.Size(152, 22)
        Me.mnuItemElevation.Tag = "Localizable"
        Me.mnuItemElevation.Text = "Elevations"
        '
        'mnuItemStories
        '
        Me.mnuItemStories.Enabled = False
        Me.mnuItemStories.Image = My.Resources.Icons.select24
        Me.mnuItemStories.Name = "mnuItemStories"
        Me.mnuItemStories.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.mnuItemStories.Size = New System.Drawing.Size(152, 22)
        Me.mnuItemStories.Tag = "Localizable"
        Me.mnuItemStories.Text = "Stories"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(129, 6)
        '
        'mnuItemLanguage
        '
        Me.mnuItemLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemEN, Me.mnuItemEL})
        Me.mnuItemLanguage.Name = "mnuItemLanguage"
        Me.mnuItemLanguage.Size = New System.Drawing.Size(132, 22)
        Me.mnuItemLanguage.Text = "Language"
        '
        'mnuItemEN
        '
        Me.mnuItemEN.Name = "mnuItemEN"
        Me.mnuItemEN.Size = New System.Drawing.Size(138, 22)
        Me.mnuItemEN.Text = "English (EN)"
        '
        'mnuItemEL
        '
        Me.mnuItemEL.Name = "mnuItemEL"
        Me.mnuItemEL.Size = New System.Drawing.Size(138, 22)
        Me.mnuItemEL.Text = "Greek (EL)"
        '
        'mnuSelect
        '
        Me.mnuSelect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemAll, Me.ToolStripSeparator8, Me.mnuItemLineType, Me.mnuItemFrameSection, Me.ToolStripSeparator9, Me.mnuItemAreaType, Me.mnuItemAreaSection, Me.ToolStripSeparator10, Me.mnuItemObjectLabel})
        Me.mnuSelect.Enabled = False
        Me.mnuSelect.Name = "mnuSelect"
        Me.mnuSelect.Size = New System.Drawing.Size(50, 20)
        Me.mnuSelect.Text = "Select"
        '
        'mnuItemAll
        '
        Me.mnuItemAll.Enabled = False
        Me.mnuItemAll.Name = "mnuItemAll"
        Me.mnuItemAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuItemAll.Size = New System.Drawing.Size(230, 22)
        Me.mnuItemAll.Text = "All"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(227, 6)
        '
        'mnuItemLineType
        '
        Me.mnuItemLineType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemBraces, Me.mnuItemColumns, Me.mnuItemBeams})
        Me.mnuItemLineType.Enabled = False
        Me.mnuItemLineType.Name = "mnuItemLineType"
        Me.mnuItemLineType.Size = New System.Drawing.Size(230, 22)
        Me.mnuItemLineType.Text = "Line Type"
        '
        'mnuItemBraces
        '
        Me.mnuItemBraces.Enabled = False
        Me.mnuItemBraces.Image = My.Resources.Icons.Brace
        Me.mnuItemBraces.Name = "mnuItemBraces"
        Me.mnuItemBraces.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                        Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuItemBraces.Size = New System.Drawing.Size(196, 22)
        Me.mnuItemBraces.Text = "Braces"
        '
        'mnuItemColumns
        '
        Me.mnuItemColumns.Enabled = False
        Me.mnuItemColumns.Image = My.Resources.Icons.Column
        Me.mnuItemColumns.Name = "mnuItemColumns"
        Me.mnuItemColumns.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                        Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuItemColumns.Size = New System.Drawing.Size(196, 22)
        Me.mnuItemColumns.Text = "Columns"
        '
        'mnuItemBeams
        '
        Me.mnuItemBeams.Enabled = False
        Me.mnuItemBeams.Image = My.Resources.Icons.Beam
        Me.mnuItemBeams.Name = "mnuItemBeams"
        Me.mnuItemBeams.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                        Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuItemBeams.Size = New System.Drawing.Size(196, 22)
        Me.mnuItemBeams.Text = "Beams"
        '
        'mnuItemFrameSection
        '
        Me.mnuItemFrameSection.Enabled = False
        Me.mnuItemFrameSection.Image = My.Resources.Icons.DesignAuto
        Me.mnuItemFrameSection.Name = "mnuItemFrameSection"
        Me.mnuItemFrameSection.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                        Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuItemFrameSection.Size = New System.Drawing.Size(230, 22)
        Me.mnuItemFrameSection.Text = "Frame Section..."
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(227, 6)
        '
        'mnuItemAreaType
        '
        Me.mnuItemAreaType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemWall, Me.mnuItemDeck, Me.mnuItemSlab})
        Me.mnuItemAreaType.Enabled = False
        Me.mnuItemAreaType.Name = "mnuItemAreaType"
        Me.mnuItemAreaType.Size = New System.Drawing.Size(230, 22)
        Me.mnuItemAreaType.Text = "Area Type"
        '
        'mnuItemWall
        '
        Me.mnuItemWall.Enabled = False
        Me.mnuItemWall.Image = CType(resources.GetObject("mnuItemWall.Image"), System.Drawing.Image)
        Me.mnuItemWall.Name = "mnuItemWall"
        Me.mnuItemWall.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                        Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.mnuItemWall.Size = New System.Drawing.Size(174, 22)
        Me.mnuItemWall.Text = "Wall"
        '
        'mnuItemDeck
        '
        Me.mnuItemDeck.Enabled = False
        Me.mnuItemDeck.Image = CType(resources.GetObject("mnuItemDeck.Image"), System.Drawing.Image)
        Me.mnuItemDeck.Name = "mnuItemDeck"
        Me.mnuItemDeck.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                        Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuItemDeck.Size = New System.Drawing.Size(174, 22)
        Me.mnuItemDeck.Text = "Deck"
        '
        'mnuItemSlab
        '
        Me.mnuItemSlab.Enabled = False
        Me.mnuItemSlab.Image = My.Resources.Icons.AreaSlab
        Me.mnuItemSlab.Name = "mnuItemSlab"
        Me.mnuItemSlab.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                        Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuItemSlab.Size = New System.Drawing.Size(174, 22)
        Me.mnuItemSlab.Text = "Slab"
        '
        'mnuItemAreaSection
        '
        Me.mnuItemAreaSection.Enabled = False
        Me.mnuItemAreaSection.Image = My.Resources.Icons.AreaSection
        Me.mnuItemAreaSection.Name = "mnuItemAreaSection"
        Me.mnuItemAreaSection.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                        Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuItemAreaSection.Size = New System.Drawing.Size(230, 22)
        Me.mnuItemAreaSection.Text = "Area Section..."
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(227, 6)
        '
        'mnuItemObjectLabel
        '
        Me.mnuItemObjectLabel.Enabled = False
        Me.mnuItemObjectLabel.Image = My.Resources.Icons.ObjectLabel
        Me.mnuItemObjectLabel.Name = "mnuItemObjectLabel"
        Me.mnuItemObjectLabel.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                        Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuItemObjectLabel.Size = New System.Drawing.Size(230, 22)
        Me.mnuItemObjectLabel.Text = "Object Label..."
        '
        'mnuAssign
        '
        Me.mnuAssign.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemLinearMember, Me.mnuItemAreaElement})
        Me.mnuAssign.Enabled = False
        Me.mnuAssign.Name = "mnuAssign"
        Me.mnuAssign.Size = New System.Drawing.Size(54, 20)
        Me.mnuAssign.Text = "Assign"
        '
        'mnuItemLinearMember
        '
        Me.mnuItemLinearMember.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemDesignAs, Me.ToolStripMenuItem3, Me.mnuItemDesignCompBeam, Me.mnuItemRemoveCompBeam, Me.ToolStripMenuItem4, Me.mnuItemCompositeData})
        Me.mnuItemLinearMember.Enabled = False
        Me.mnuItemLinearMember.Name = "mnuItemLinearMember"
        Me.mnuItemLinearMember.Size = New System.Drawing.Size(154, 22)
        Me.mnuItemLinearMember.Text = "Linear Member"
        '
        'mnuItemDesignAs
        '
        Me.mnuItemDesignAs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemBeam, Me.mnuItemBrace, Me.mnuItemColumn})
        Me.mnuItemDesignAs.Enabled = False
        Me.mnuItemDesignAs.Name = "mnuItemDesignAs"
        Me.mnuItemDesignAs.Size = New System.Drawing.Size(244, 22)
        Me.mnuItemDesignAs.Text = "Design as..."
        '
        'mnuItemBeam
        '
        Me.mnuItemBeam.Enabled = False
        Me.mnuItemBeam.Name = "mnuItemBeam"
        Me.mnuItemBeam.Size = New System.Drawing.Size(117, 22)
        Me.mnuItemBeam.Text = "Beam"
        '
        'mnuItemBrace
        '
        Me.mnuItemBrace.Enabled = False
        Me.mnuItemBrace.Name = "mnuItemBrace"
        Me.mnuItemBrace.Size = New System.Drawing.Size(117, 22)
        Me.mnuItemBrace.Text = "Brace"
        '
        'mnuItemColumn
        '
        Me.mnuItemColumn.Enabled = False
        Me.mnuItemColumn.Name = "mnuItemColumn"
        Me.mnuItemColumn.Size = New System.Drawing.Size(117, 22)
        Me.mnuItemColumn.Text = "Column"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(241, 6)
        '
        'mnuItemDesignCompBeam
        '
        Me.mnuItemDesignCompBeam.Enabled = False
        Me.mnuItemDesignCompBeam.Name = "mnuItemDesignCompBeam"
        Me.mnuItemDesignCompBeam.Size = New System.Drawing.Size(244, 22)
        Me.mnuItemDesignCompBeam.Text = "Design as Composite Beam"
        '
        'mnuItemRemoveCompBeam
        '
        Me.mnuItemRemoveCompBeam.Enabled = False
        Me.mnuItemRemoveCompBeam.Name = "mnuItemRemoveCompBeam"
        Me.mnuItemRemoveCompBeam.Size = New System.Drawing.Size(244, 22)
        Me.mnuItemRemoveCompBeam.Text = "Remove Composite Assignment"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(241, 6)
        '
        'mnuItemCompositeData
        '
        Me.mnuItemCompositeData.Enabled = False
        Me.mnuItemCompositeData.Name = "mnuItemCompositeData"
        Me.mnuItemCompositeData.Size = New System.Drawing.Size(244, 22)
        Me.mnuItemCompositeData.Text = "Composite Data..."
        '
        'mnuItemAreaElement
        '
        Me.mnuItemAreaElement.Enabled = False
        Me.mnuItemAreaElement.Name = "mnuItemAreaElement"
        Me.mnuItemAreaElement.Size = New System.Drawing.Size(154, 22)
        Me.mnuItemAreaElement.Text = "Area Element..."
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemSteelPref, Me.mnuItemCompositeBeamPref, Me.ToolStripSeparator16, Me.mnuItemProjectInfo})
        Me.mnuOptions.Enabled = False
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(61, 20)
        Me.mnuOptions.Text = "Options"
        '
        'mnuItemSteelPref
        '
        Me.mnuItemSteelPref.Enabled = False
        Me.mnuItemSteelPref.Image = My.Resources.Icons.Tools
        Me.mnuItemSteelPref.Name = "mnuItemSteelPref"
        Me.mnuItemSteelPref.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuItemSteelPref.Size = New System.Drawing.Size(296, 22)
        Me.mnuItemSteelPref.Text = "Steel Connections Preferences..."
        '
        'mnuItemCompositeBeamPref
        '
        Me.mnuItemCompositeBeamPref.Enabled = False
        Me.mnuItemCompositeBeamPref.Image = My.Resources.Icons.Tools
        Me.mnuItemCompositeBeamPref.Name = "mnuItemCompositeBeamPref"
        Me.mnuItemCompositeBeamPref.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.mnuItemCompositeBeamPref.Size = New System.Drawing.Size(296, 22)
        Me.mnuItemCompositeBeamPref.Text = "Composite Beam Design Preferences..."
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(293, 6)
        '
        'mnuItemProjectInfo
        '
        Me.mnuItemProjectInfo.Enabled = False
        Me.mnuItemProjectInfo.Image = My.Resources.Icons.prop24
        Me.mnuItemProjectInfo.Name = "mnuItemProjectInfo"
        Me.mnuItemProjectInfo.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuItemProjectInfo.Size = New System.Drawing.Size(296, 22)
        Me.mnuItemProjectInfo.Text = "Project Information..."
        '
        'mnuActions
        '
        Me.mnuActions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemDesignLocs1Member, Me.mnuItemDesignLocsAllMembers})
        Me.mnuActions.Enabled = False
        Me.mnuActions.Name = "mnuActions"
        Me.mnuActions.Size = New System.Drawing.Size(59, 20)
        Me.mnuActions.Text = "Actions"
        '
        'mnuItemDesignLocs1Member
        '
        Me.mnuItemDesignLocs1Member.Enabled = False
        Me.mnuItemDesignLocs1Member.Image = My.Resources.Icons.actions
        Me.mnuItemDesignLocs1Member.Name = "mnuItemDesignLocs1Member"
        Me.mnuItemDesignLocs1Member.Size = New System.Drawing.Size(255, 22)
        Me.mnuItemDesignLocs1Member.Text = "Design Locs for a linear member"
        '
        'mnuItemDesignLocsAllMembers
        '
        Me.mnuItemDesignLocsAllMembers.Enabled = False
        Me.mnuItemDesignLocsAllMembers.Image = My.Resources.Icons.actions_2
        Me.mnuItemDesignLocsAllMembers.Name = "mnuItemDesignLocsAllMembers"
        Me.mnuItemDesignLocsAllMembers.Size = New System.Drawing.Size(255, 22)
        Me.mnuItemDesignLocsAllMembers.Text = "Design Locs for all linear members"
        '
        'mnuDesign
        '
        Me.mnuDesign.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemSteelConnections, Me.ToolStripMenuItem2, Me.mnuItemCompositeBeams, Me.ToolStripMenuItem5, Me.mnuItemEC3Design})
        Me.mnuDesign.Enabled = False
        Me.mnuDesign.Name = "mnuDesign"
        Me.mnuDesign.Size = New System.Drawing.Size(55, 20)
        Me.mnuDesign.Text = "Design"
        '
        'mnuItemSteelConnections
        '
        Me.mnuItemSteelConnections.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemAutoConnDesign, Me.mnuItemDesignResults, Me.ToolStripSeparator14, Me.mnuItemSelectedConnDesign})
        Me.mnuItemSteelConnections.Enabled = False
        Me.mnuItemSteelConnections.Name = "mnuItemSteelConnections"
        Me.mnuItemSteelConnections.Size = New System.Drawing.Size(170, 22)
        Me.mnuItemSteelConnections.Text = "Steel Connections"
        '
        'mnuItemAutoConnDesign
        '
        Me.mnuItemAutoConnDesign.Enabled = False
        Me.mnuItemAutoConnDesign.Image = My.Resources.Icons.new_logo_2
        Me.mnuItemAutoConnDesign.Name = "mnuItemAutoConnDesign"
        Me.mnuItemAutoConnDesign.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                        Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuItemAutoConnDesign.Size = New System.Drawing.Size(318, 22)
        Me.mnuItemAutoConnDesign.Text = "Automatic Design of Connections"
        '
        'mnuItemDesignResults
        '
        Me.mnuItemDesignResults.Enabled = False
        Me.mnuItemDesignResults.Image = My.Resources.Icons.DesignResults
        Me.mnuItemDesignResults.Name = "mnuItemDesignResults"
        Me.mnuItemDesignResults.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                        Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuItemDesignResults.Size = New System.Drawing.Size(318, 22)
        Me.mnuItemDesignResults.Text = "Design Results"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(315, 6)
        '
        'mnuItemSelectedConnDesign
        '
        Me.mnuItemSelectedConnDesign.Enabled = False
        Me.mnuItemSelectedConnDesign.Image = My.Resources.Icons.DesingSelected
        Me.mnuItemSelectedConnDesign.Name = "mnuItemSelectedConnDesign"
        Me.mnuItemSelectedConnDesign.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                        Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuItemSelectedConnDesign.Size = New System.Drawing.Size(318, 22)
        Me.mnuItemSelectedConnDesign.Text = "Design Selected Connection"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(167, 6)
        '
        'mnuItemCompositeBeams
        '
        Me.mnuItemCompositeBeams.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemCompBeamDesign, Me.mnuItemCompBeamResults})
        Me.mnuItemCompositeBeams.Enabled = False
        Me.mnuItemCompositeBeams.Name = "mnuItemCompositeBeams"
        Me.mnuItemCompositeBeams.Size = New System.Drawing.Size(170, 22)
        Me.mnuItemCompositeBeams.Text = "Composite Beams"
        '
        'mnuItemCompBeamDesign
        '
        Me.mnuItemCompBeamDesign.Enabled = False
        Me.mnuItemCompBeamDesign.Image = My.Resources.Icons.CompBeamPref
        Me.mnuItemCompBeamDesign.Name = "mnuItemCompBeamDesign"
        Me.mnuItemCompBeamDesign.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                        Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuItemCompBeamDesign.Size = New System.Drawing.Size(308, 22)
        Me.mnuItemCompBeamDesign.Text = "Composite Beam Design"
        '
        'mnuItemCompBeamResults
        '
        Me.mnuItemCompBeamResults.Enabled = False
        Me.mnuItemCompBeamResults.Image = My.Resources.Icons.DesignResults
        Me.mnuItemCompBeamResults.Name = "mnuItemCompBeamResults"
        Me.mnuItemCompBeamResults.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                        Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuItemCompBeamResults.Size = New System.Drawing.Size(308, 22)
        Me.mnuItemCompBeamResults.Text = "Composite Beam Design Results"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(167, 6)
        '
        'mnuItemEC3Design
        '
        Me.mnuItemEC3Design.Name = "mnuItemEC3Design"
        Me.mnuItemEC3Design.Size = New System.Drawing.Size(170, 22)
        Me.mnuItemEC3Design.Text = "EC3 Design"
        '
        'mnuPrint
        '
        Me.mnuPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemSteelConnAutoAnalysis, Me.mnuItemCalculationReport, Me.mnuItemPrintCompBeam})
        Me.mnuPrint.Enabled = False
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(44, 20)
        Me.mnuPrint.Text = "Print"
        '
        'mnuItemSteelConnAutoAnalysis
        '
        Me.mnuItemSteelConnAutoAnalysis.Enabled = False
        Me.mnuItemSteelConnAutoAnalysis.Image = My.Resources.Icons.print24
        Me.mnuItemSteelConnAutoAnalysis.Name = "mnuItemSteelConnAutoAnalysis"
        Me.mnuItemSteelConnAutoAnalysis.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuItemSteelConnAutoAnalysis.Size = New System.Drawing.Size(303, 22)
        Me.mnuItemSteelConnAutoAnalysis.Text = "Steel Connections (Auto Analysis)"
        '
        'mnuItemCalculationReport
        '
        Me.mnuItemCalculationReport.Enabled = False
        Me.mnuItemCalculationReport.Image = My.Resources.Icons.edit24
        Me.mnuItemCalculationReport.Name = "mnuItemCalculationReport"
        Me.mnuItemCalculationReport.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuItemCalculationReport.Size = New System.Drawing.Size(303, 22)
        Me.mnuItemCalculationReport.Text = "Calculation Report Of Steel Building"
        '
        'mnuItemPrintCompBeam
        '
        Me.mnuItemPrintCompBeam.Enabled = False
        Me.mnuItemPrintCompBeam.Image = My.Resources.Icons.print24
        Me.mnuItemPrintCompBeam.Name = "mnuItemPrintCompBeam"
        Me.mnuItemPrintCompBeam.Size = New System.Drawing.Size(303, 22)
        Me.mnuItemPrintCompBeam.Text = "Composite Beam Design Results"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemUserManual, Me.mnuTechNotes, Me.mnuSteelConnectionDesignReference, Me.mnuReferenceComposite, Me.ToolStripSeparator21, Me.mnuItemAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Tag = "Localizable"
        Me.mnuHelp.Text = "Help"
        '
        'mnuItemUserManual
        '
        Me.mnuItemUserManual.Name = "mnuItemUserManual"
        Me.mnuItemUserManual.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuItemUserManual.Size = New System.Drawing.Size(317, 22)
        Me.mnuItemUserManual.Text = "User manual"
        '
        'mnuTechNotes
        '
        Me.mnuTechNotes.Name = "mnuTechNotes"
        Me.mnuTechNotes.Size = New System.Drawing.Size(317, 22)
        Me.mnuTechNotes.Text = "Technical notes"
        '
        'mnuSteelConnectionDesignReference
        '
        Me.mnuSteelConnectionDesignReference.Name = "mnuSteelConnectionDesignReference"
        Me.mnuSteelConnectionDesignReference.Size = New System.Drawing.Size(317, 22)
        Me.mnuSteelConnectionDesignReference.Text = "Steel connection design reference"
        '
        'mnuReferenceComposite
        '
        Me.mnuReferenceComposite.Name = "mnuReferenceComposite"
        Me.mnuReferenceComposite.Size = New System.Drawing.Size(317, 22)
        Me.mnuReferenceComposite.Text = "Reference manual for composite beam design"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(314, 6)
        '
        'mnuItemAbout
        '
        Me.mnuItemAbout.Name = "mnuItemAbout"
        Me.mnuItemAbout.Size = New System.Drawing.Size(317, 22)
        Me.mnuItemAbout.Tag = "Localizable"
        Me.mnuItemAbout.Text = "About"
        '
        'Status
        '
        Me.Status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusProgress})
        Me.Status.Location = New System.Drawing.Point(0, 564)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(994, 22)
        Me.Status.TabIndex = 8
        Me.Status.Text = "Status"
        '
        'StatusProgress
        '
        Me.StatusProgress.Name = "StatusProgress"
        Me.StatusProgress.Size = New System.Drawing.Size(250, 16)
        Me.StatusProgress.Visible = False
        '
        'OutputBox
        '
        Me.OutputBox.BackColor = System.Drawing.Color.Black
        Me.OutputBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.OutputBox.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.OutputBox.ForeColor = System.Drawing.Color.Lime
        Me.OutputBox.Location = New System.Drawing.Point(0, 509)
        Me.OutputBox.Name = "OutputBox"
        Me.OutputBox.ReadOnly = True
        Me.OutputBox.Size = New System.Drawing.Size(994, 55)
        Me.OutputBox.TabIndex = 12
        Me.OutputBox.Text = " "
        '
        'Splitter1
        '
        Me.Splitter1.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 504)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Splitter1.Size = New System.Drawing.Size(994, 5)
        Me.Splitter1.TabIndex = 13
        Me.Splitter1.TabStop = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(252, 564)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 22)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Visible = False
        '
        'ECPraxisOpen
        '
        Me.ECPraxisOpen.Filter = "EC Praxis File (*.ecp)|*.ecp|All Files (*.*)|*.*"
        '
        'ECPraxisSave
        '
        Me.ECPraxisSave.Filter = "EC Praxis File (*.ecp)|*.ecp"
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip2.Enabled = False
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAutoConnDesign, Me.tsbDesignResults, Me.tsbPrint, Me.ToolStripSeparator15, Me.tsbSelectedConnDesign, Me.ToolStripSeparator20, Me.tsbItemCompBeamDesign, Me.tsbBeamForm, Me.tsbCompBeamPrint})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 25)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(994, 25)
        Me.ToolStrip2.TabIndex = 5
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'tsbAutoConnDesign
        '
        Me.tsbAutoConnDesign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAutoConnDesign.Image = My.Resources.Icons.new_logo_2
        Me.tsbAutoConnDesign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAutoConnDesign.Name = "tsbAutoConnDesign"
        Me.tsbAutoConnDesign.Size = New System.Drawing.Size(23, 22)
        Me.tsbAutoConnDesign.Text = "ToolStripButton1"
        '
        'tsbDesignResults
        '
        Me.tsbDesignResults.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDesignResults.Enabled = False
        Me.tsbDesignResults.Image = My.Resources.Icons.DesignResults
        Me.tsbDesignResults.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDesignResults.Name = "tsbDesignResults"
        Me.tsbDesignResults.Size = New System.Drawing.Size(23, 22)
        Me.tsbDesignResults.Text = "ToolStripButton2"
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Enabled = False
        Me.tsbPrint.Image = My.Resources.Icons.print24
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrint.Text = "ToolStripButton1"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSelectedConnDesign
        '
        Me.tsbSelectedConnDesign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSelectedConnDesign.Image = My.Resources.Icons.DesingSelected
        Me.tsbSelectedConnDesign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSelectedConnDesign.Name = "tsbSelectedConnDesign"
        Me.tsbSelectedConnDesign.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(6, 25)
        '
        'tsbItemCompBeamDesign
        '
        Me.tsbItemCompBeamDesign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbItemCompBeamDesign.Image = My.Resources.Icons.CompBeamPref
        Me.tsbItemCompBeamDesign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbItemCompBeamDesign.Name = "tsbItemCompBeamDesign"
        Me.tsbItemCompBeamDesign.Size = New System.Drawing.Size(23, 22)
        Me.tsbItemCompBeamDesign.Text = "ToolStripButton1"
        '
        'tsbBeamForm
        '
        Me.tsbBeamForm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBeamForm.Enabled = False
        Me.tsbBeamForm.Image = My.Resources.Icons.DesignResults
        Me.tsbBeamForm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBeamForm.Name = "tsbBeamForm"
        Me.tsbBeamForm.Size = New System.Drawing.Size(23, 22)
        Me.tsbBeamForm.Text = "ToolStripButton2"
        '
        'tsbCompBeamPrint
        '
        Me.tsbCompBeamPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCompBeamPrint.Enabled = False
        Me.tsbCompBeamPrint.Image = My.Resources.Icons.print24
        Me.tsbCompBeamPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCompBeamPrint.Name = "tsbCompBeamPrint"
        Me.tsbCompBeamPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsbCompBeamPrint.Text = "ToolStripButton1"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ToolStrip2)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(994, 50)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(994, 50)
        Me.ToolStripContainer1.TabIndex = 26
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbImport, Me.ToolStripSeparator17, Me.tsbOpen, Me.tsbSave, Me.ToolStripSeparator12, Me.tsbLockModel, Me.ToolStripSeparator19, Me.tsbZoom, Me.tsbPan, Me.tsbRotate, Me.ToolStripSeparator1, Me.tsbZoomFit, Me.tsbZoomWindow, Me.tsbIsometric, Me.ToolStripSeparator2, Me.tsbFrontView, Me.tsbSideView, Me.tsbTopView, Me.ToolStripSeparator3, Me.tsbWireFrame, Me.tsbShaded, Me.tsbShadedEdges, Me.ToolStripSeparator4, Me.tsbParallel, Me.tsbPerspective, Me.ToolStripSeparator5, Me.tsbSelectNode, Me.tsbSelectLine, Me.tsbSelectArea, Me.tsbClearSelection, Me.tsbInvertSelection, Me.ToolStripSeparator6, Me.tsbUp, Me.tsbDown, Me.ToolStripSeparator7, Me.tsbStory, Me.tsbElev, Me.tsb3D, Me.ToolStripSeparator13, Me.tsbChangeColor, Me.tsbReloadDrawing})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.MaximumSize = New System.Drawing.Size(0, 40)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(994, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbImport
        '
        Me.tsbImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbImport.Image = My.Resources.Icons.Import
        Me.tsbImport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbImport.Name = "tsbImport"
        Me.tsbImport.Size = New System.Drawing.Size(23, 22)
        Me.tsbImport.Text = "ToolStripButton1"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 25)
        '
        'tsbOpen
        '
        Me.tsbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpen.Image = My.Resources.Icons.open_document24
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpen.Tag = "Localizable"
        Me.tsbOpen.Text = "Import"
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Enabled = False
        Me.tsbSave.Image = My.Resources.Icons.Save
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave.Text = "ToolStripButton1"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'tsbLockModel
        '
        Me.tsbLockModel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLockModel.Enabled = False
        Me.tsbLockModel.Image = My.Resources.Icons.lock24
        Me.tsbLockModel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLockModel.Name = "tsbLockModel"
        Me.tsbLockModel.Size = New System.Drawing.Size(23, 22)
        Me.tsbLockModel.Text = "Lock/Unlock"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 25)
        '
        'tsbZoom
        '
        Me.tsbZoom.CheckOnClick = True
        Me.tsbZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoom.Enabled = False
        Me.tsbZoom.Image = My.Resources.Icons.zoom
        Me.tsbZoom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbZoom.Name = "tsbZoom"
        Me.tsbZoom.Size = New System.Drawing.Size(23, 22)
        Me.tsbZoom.Tag = "Localizable"
        Me.tsbZoom.Text = "Zoom"
        '
        'tsbPan
        '
        Me.tsbPan.CheckOnClick = True
        Me.tsbPan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPan.Enabled = False
        Me.tsbPan.Image = My.Resources.Icons.pan
        Me.tsbPan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPan.Name = "tsbPan"
        Me.tsbPan.Size = New System.Drawing.Size(23, 22)
        Me.tsbPan.Tag = "Localizable"
        Me.tsbPan.Text = "Pan"
        '
        'tsbRotate
        '
        Me.tsbRotate.Checked = True
        Me.tsbRotate.CheckOnClick = True
        Me.tsbRotate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbRotate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRotate.Enabled = False
        Me.tsbRotate.Image = My.Resources.Icons.rotate
        Me.tsbRotate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRotate.Name = "tsbRotate"
        Me.tsbRotate.Size = New System.Drawing.Size(23, 22)
        Me.tsbRotate.Tag = "Localizable"
        Me.tsbRotate.Text = "Rotate"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbZoomFit
        '
        Me.tsbZoomFit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomFit.Enabled = False
        Me.tsbZoomFit.Image = CType(resources.GetObject("tsbZoomFit.Image"), System.Drawing.Image)
        Me.tsbZoomFit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbZoomFit.Name = "tsbZoomFit"
        Me.tsbZoomFit.Size = New System.Drawing.Size(23, 22)
        Me.tsbZoomFit.Tag = "Localizable"
        Me.tsbZoomFit.Text = "ZoomFit"
        '
        'tsbZoomWindow
        '
        Me.tsbZoomWindow.CheckOnClick = True
        Me.tsbZoomWindow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoomWindow.Enabled = False
        Me.tsbZoomWindow.Image = My.Resources.Icons.zoomwindow24
        Me.tsbZoomWindow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbZoomWindow.Name = "tsbZoomWindow"
        Me.tsbZoomWindow.Size = New System.Drawing.Size(23, 22)
        Me.tsbZoomWindow.Tag = "Localizable"
        Me.tsbZoomWindow.Text = "ZoomWindow"
        '
        'tsbIsometric
        '
        Me.tsbIsometric.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbIsometric.Enabled = False
        Me.tsbIsometric.Image = My.Resources.Icons.ISO
        Me.tsbIsometric.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbIsometric.Name = "tsbIsometric"
        Me.tsbIsometric.Size = New System.Drawing.Size(23, 22)
        Me.tsbIsometric.Tag = "Localizable"
        Me.tsbIsometric.Text = "Isometric"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbFrontView
        '
        Me.tsbFrontView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFrontView.Enabled = False
        Me.tsbFrontView.Image = CType(resources.GetObject("tsbFrontView.Image"), System.Drawing.Image)
        Me.tsbFrontView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFrontView.Name = "tsbFrontView"
        Me.tsbFrontView.Size = New System.Drawing.Size(23, 22)
        Me.tsbFrontView.Tag = "Localizable"
        Me.tsbFrontView.Text = "FrontView"
        '
        'tsbSideView
        '
        Me.tsbSideView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSideView.Enabled = False
        Me.tsbSideView.Image = My.Resources.Icons.SideView
        Me.tsbSideView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSideView.Name = "tsbSideView"
        Me.tsbSideView.Size = New System.Drawing.Size(23, 22)
        Me.tsbSideView.Tag = "Localizable"
        Me.tsbSideView.Text = "SideView"
        '
        'tsbTopView
        '
        Me.tsbTopView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbTopView.Enabled = False
        Me.tsbTopView.Image = My.Resources.Icons.TopView
        Me.tsbTopView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTopView.Name = "tsbTopView"
        Me.tsbTopView.Size = New System.Drawing.Size(23, 22)
        Me.tsbTopView.Tag = "Localizable"
        Me.tsbTopView.Text = "TopView"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbWireFrame
        '
        Me.tsbWireFrame.CheckOnClick = True
        Me.tsbWireFrame.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbWireFrame.Enabled = False
        Me.tsbWireFrame.Image = My.Resources.Icons.Sphere3
        Me.tsbWireFrame.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbWireFrame.Name = "tsbWireFrame"
        Me.tsbWireFrame.Size = New System.Drawing.Size(23, 22)
        Me.tsbWireFrame.Tag = "Localizable"
        Me.tsbWireFrame.Text = "WireFrame"
        '
        'tsbShaded
        '
        Me.tsbShaded.CheckOnClick = True
        Me.tsbShaded.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShaded.Enabled = False
        Me.tsbShaded.Image = My.Resources.Icons.Sphere
        Me.tsbShaded.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShaded.Name = "tsbShaded"
        Me.tsbShaded.Size = New System.Drawing.Size(23, 22)
        Me.tsbShaded.Tag = "Localizable"
        Me.tsbShaded.Text = "Shaded"
        '
        'tsbShadedEdges
        '
        Me.tsbShadedEdges.Checked = True
        Me.tsbShadedEdges.CheckOnClick = True
        Me.tsbShadedEdges.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbShadedEdges.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbShadedEdges.Enabled = False
        Me.tsbShadedEdges.Image = My.Resources.Icons.Sphere2
        Me.tsbShadedEdges.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShadedEdges.Name = "tsbShadedEdges"
        Me.tsbShadedEdges.Size = New System.Drawing.Size(23, 22)
        Me.tsbShadedEdges.Tag = "Localizable"
        Me.tsbShadedEdges.Text = "ShadedAndEdges"
        Me.tsbShadedEdges.ToolTipText = "ShadedAndEdges"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbParallel
        '
        Me.tsbParallel.CheckOnClick = True
        Me.tsbParallel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbParallel.Enabled = False
        Me.tsbParallel.Image = My.Resources.Icons.Parallel
        Me.tsbParallel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParallel.Name = "tsbParallel"
        Me.tsbParallel.Size = New System.Drawing.Size(23, 22)
        Me.tsbParallel.Tag = "Localizable"
        Me.tsbParallel.Text = "Parallel"
        '
        'tsbPerspective
        '
        Me.tsbPerspective.CheckOnClick = True
        Me.tsbPerspective.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPerspective.Enabled = False
        Me.tsbPerspective.Image = My.Resources.Icons.Perspective
        Me.tsbPerspective.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPerspective.Name = "tsbPerspective"
        Me.tsbPerspective.Size = New System.Drawing.Size(23, 22)
        Me.tsbPerspective.Tag = "Localizable"
        Me.tsbPerspective.Text = "Perspective"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSelectNode
        '
        Me.tsbSelectNode.CheckOnClick = True
        Me.tsbSelectNode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSelectNode.Enabled = False
        Me.tsbSelectNode.Image = My.Resources.Icons.Point
        Me.tsbSelectNode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSelectNode.Name = "tsbSelectNode"
        Me.tsbSelectNode.Size = New System.Drawing.Size(23, 22)
        Me.tsbSelectNode.Tag = "Localizable"
        Me.tsbSelectNode.Text = "VisibleByPick"
        '
        'tsbSelectLine
        '
        Me.tsbSelectLine.CheckOnClick = True
        Me.tsbSelectLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSelectLine.Enabled = False
        Me.tsbSelectLine.Image = My.Resources.Icons.SelectLine
        Me.tsbSelectLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSelectLine.Name = "tsbSelectLine"
        Me.tsbSelectLine.Size = New System.Drawing.Size(23, 22)
        Me.tsbSelectLine.Tag = "Localizable"
        Me.tsbSelectLine.Text = "VisibleByPick"
        '
        'tsbSelectArea
        '
        Me.tsbSelectArea.CheckOnClick = True
        Me.tsbSelectArea.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSelectArea.Enabled = False
        Me.tsbSelectArea.Image = My.Resources.Icons.Object_Select
        Me.tsbSelectArea.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSelectArea.Name = "tsbSelectArea"
        Me.tsbSelectArea.Size = New System.Drawing.Size(23, 22)
        Me.tsbSelectArea.Tag = "Localizable"
        Me.tsbSelectArea.Text = "ByBox"
        '
        'tsbClearSelection
        '
        Me.tsbClearSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbClearSelection.Enabled = False
        Me.tsbClearSelection.Image = My.Resources.Icons.cross_24
        Me.tsbClearSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbClearSelection.Name = "tsbClearSelection"
        Me.tsbClearSelection.Size = New System.Drawing.Size(23, 22)
        Me.tsbClearSelection.Tag = "Localizable"
        Me.tsbClearSelection.Text = "ClearSelection"
        '
        'tsbInvertSelection
        '
        Me.tsbInvertSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbInvertSelection.Enabled = False
        Me.tsbInvertSelection.Image = My.Resources.Icons.select_hand_inv_24
        Me.tsbInvertSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbInvertSelection.Name = "tsbInvertSelection"
        Me.tsbInvertSelection.Size = New System.Drawing.Size(23, 22)
        Me.tsbInvertSelection.Tag = "Localizable"
        Me.tsbInvertSelection.Text = "InvertSelection"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'tsbUp
        '
        Me.tsbUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUp.Enabled = False
        Me.tsbUp.Image = My.Resources.Icons.arrowup_24
        Me.tsbUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUp.Name = "tsbUp"
        Me.tsbUp.Size = New System.Drawing.Size(23, 22)
        Me.tsbUp.Tag = "Localizable"
        Me.tsbUp.Text = "up"
        '
        'tsbDown
        '
        Me.tsbDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDown.Enabled = False
        Me.tsbDown.Image = My.Resources.Icons.arrowdown_24
        Me.tsbDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDown.Name = "tsbDown"
        Me.tsbDown.Size = New System.Drawing.Size(23, 22)
        Me.tsbDown.Tag = "Localizable"
        Me.tsbDown.Text = "down"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'tsbStory
        '
        Me.tsbStory.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStory.Enabled = False
        Me.tsbStory.Image = My.Resources.Icons.select24
        Me.tsbStory.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStory.Name = "tsbStory"
        Me.tsbStory.Size = New System.Drawing.Size(23, 22)
        Me.tsbStory.Tag = "Localizable"
        Me.tsbStory.Text = "story"
        '
        'tsbElev
        '
        Me.tsbElev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbElev.Enabled = False
        Me.tsbElev.Image = My.Resources.Icons.select24_inv
        Me.tsbElev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbElev.Name = "tsbElev"
        Me.tsbElev.Size = New System.Drawing.Size(23, 22)
        Me.tsbElev.Tag = "Localizable"
        Me.tsbElev.Text = "elevation"
        '
        'tsb3D
        '
        Me.tsb3D.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb3D.Enabled = False
        Me.tsb3D.Image = My.Resources.Icons.mdi_cascade24
        Me.tsb3D.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb3D.Name = "tsb3D"
        Me.tsb3D.Size = New System.Drawing.Size(23, 22)
        Me.tsb3D.Tag = "Localizable"
        Me.tsb3D.Text = "3D"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator13.Visible = False
        '
        'tsbChangeColor
        '
        Me.tsbChangeColor.CheckOnClick = True
        Me.tsbChangeColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbChangeColor.Enabled = False
        Me.tsbChangeColor.Image = CType(resources.GetObject("tsbChangeColor.Image"), System.Drawing.Image)
        Me.tsbChangeColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbChangeColor.Name = "tsbChangeColor"
        Me.tsbChangeColor.Size = New System.Drawing.Size(23, 22)
        Me.tsbChangeColor.Tag = "Localizable"
        Me.tsbChangeColor.Text = "ToolStripButton27"
        Me.tsbChangeColor.Visible = False
        '
        'tsbReloadDrawing
        '
        Me.tsbReloadDrawing.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReloadDrawing.Enabled = False
        Me.tsbReloadDrawing.Image = CType(resources.GetObject("tsbReloadDrawing.Image"), System.Drawing.Image)
        Me.tsbReloadDrawing.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReloadDrawing.Name = "tsbReloadDrawing"
        Me.tsbReloadDrawing.Size = New System.Drawing.Size(23, 22)
        Me.tsbReloadDrawing.Tag = "Localizable"
        Me.tsbReloadDrawing.Text = "ToolStripButton28"
        Me.tsbReloadDrawing.Visible = False
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(994, 586)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.OutputBox)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.Menu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.Menu
        Me.Name = "MainForm"
        Me.Text = "EC Praxis"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Menu.ResumeLayout(False)
        Me.Menu.PerformLayout()
        Me.Status.ResumeLayout(False)
        Me.Status.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
