<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProperties
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProperties))
        Me.lblStory = New System.Windows.Forms.Label()
        Me.txtStory = New System.Windows.Forms.TextBox()
        Me.txtLabel = New System.Windows.Forms.TextBox()
        Me.lblLabel = New System.Windows.Forms.Label()
        Me.Tabs = New System.Windows.Forms.TabControl()
        Me.tabGeometry = New System.Windows.Forms.TabPage()
        Me.chkCompositeBeam = New System.Windows.Forms.CheckBox()
        Me.txtLocalAxisAngle = New System.Windows.Forms.TextBox()
        Me.lblLocalAxisAngle = New System.Windows.Forms.Label()
        Me.lblCompositeBeam = New System.Windows.Forms.Label()
        Me.txtType = New System.Windows.Forms.TextBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.txtLength = New System.Windows.Forms.TextBox()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.tabINode = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblUZ = New System.Windows.Forms.Label()
        Me.lblUY = New System.Windows.Forms.Label()
        Me.lblUX = New System.Windows.Forms.Label()
        Me.lblRZ = New System.Windows.Forms.Label()
        Me.lblRY = New System.Windows.Forms.Label()
        Me.lblRX = New System.Windows.Forms.Label()
        Me.chkIUZ = New System.Windows.Forms.CheckBox()
        Me.chkIUY = New System.Windows.Forms.CheckBox()
        Me.chkIUX = New System.Windows.Forms.CheckBox()
        Me.chkIRZ = New System.Windows.Forms.CheckBox()
        Me.chkIRY = New System.Windows.Forms.CheckBox()
        Me.chkIRX = New System.Windows.Forms.CheckBox()
        Me.txtIZ = New System.Windows.Forms.TextBox()
        Me.txtIY = New System.Windows.Forms.TextBox()
        Me.txtIX = New System.Windows.Forms.TextBox()
        Me.lblCoordI = New System.Windows.Forms.Label()
        Me.tabJNode = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkJUZ = New System.Windows.Forms.CheckBox()
        Me.chkJUY = New System.Windows.Forms.CheckBox()
        Me.chkJUX = New System.Windows.Forms.CheckBox()
        Me.chkJRZ = New System.Windows.Forms.CheckBox()
        Me.chkJRY = New System.Windows.Forms.CheckBox()
        Me.chkJRX = New System.Windows.Forms.CheckBox()
        Me.txtJZ = New System.Windows.Forms.TextBox()
        Me.txtJY = New System.Windows.Forms.TextBox()
        Me.txtJX = New System.Windows.Forms.TextBox()
        Me.lblCoordJ = New System.Windows.Forms.Label()
        Me.tabMaterial = New System.Windows.Forms.TabPage()
        Me.lblG = New System.Windows.Forms.Label()
        Me.lblE = New System.Windows.Forms.Label()
        Me.txtSteelFu = New System.Windows.Forms.TextBox()
        Me.lblSteelFu = New System.Windows.Forms.Label()
        Me.txtConcFc = New System.Windows.Forms.TextBox()
        Me.lblConcFc = New System.Windows.Forms.Label()
        Me.txtRebarFys = New System.Windows.Forms.TextBox()
        Me.lblRebarFys = New System.Windows.Forms.Label()
        Me.txtSteelFy = New System.Windows.Forms.TextBox()
        Me.lblSteelFy = New System.Windows.Forms.Label()
        Me.txtThermalCoeff = New System.Windows.Forms.TextBox()
        Me.lblThermalCoeff = New System.Windows.Forms.Label()
        Me.txtG = New System.Windows.Forms.TextBox()
        Me.txtPoisson = New System.Windows.Forms.TextBox()
        Me.lblPoisson = New System.Windows.Forms.Label()
        Me.txtE = New System.Windows.Forms.TextBox()
        Me.txtWeight = New System.Windows.Forms.TextBox()
        Me.lblWeight = New System.Windows.Forms.Label()
        Me.txtMass = New System.Windows.Forms.TextBox()
        Me.lblMass = New System.Windows.Forms.Label()
        Me.txtMaterial = New System.Windows.Forms.TextBox()
        Me.lblMaterial = New System.Windows.Forms.Label()
        Me.tabSection = New System.Windows.Forms.TabPage()
        Me.chkWelded = New System.Windows.Forms.CheckBox()
        Me.txtR22 = New System.Windows.Forms.TextBox()
        Me.lblR22 = New System.Windows.Forms.Label()
        Me.txtR33 = New System.Windows.Forms.TextBox()
        Me.lblR33 = New System.Windows.Forms.Label()
        Me.txtS22 = New System.Windows.Forms.TextBox()
        Me.lblS22 = New System.Windows.Forms.Label()
        Me.txtS33 = New System.Windows.Forms.TextBox()
        Me.lblS33 = New System.Windows.Forms.Label()
        Me.txtA2 = New System.Windows.Forms.TextBox()
        Me.lblA2 = New System.Windows.Forms.Label()
        Me.txtA3 = New System.Windows.Forms.TextBox()
        Me.lblA3 = New System.Windows.Forms.Label()
        Me.txtI22 = New System.Windows.Forms.TextBox()
        Me.lblI22 = New System.Windows.Forms.Label()
        Me.txtArea = New System.Windows.Forms.TextBox()
        Me.lblArea = New System.Windows.Forms.Label()
        Me.txtTorsion = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblTorsion = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtI33 = New System.Windows.Forms.TextBox()
        Me.lblWelded = New System.Windows.Forms.Label()
        Me.lblI33 = New System.Windows.Forms.Label()
        Me.txtTfu = New System.Windows.Forms.TextBox()
        Me.lblH = New System.Windows.Forms.Label()
        Me.lblTfu = New System.Windows.Forms.Label()
        Me.txtH = New System.Windows.Forms.TextBox()
        Me.txtBfu = New System.Windows.Forms.TextBox()
        Me.lblBfo = New System.Windows.Forms.Label()
        Me.lblBfu = New System.Windows.Forms.Label()
        Me.txtBfo = New System.Windows.Forms.TextBox()
        Me.txtTw = New System.Windows.Forms.TextBox()
        Me.lblTfo = New System.Windows.Forms.Label()
        Me.lblTw = New System.Windows.Forms.Label()
        Me.txtTfo = New System.Windows.Forms.TextBox()
        Me.tabReleases = New System.Windows.Forms.TabPage()
        Me.chkJV3 = New System.Windows.Forms.CheckBox()
        Me.lblJV3 = New System.Windows.Forms.Label()
        Me.chkJV2 = New System.Windows.Forms.CheckBox()
        Me.lblJV2 = New System.Windows.Forms.Label()
        Me.chkJT = New System.Windows.Forms.CheckBox()
        Me.lblJT = New System.Windows.Forms.Label()
        Me.chkJP = New System.Windows.Forms.CheckBox()
        Me.lblJP = New System.Windows.Forms.Label()
        Me.chkJM3 = New System.Windows.Forms.CheckBox()
        Me.lblJM3 = New System.Windows.Forms.Label()
        Me.chkJM2 = New System.Windows.Forms.CheckBox()
        Me.lblJM2 = New System.Windows.Forms.Label()
        Me.chkIV3 = New System.Windows.Forms.CheckBox()
        Me.lblIV3 = New System.Windows.Forms.Label()
        Me.chkIV2 = New System.Windows.Forms.CheckBox()
        Me.lblIV2 = New System.Windows.Forms.Label()
        Me.chkIT = New System.Windows.Forms.CheckBox()
        Me.lblIT = New System.Windows.Forms.Label()
        Me.chkIP = New System.Windows.Forms.CheckBox()
        Me.lblIP = New System.Windows.Forms.Label()
        Me.chkIM3 = New System.Windows.Forms.CheckBox()
        Me.lblIM3 = New System.Windows.Forms.Label()
        Me.chkIM2 = New System.Windows.Forms.CheckBox()
        Me.lblIM2 = New System.Windows.Forms.Label()
        Me.tabForces = New System.Windows.Forms.TabPage()
        Me.lstForces = New System.Windows.Forms.ListBox()
        Me.txtM3 = New System.Windows.Forms.TextBox()
        Me.lblM3 = New System.Windows.Forms.Label()
        Me.txtM2 = New System.Windows.Forms.TextBox()
        Me.lblM2 = New System.Windows.Forms.Label()
        Me.txtT = New System.Windows.Forms.TextBox()
        Me.lblT = New System.Windows.Forms.Label()
        Me.txtV3 = New System.Windows.Forms.TextBox()
        Me.lblV3 = New System.Windows.Forms.Label()
        Me.txtV2 = New System.Windows.Forms.TextBox()
        Me.lblV2 = New System.Windows.Forms.Label()
        Me.txtP = New System.Windows.Forms.TextBox()
        Me.lblP = New System.Windows.Forms.Label()
        Me.txtLoc = New System.Windows.Forms.TextBox()
        Me.lblLoc = New System.Windows.Forms.Label()
        Me.txtLoad = New System.Windows.Forms.TextBox()
        Me.lblLoad = New System.Windows.Forms.Label()
        Me.tabCompositeBeam = New System.Windows.Forms.TabPage()
        Me.pgdCompositeBeam = New System.Windows.Forms.PropertyGrid()
        Me.Tabs.SuspendLayout()
        Me.tabGeometry.SuspendLayout()
        Me.tabINode.SuspendLayout()
        Me.tabJNode.SuspendLayout()
        Me.tabMaterial.SuspendLayout()
        Me.tabSection.SuspendLayout()
        Me.tabReleases.SuspendLayout()
        Me.tabForces.SuspendLayout()
        Me.tabCompositeBeam.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStory
        '
        Me.lblStory.AutoSize = True
        Me.lblStory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblStory.Location = New System.Drawing.Point(12, 14)
        Me.lblStory.Name = "lblStory"
        Me.lblStory.Size = New System.Drawing.Size(36, 13)
        Me.lblStory.TabIndex = 0
        Me.lblStory.Text = "Story"
        '
        'txtStory
        '
        Me.txtStory.Location = New System.Drawing.Point(63, 11)
        Me.txtStory.Name = "txtStory"
        Me.txtStory.ReadOnly = True
        Me.txtStory.Size = New System.Drawing.Size(100, 20)
        Me.txtStory.TabIndex = 1
        '
        'txtLabel
        '
        Me.txtLabel.Location = New System.Drawing.Point(355, 11)
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.ReadOnly = True
        Me.txtLabel.Size = New System.Drawing.Size(100, 20)
        Me.txtLabel.TabIndex = 3
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblLabel.Location = New System.Drawing.Point(298, 14)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.Size = New System.Drawing.Size(38, 13)
        Me.lblLabel.TabIndex = 2
        Me.lblLabel.Text = "Label"
        '
        'Tabs
        '
        Me.Tabs.Controls.Add(Me.tabGeometry)
        Me.Tabs.Controls.Add(Me.tabINode)
        Me.Tabs.Controls.Add(Me.tabJNode)
        Me.Tabs.Controls.Add(Me.tabMaterial)
        Me.Tabs.Controls.Add(Me.tabSection)
        Me.Tabs.Controls.Add(Me.tabReleases)
        Me.Tabs.Controls.Add(Me.tabForces)
        Me.Tabs.Controls.Add(Me.tabCompositeBeam)
        Me.Tabs.Location = New System.Drawing.Point(12, 37)
        Me.Tabs.Multiline = True
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(443, 358)
        Me.Tabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.Tabs.TabIndex = 67
        '
        'tabGeometry
        '
        Me.tabGeometry.Controls.Add(Me.chkCompositeBeam)
        Me.tabGeometry.Controls.Add(Me.txtLocalAxisAngle)
        Me.tabGeometry.Controls.Add(Me.lblLocalAxisAngle)
        Me.tabGeometry.Controls.Add(Me.lblCompositeBeam)
        Me.tabGeometry.Controls.Add(Me.txtType)
        Me.tabGeometry.Controls.Add(Me.lblType)
        Me.tabGeometry.Controls.Add(Me.txtLength)
        Me.tabGeometry.Controls.Add(Me.lblLength)
        Me.tabGeometry.Location = New System.Drawing.Point(4, 22)
        Me.tabGeometry.Name = "tabGeometry"
        Me.tabGeometry.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeometry.Size = New System.Drawing.Size(435, 332)
        Me.tabGeometry.TabIndex = 0
        Me.tabGeometry.Text = "Geometry"
        Me.tabGeometry.UseVisualStyleBackColor = True
        '
        'chkCompositeBeam
        '
        Me.chkCompositeBeam.AutoCheck = False
        Me.chkCompositeBeam.AutoSize = True
        Me.chkCompositeBeam.Enabled = False
        Me.chkCompositeBeam.Location = New System.Drawing.Point(247, 60)
        Me.chkCompositeBeam.Name = "chkCompositeBeam"
        Me.chkCompositeBeam.Size = New System.Drawing.Size(15, 14)
        Me.chkCompositeBeam.TabIndex = 75
        Me.chkCompositeBeam.UseVisualStyleBackColor = True
        '
        'txtLocalAxisAngle
        '
        Me.txtLocalAxisAngle.Location = New System.Drawing.Point(244, 80)
        Me.txtLocalAxisAngle.Name = "txtLocalAxisAngle"
        Me.txtLocalAxisAngle.ReadOnly = True
        Me.txtLocalAxisAngle.Size = New System.Drawing.Size(100, 20)
        Me.txtLocalAxisAngle.TabIndex = 74
        '
        'lblLocalAxisAngle
        '
        Me.lblLocalAxisAngle.AutoSize = True
        Me.lblLocalAxisAngle.Location = New System.Drawing.Point(3, 83)
        Me.lblLocalAxisAngle.Name = "lblLocalAxisAngle"
        Me.lblLocalAxisAngle.Size = New System.Drawing.Size(79, 13)
        Me.lblLocalAxisAngle.TabIndex = 73
        Me.lblLocalAxisAngle.Text = "LocalAxisAngle"
        '
        'lblCompositeBeam
        '
        Me.lblCompositeBeam.AutoSize = True
        Me.lblCompositeBeam.Enabled = False
        Me.lblCompositeBeam.Location = New System.Drawing.Point(3, 61)
        Me.lblCompositeBeam.Name = "lblCompositeBeam"
        Me.lblCompositeBeam.Size = New System.Drawing.Size(86, 13)
        Me.lblCompositeBeam.TabIndex = 72
        Me.lblCompositeBeam.Text = "Composite Beam"
        '
        'txtType
        '
        Me.txtType.Location = New System.Drawing.Point(244, 34)
        Me.txtType.Name = "txtType"
        Me.txtType.ReadOnly = True
        Me.txtType.Size = New System.Drawing.Size(100, 20)
        Me.txtType.TabIndex = 71
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(3, 37)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(31, 13)
        Me.lblType.TabIndex = 70
        Me.lblType.Text = "Type"
        '
        'txtLength
        '
        Me.txtLength.Location = New System.Drawing.Point(244, 11)
        Me.txtLength.Name = "txtLength"
        Me.txtLength.ReadOnly = True
        Me.txtLength.Size = New System.Drawing.Size(100, 20)
        Me.txtLength.TabIndex = 69
        '
        'lblLength
        '
        Me.lblLength.AutoSize = True
        Me.lblLength.Location = New System.Drawing.Point(3, 14)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(40, 13)
        Me.lblLength.TabIndex = 68
        Me.lblLength.Text = "Length"
        '
        'tabINode
        '
        Me.tabINode.Controls.Add(Me.Label7)
        Me.tabINode.Controls.Add(Me.Label8)
        Me.tabINode.Controls.Add(Me.Label9)
        Me.tabINode.Controls.Add(Me.lblUZ)
        Me.tabINode.Controls.Add(Me.lblUY)
        Me.tabINode.Controls.Add(Me.lblUX)
        Me.tabINode.Controls.Add(Me.lblRZ)
        Me.tabINode.Controls.Add(Me.lblRY)
        Me.tabINode.Controls.Add(Me.lblRX)
        Me.tabINode.Controls.Add(Me.chkIUZ)
        Me.tabINode.Controls.Add(Me.chkIUY)
        Me.tabINode.Controls.Add(Me.chkIUX)
        Me.tabINode.Controls.Add(Me.chkIRZ)
        Me.tabINode.Controls.Add(Me.chkIRY)
        Me.tabINode.Controls.Add(Me.chkIRX)
        Me.tabINode.Controls.Add(Me.txtIZ)
        Me.tabINode.Controls.Add(Me.txtIY)
        Me.tabINode.Controls.Add(Me.txtIX)
        Me.tabINode.Controls.Add(Me.lblCoordI)
        Me.tabINode.Location = New System.Drawing.Point(4, 22)
        Me.tabINode.Name = "tabINode"
        Me.tabINode.Size = New System.Drawing.Size(435, 332)
        Me.tabINode.TabIndex = 2
        Me.tabINode.Text = "I Node"
        Me.tabINode.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(197, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 13)
        Me.Label7.TabIndex = 76
        Me.Label7.Tag = "No"
        Me.Label7.Text = "Z"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(161, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 13)
        Me.Label8.TabIndex = 75
        Me.Label8.Tag = "No"
        Me.Label8.Text = "Y"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(126, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(14, 13)
        Me.Label9.TabIndex = 74
        Me.Label9.Tag = "No"
        Me.Label9.Text = "X"
        '
        'lblUZ
        '
        Me.lblUZ.AutoSize = True
        Me.lblUZ.Location = New System.Drawing.Point(327, 15)
        Me.lblUZ.Name = "lblUZ"
        Me.lblUZ.Size = New System.Drawing.Size(22, 13)
        Me.lblUZ.TabIndex = 73
        Me.lblUZ.Text = "UZ"
        '
        'lblUY
        '
        Me.lblUY.AutoSize = True
        Me.lblUY.Location = New System.Drawing.Point(306, 15)
        Me.lblUY.Name = "lblUY"
        Me.lblUY.Size = New System.Drawing.Size(22, 13)
        Me.lblUY.TabIndex = 72
        Me.lblUY.Text = "UY"
        '
        'lblUX
        '
        Me.lblUX.AutoSize = True
        Me.lblUX.Location = New System.Drawing.Point(285, 15)
        Me.lblUX.Name = "lblUX"
        Me.lblUX.Size = New System.Drawing.Size(22, 13)
        Me.lblUX.TabIndex = 71
        Me.lblUX.Text = "UX"
        '
        'lblRZ
        '
        Me.lblRZ.AutoSize = True
        Me.lblRZ.Location = New System.Drawing.Point(264, 15)
        Me.lblRZ.Name = "lblRZ"
        Me.lblRZ.Size = New System.Drawing.Size(22, 13)
        Me.lblRZ.TabIndex = 70
        Me.lblRZ.Text = "RZ"
        '
        'lblRY
        '
        Me.lblRY.AutoSize = True
        Me.lblRY.Location = New System.Drawing.Point(243, 15)
        Me.lblRY.Name = "lblRY"
        Me.lblRY.Size = New System.Drawing.Size(22, 13)
        Me.lblRY.TabIndex = 69
        Me.lblRY.Text = "RY"
        '
        'lblRX
        '
        Me.lblRX.AutoSize = True
        Me.lblRX.Location = New System.Drawing.Point(222, 15)
        Me.lblRX.Name = "lblRX"
        Me.lblRX.Size = New System.Drawing.Size(22, 13)
        Me.lblRX.TabIndex = 68
        Me.lblRX.Text = "RX"
        '
        'chkIUZ
        '
        Me.chkIUZ.AutoCheck = False
        Me.chkIUZ.AutoSize = True
        Me.chkIUZ.Location = New System.Drawing.Point(330, 31)
        Me.chkIUZ.Name = "chkIUZ"
        Me.chkIUZ.Size = New System.Drawing.Size(15, 14)
        Me.chkIUZ.TabIndex = 67
        Me.chkIUZ.UseVisualStyleBackColor = True
        '
        'chkIUY
        '
        Me.chkIUY.AutoCheck = False
        Me.chkIUY.AutoSize = True
        Me.chkIUY.Location = New System.Drawing.Point(309, 31)
        Me.chkIUY.Name = "chkIUY"
        Me.chkIUY.Size = New System.Drawing.Size(15, 14)
        Me.chkIUY.TabIndex = 66
        Me.chkIUY.UseVisualStyleBackColor = True
        '
        'chkIUX
        '
        Me.chkIUX.AutoCheck = False
        Me.chkIUX.AutoSize = True
        Me.chkIUX.Location = New System.Drawing.Point(288, 31)
        Me.chkIUX.Name = "chkIUX"
        Me.chkIUX.Size = New System.Drawing.Size(15, 14)
        Me.chkIUX.TabIndex = 65
        Me.chkIUX.UseVisualStyleBackColor = True
        '
        'chkIRZ
        '
        Me.chkIRZ.AutoCheck = False
        Me.chkIRZ.AutoSize = True
        Me.chkIRZ.Location = New System.Drawing.Point(267, 31)
        Me.chkIRZ.Name = "chkIRZ"
        Me.chkIRZ.Size = New System.Drawing.Size(15, 14)
        Me.chkIRZ.TabIndex = 64
        Me.chkIRZ.UseVisualStyleBackColor = True
        '
        'chkIRY
        '
        Me.chkIRY.AutoCheck = False
        Me.chkIRY.AutoSize = True
        Me.chkIRY.Location = New System.Drawing.Point(246, 31)
        Me.chkIRY.Name = "chkIRY"
        Me.chkIRY.Size = New System.Drawing.Size(15, 14)
        Me.chkIRY.TabIndex = 63
        Me.chkIRY.UseVisualStyleBackColor = True
        '
        'chkIRX
        '
        Me.chkIRX.AutoCheck = False
        Me.chkIRX.AutoSize = True
        Me.chkIRX.Location = New System.Drawing.Point(225, 31)
        Me.chkIRX.Name = "chkIRX"
        Me.chkIRX.Size = New System.Drawing.Size(15, 14)
        Me.chkIRX.TabIndex = 62
        Me.chkIRX.UseVisualStyleBackColor = True
        '
        'txtIZ
        '
        Me.txtIZ.Location = New System.Drawing.Point(189, 28)
        Me.txtIZ.Name = "txtIZ"
        Me.txtIZ.ReadOnly = True
        Me.txtIZ.Size = New System.Drawing.Size(30, 20)
        Me.txtIZ.TabIndex = 61
        '
        'txtIY
        '
        Me.txtIY.Location = New System.Drawing.Point(153, 28)
        Me.txtIY.Name = "txtIY"
        Me.txtIY.ReadOnly = True
        Me.txtIY.Size = New System.Drawing.Size(30, 20)
        Me.txtIY.TabIndex = 60
        '
        'txtIX
        '
        Me.txtIX.Location = New System.Drawing.Point(117, 28)
        Me.txtIX.Name = "txtIX"
        Me.txtIX.ReadOnly = True
        Me.txtIX.Size = New System.Drawing.Size(30, 20)
        Me.txtIX.TabIndex = 59
        '
        'lblCoordI
        '
        Me.lblCoordI.Location = New System.Drawing.Point(3, 18)
        Me.lblCoordI.Name = "lblCoordI"
        Me.lblCoordI.Size = New System.Drawing.Size(108, 30)
        Me.lblCoordI.TabIndex = 58
        Me.lblCoordI.Text = "INode"
        Me.lblCoordI.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tabJNode
        '
        Me.tabJNode.Controls.Add(Me.Label10)
        Me.tabJNode.Controls.Add(Me.Label11)
        Me.tabJNode.Controls.Add(Me.Label12)
        Me.tabJNode.Controls.Add(Me.Label1)
        Me.tabJNode.Controls.Add(Me.Label2)
        Me.tabJNode.Controls.Add(Me.Label3)
        Me.tabJNode.Controls.Add(Me.Label4)
        Me.tabJNode.Controls.Add(Me.Label5)
        Me.tabJNode.Controls.Add(Me.Label6)
        Me.tabJNode.Controls.Add(Me.chkJUZ)
        Me.tabJNode.Controls.Add(Me.chkJUY)
        Me.tabJNode.Controls.Add(Me.chkJUX)
        Me.tabJNode.Controls.Add(Me.chkJRZ)
        Me.tabJNode.Controls.Add(Me.chkJRY)
        Me.tabJNode.Controls.Add(Me.chkJRX)
        Me.tabJNode.Controls.Add(Me.txtJZ)
        Me.tabJNode.Controls.Add(Me.txtJY)
        Me.tabJNode.Controls.Add(Me.txtJX)
        Me.tabJNode.Controls.Add(Me.lblCoordJ)
        Me.tabJNode.Location = New System.Drawing.Point(4, 22)
        Me.tabJNode.Name = "tabJNode"
        Me.tabJNode.Size = New System.Drawing.Size(435, 332)
        Me.tabJNode.TabIndex = 3
        Me.tabJNode.Text = "J Node"
        Me.tabJNode.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(197, 12)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(14, 13)
        Me.Label10.TabIndex = 82
        Me.Label10.Tag = "No"
        Me.Label10.Text = "Z"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(161, 12)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(14, 13)
        Me.Label11.TabIndex = 81
        Me.Label11.Tag = "No"
        Me.Label11.Text = "Y"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(126, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(14, 13)
        Me.Label12.TabIndex = 80
        Me.Label12.Tag = "No"
        Me.Label12.Text = "X"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(327, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 13)
        Me.Label1.TabIndex = 79
        Me.Label1.Tag = "No"
        Me.Label1.Text = "UZ"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(306, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 13)
        Me.Label2.TabIndex = 78
        Me.Label2.Tag = "No"
        Me.Label2.Text = "UY"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(285, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 13)
        Me.Label3.TabIndex = 77
        Me.Label3.Tag = "No"
        Me.Label3.Text = "UX"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(264, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(22, 13)
        Me.Label4.TabIndex = 76
        Me.Label4.Tag = "No"
        Me.Label4.Text = "RZ"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(243, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(22, 13)
        Me.Label5.TabIndex = 75
        Me.Label5.Tag = "No"
        Me.Label5.Text = "RY"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(222, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 13)
        Me.Label6.TabIndex = 74
        Me.Label6.Tag = "No"
        Me.Label6.Text = "RX"
        '
        'chkJUZ
        '
        Me.chkJUZ.AutoCheck = False
        Me.chkJUZ.AutoSize = True
        Me.chkJUZ.Location = New System.Drawing.Point(330, 31)
        Me.chkJUZ.Name = "chkJUZ"
        Me.chkJUZ.Size = New System.Drawing.Size(15, 14)
        Me.chkJUZ.TabIndex = 61
        Me.chkJUZ.UseVisualStyleBackColor = True
        '
        'chkJUY
        '
        Me.chkJUY.AutoCheck = False
        Me.chkJUY.AutoSize = True
        Me.chkJUY.Location = New System.Drawing.Point(309, 31)
        Me.chkJUY.Name = "chkJUY"
        Me.chkJUY.Size = New System.Drawing.Size(15, 14)
        Me.chkJUY.TabIndex = 60
        Me.chkJUY.UseVisualStyleBackColor = True
        '
        'chkJUX
        '
        Me.chkJUX.AutoCheck = False
        Me.chkJUX.AutoSize = True
        Me.chkJUX.Location = New System.Drawing.Point(288, 31)
        Me.chkJUX.Name = "chkJUX"
        Me.chkJUX.Size = New System.Drawing.Size(15, 14)
        Me.chkJUX.TabIndex = 59
        Me.chkJUX.UseVisualStyleBackColor = True
        '
        'chkJRZ
        '
        Me.chkJRZ.AutoCheck = False
        Me.chkJRZ.AutoSize = True
        Me.chkJRZ.Location = New System.Drawing.Point(267, 31)
        Me.chkJRZ.Name = "chkJRZ"
        Me.chkJRZ.Size = New System.Drawing.Size(15, 14)
        Me.chkJRZ.TabIndex = 58
        Me.chkJRZ.UseVisualStyleBackColor = True
        '
        'chkJRY
        '
        Me.chkJRY.AutoCheck = False
        Me.chkJRY.AutoSize = True
        Me.chkJRY.Location = New System.Drawing.Point(246, 31)
        Me.chkJRY.Name = "chkJRY"
        Me.chkJRY.Size = New System.Drawing.Size(15, 14)
        Me.chkJRY.TabIndex = 57
        Me.chkJRY.UseVisualStyleBackColor = True
        '
        'chkJRX
        '
        Me.chkJRX.AutoCheck = False
        Me.chkJRX.AutoSize = True
        Me.chkJRX.Location = New System.Drawing.Point(225, 31)
        Me.chkJRX.Name = "chkJRX"
        Me.chkJRX.Size = New System.Drawing.Size(15, 14)
        Me.chkJRX.TabIndex = 56
        Me.chkJRX.UseVisualStyleBackColor = True
        '
        'txtJZ
        '
        Me.txtJZ.Location = New System.Drawing.Point(189, 28)
        Me.txtJZ.Name = "txtJZ"
        Me.txtJZ.ReadOnly = True
        Me.txtJZ.Size = New System.Drawing.Size(30, 20)
        Me.txtJZ.TabIndex = 55
        '
        'txtJY
        '
        Me.txtJY.Location = New System.Drawing.Point(153, 28)
        Me.txtJY.Name = "txtJY"
        Me.txtJY.ReadOnly = True
        Me.txtJY.Size = New System.Drawing.Size(30, 20)
        Me.txtJY.TabIndex = 54
        '
        'txtJX
        '
        Me.txtJX.Location = New System.Drawing.Point(117, 28)
        Me.txtJX.Name = "txtJX"
        Me.txtJX.ReadOnly = True
        Me.txtJX.Size = New System.Drawing.Size(30, 20)
        Me.txtJX.TabIndex = 53
        '
        'lblCoordJ
        '
        Me.lblCoordJ.Location = New System.Drawing.Point(3, 15)
        Me.lblCoordJ.Name = "lblCoordJ"
        Me.lblCoordJ.Size = New System.Drawing.Size(108, 33)
        Me.lblCoordJ.TabIndex = 52
        Me.lblCoordJ.Text = "JNode Coords"
        Me.lblCoordJ.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tabMaterial
        '
        Me.tabMaterial.Controls.Add(Me.lblG)
        Me.tabMaterial.Controls.Add(Me.lblE)
        Me.tabMaterial.Controls.Add(Me.txtSteelFu)
        Me.tabMaterial.Controls.Add(Me.lblSteelFu)
        Me.tabMaterial.Controls.Add(Me.txtConcFc)
        Me.tabMaterial.Controls.Add(Me.lblConcFc)
        Me.tabMaterial.Controls.Add(Me.txtRebarFys)
        Me.tabMaterial.Controls.Add(Me.lblRebarFys)
        Me.tabMaterial.Controls.Add(Me.txtSteelFy)
        Me.tabMaterial.Controls.Add(Me.lblSteelFy)
        Me.tabMaterial.Controls.Add(Me.txtThermalCoeff)
        Me.tabMaterial.Controls.Add(Me.lblThermalCoeff)
        Me.tabMaterial.Controls.Add(Me.txtG)
        Me.tabMaterial.Controls.Add(Me.txtPoisson)
        Me.tabMaterial.Controls.Add(Me.lblPoisson)
        Me.tabMaterial.Controls.Add(Me.txtE)
        Me.tabMaterial.Controls.Add(Me.txtWeight)
        Me.tabMaterial.Controls.Add(Me.lblWeight)
        Me.tabMaterial.Controls.Add(Me.txtMass)
        Me.tabMaterial.Controls.Add(Me.lblMass)
        Me.tabMaterial.Controls.Add(Me.txtMaterial)
        Me.tabMaterial.Controls.Add(Me.lblMaterial)
        Me.tabMaterial.Location = New System.Drawing.Point(4, 22)
        Me.tabMaterial.Name = "tabMaterial"
        Me.tabMaterial.Size = New System.Drawing.Size(435, 332)
        Me.tabMaterial.TabIndex = 5
        Me.tabMaterial.Text = "Material"
        Me.tabMaterial.UseVisualStyleBackColor = True
        '
        'lblG
        '
        Me.lblG.AutoSize = True
        Me.lblG.Location = New System.Drawing.Point(3, 141)
        Me.lblG.Name = "lblG"
        Me.lblG.Size = New System.Drawing.Size(15, 13)
        Me.lblG.TabIndex = 105
        Me.lblG.Text = "G"
        '
        'lblE
        '
        Me.lblE.AutoSize = True
        Me.lblE.Location = New System.Drawing.Point(3, 89)
        Me.lblE.Name = "lblE"
        Me.lblE.Size = New System.Drawing.Size(14, 13)
        Me.lblE.TabIndex = 104
        Me.lblE.Text = "E"
        '
        'txtSteelFu
        '
        Me.txtSteelFu.Location = New System.Drawing.Point(283, 215)
        Me.txtSteelFu.Name = "txtSteelFu"
        Me.txtSteelFu.ReadOnly = True
        Me.txtSteelFu.Size = New System.Drawing.Size(64, 20)
        Me.txtSteelFu.TabIndex = 103
        '
        'lblSteelFu
        '
        Me.lblSteelFu.AutoSize = True
        Me.lblSteelFu.Location = New System.Drawing.Point(3, 218)
        Me.lblSteelFu.Name = "lblSteelFu"
        Me.lblSteelFu.Size = New System.Drawing.Size(43, 13)
        Me.lblSteelFu.TabIndex = 102
        Me.lblSteelFu.Text = "SteelFu"
        '
        'txtConcFc
        '
        Me.txtConcFc.Location = New System.Drawing.Point(283, 241)
        Me.txtConcFc.Name = "txtConcFc"
        Me.txtConcFc.ReadOnly = True
        Me.txtConcFc.Size = New System.Drawing.Size(64, 20)
        Me.txtConcFc.TabIndex = 101
        '
        'lblConcFc
        '
        Me.lblConcFc.AutoSize = True
        Me.lblConcFc.Location = New System.Drawing.Point(3, 244)
        Me.lblConcFc.Name = "lblConcFc"
        Me.lblConcFc.Size = New System.Drawing.Size(44, 13)
        Me.lblConcFc.TabIndex = 100
        Me.lblConcFc.Text = "ConcFc"
        '
        'txtRebarFys
        '
        Me.txtRebarFys.Location = New System.Drawing.Point(283, 267)
        Me.txtRebarFys.Name = "txtRebarFys"
        Me.txtRebarFys.ReadOnly = True
        Me.txtRebarFys.Size = New System.Drawing.Size(64, 20)
        Me.txtRebarFys.TabIndex = 99
        '
        'lblRebarFys
        '
        Me.lblRebarFys.AutoSize = True
        Me.lblRebarFys.Location = New System.Drawing.Point(3, 270)
        Me.lblRebarFys.Name = "lblRebarFys"
        Me.lblRebarFys.Size = New System.Drawing.Size(52, 13)
        Me.lblRebarFys.TabIndex = 98
        Me.lblRebarFys.Text = "RebarFys"
        '
        'txtSteelFy
        '
        Me.txtSteelFy.Location = New System.Drawing.Point(283, 189)
        Me.txtSteelFy.Name = "txtSteelFy"
        Me.txtSteelFy.ReadOnly = True
        Me.txtSteelFy.Size = New System.Drawing.Size(64, 20)
        Me.txtSteelFy.TabIndex = 97
        '
        'lblSteelFy
        '
        Me.lblSteelFy.AutoSize = True
        Me.lblSteelFy.Location = New System.Drawing.Point(3, 192)
        Me.lblSteelFy.Name = "lblSteelFy"
        Me.lblSteelFy.Size = New System.Drawing.Size(42, 13)
        Me.lblSteelFy.TabIndex = 96
        Me.lblSteelFy.Text = "SteelFy"
        '
        'txtThermalCoeff
        '
        Me.txtThermalCoeff.Location = New System.Drawing.Point(283, 163)
        Me.txtThermalCoeff.Name = "txtThermalCoeff"
        Me.txtThermalCoeff.ReadOnly = True
        Me.txtThermalCoeff.Size = New System.Drawing.Size(64, 20)
        Me.txtThermalCoeff.TabIndex = 95
        '
        'lblThermalCoeff
        '
        Me.lblThermalCoeff.AutoSize = True
        Me.lblThermalCoeff.Location = New System.Drawing.Point(3, 166)
        Me.lblThermalCoeff.Name = "lblThermalCoeff"
        Me.lblThermalCoeff.Size = New System.Drawing.Size(73, 13)
        Me.lblThermalCoeff.TabIndex = 94
        Me.lblThermalCoeff.Text = "Thermal Coeff"
        '
        'txtG
        '
        Me.txtG.Location = New System.Drawing.Point(283, 138)
        Me.txtG.Name = "txtG"
        Me.txtG.ReadOnly = True
        Me.txtG.Size = New System.Drawing.Size(64, 20)
        Me.txtG.TabIndex = 93
        '
        'txtPoisson
        '
        Me.txtPoisson.Location = New System.Drawing.Point(283, 112)
        Me.txtPoisson.Name = "txtPoisson"
        Me.txtPoisson.ReadOnly = True
        Me.txtPoisson.Size = New System.Drawing.Size(64, 20)
        Me.txtPoisson.TabIndex = 92
        '
        'lblPoisson
        '
        Me.lblPoisson.AutoSize = True
        Me.lblPoisson.Location = New System.Drawing.Point(3, 115)
        Me.lblPoisson.Name = "lblPoisson"
        Me.lblPoisson.Size = New System.Drawing.Size(44, 13)
        Me.lblPoisson.TabIndex = 91
        Me.lblPoisson.Text = "Poisson"
        '
        'txtE
        '
        Me.txtE.Location = New System.Drawing.Point(283, 86)
        Me.txtE.Name = "txtE"
        Me.txtE.ReadOnly = True
        Me.txtE.Size = New System.Drawing.Size(64, 20)
        Me.txtE.TabIndex = 90
        '
        'txtWeight
        '
        Me.txtWeight.Location = New System.Drawing.Point(283, 60)
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.ReadOnly = True
        Me.txtWeight.Size = New System.Drawing.Size(64, 20)
        Me.txtWeight.TabIndex = 89
        '
        'lblWeight
        '
        Me.lblWeight.AutoSize = True
        Me.lblWeight.Location = New System.Drawing.Point(3, 63)
        Me.lblWeight.Name = "lblWeight"
        Me.lblWeight.Size = New System.Drawing.Size(41, 13)
        Me.lblWeight.TabIndex = 88
        Me.lblWeight.Text = "Weight"
        '
        'txtMass
        '
        Me.txtMass.Location = New System.Drawing.Point(283, 33)
        Me.txtMass.Name = "txtMass"
        Me.txtMass.ReadOnly = True
        Me.txtMass.Size = New System.Drawing.Size(64, 20)
        Me.txtMass.TabIndex = 87
        '
        'lblMass
        '
        Me.lblMass.AutoSize = True
        Me.lblMass.Location = New System.Drawing.Point(3, 36)
        Me.lblMass.Name = "lblMass"
        Me.lblMass.Size = New System.Drawing.Size(32, 13)
        Me.lblMass.TabIndex = 86
        Me.lblMass.Text = "Mass"
        '
        'txtMaterial
        '
        Me.txtMaterial.Location = New System.Drawing.Point(283, 7)
        Me.txtMaterial.Name = "txtMaterial"
        Me.txtMaterial.ReadOnly = True
        Me.txtMaterial.Size = New System.Drawing.Size(64, 20)
        Me.txtMaterial.TabIndex = 85
        '
        'lblMaterial
        '
        Me.lblMaterial.AutoSize = True
        Me.lblMaterial.Location = New System.Drawing.Point(3, 10)
        Me.lblMaterial.Name = "lblMaterial"
        Me.lblMaterial.Size = New System.Drawing.Size(44, 13)
        Me.lblMaterial.TabIndex = 84
        Me.lblMaterial.Text = "Material"
        '
        'tabSection
        '
        Me.tabSection.Controls.Add(Me.chkWelded)
        Me.tabSection.Controls.Add(Me.txtR22)
        Me.tabSection.Controls.Add(Me.lblR22)
        Me.tabSection.Controls.Add(Me.txtR33)
        Me.tabSection.Controls.Add(Me.lblR33)
        Me.tabSection.Controls.Add(Me.txtS22)
        Me.tabSection.Controls.Add(Me.lblS22)
        Me.tabSection.Controls.Add(Me.txtS33)
        Me.tabSection.Controls.Add(Me.lblS33)
        Me.tabSection.Controls.Add(Me.txtA2)
        Me.tabSection.Controls.Add(Me.lblA2)
        Me.tabSection.Controls.Add(Me.txtA3)
        Me.tabSection.Controls.Add(Me.lblA3)
        Me.tabSection.Controls.Add(Me.txtI22)
        Me.tabSection.Controls.Add(Me.lblI22)
        Me.tabSection.Controls.Add(Me.txtArea)
        Me.tabSection.Controls.Add(Me.lblArea)
        Me.tabSection.Controls.Add(Me.txtTorsion)
        Me.tabSection.Controls.Add(Me.lblName)
        Me.tabSection.Controls.Add(Me.lblTorsion)
        Me.tabSection.Controls.Add(Me.txtName)
        Me.tabSection.Controls.Add(Me.txtI33)
        Me.tabSection.Controls.Add(Me.lblWelded)
        Me.tabSection.Controls.Add(Me.lblI33)
        Me.tabSection.Controls.Add(Me.txtTfu)
        Me.tabSection.Controls.Add(Me.lblH)
        Me.tabSection.Controls.Add(Me.lblTfu)
        Me.tabSection.Controls.Add(Me.txtH)
        Me.tabSection.Controls.Add(Me.txtBfu)
        Me.tabSection.Controls.Add(Me.lblBfo)
        Me.tabSection.Controls.Add(Me.lblBfu)
        Me.tabSection.Controls.Add(Me.txtBfo)
        Me.tabSection.Controls.Add(Me.txtTw)
        Me.tabSection.Controls.Add(Me.lblTfo)
        Me.tabSection.Controls.Add(Me.lblTw)
        Me.tabSection.Controls.Add(Me.txtTfo)
        Me.tabSection.Location = New System.Drawing.Point(4, 22)
        Me.tabSection.Name = "tabSection"
        Me.tabSection.Size = New System.Drawing.Size(435, 332)
        Me.tabSection.TabIndex = 6
        Me.tabSection.Text = "Section"
        Me.tabSection.UseVisualStyleBackColor = True
        '
        'chkWelded
        '
        Me.chkWelded.AutoCheck = False
        Me.chkWelded.AutoSize = True
        Me.chkWelded.Location = New System.Drawing.Point(126, 33)
        Me.chkWelded.Name = "chkWelded"
        Me.chkWelded.Size = New System.Drawing.Size(15, 14)
        Me.chkWelded.TabIndex = 120
        Me.chkWelded.UseVisualStyleBackColor = True
        '
        'txtR22
        '
        Me.txtR22.Location = New System.Drawing.Point(283, 212)
        Me.txtR22.Name = "txtR22"
        Me.txtR22.ReadOnly = True
        Me.txtR22.Size = New System.Drawing.Size(64, 20)
        Me.txtR22.TabIndex = 155
        '
        'lblR22
        '
        Me.lblR22.AutoSize = True
        Me.lblR22.Location = New System.Drawing.Point(208, 215)
        Me.lblR22.Name = "lblR22"
        Me.lblR22.Size = New System.Drawing.Size(27, 13)
        Me.lblR22.TabIndex = 154
        Me.lblR22.Text = "R22"
        '
        'txtR33
        '
        Me.txtR33.Location = New System.Drawing.Point(127, 208)
        Me.txtR33.Name = "txtR33"
        Me.txtR33.ReadOnly = True
        Me.txtR33.Size = New System.Drawing.Size(64, 20)
        Me.txtR33.TabIndex = 153
        '
        'lblR33
        '
        Me.lblR33.AutoSize = True
        Me.lblR33.Location = New System.Drawing.Point(1, 215)
        Me.lblR33.Name = "lblR33"
        Me.lblR33.Size = New System.Drawing.Size(27, 13)
        Me.lblR33.TabIndex = 152
        Me.lblR33.Text = "R33"
        '
        'txtS22
        '
        Me.txtS22.Location = New System.Drawing.Point(284, 189)
        Me.txtS22.Name = "txtS22"
        Me.txtS22.ReadOnly = True
        Me.txtS22.Size = New System.Drawing.Size(64, 20)
        Me.txtS22.TabIndex = 151
        '
        'lblS22
        '
        Me.lblS22.AutoSize = True
        Me.lblS22.Location = New System.Drawing.Point(208, 192)
        Me.lblS22.Name = "lblS22"
        Me.lblS22.Size = New System.Drawing.Size(26, 13)
        Me.lblS22.TabIndex = 150
        Me.lblS22.Text = "S22"
        '
        'txtS33
        '
        Me.txtS33.Location = New System.Drawing.Point(284, 163)
        Me.txtS33.Name = "txtS33"
        Me.txtS33.ReadOnly = True
        Me.txtS33.Size = New System.Drawing.Size(64, 20)
        Me.txtS33.TabIndex = 149
        '
        'lblS33
        '
        Me.lblS33.AutoSize = True
        Me.lblS33.Location = New System.Drawing.Point(208, 166)
        Me.lblS33.Name = "lblS33"
        Me.lblS33.Size = New System.Drawing.Size(26, 13)
        Me.lblS33.TabIndex = 148
        Me.lblS33.Text = "S33"
        '
        'txtA2
        '
        Me.txtA2.Location = New System.Drawing.Point(283, 138)
        Me.txtA2.Name = "txtA2"
        Me.txtA2.ReadOnly = True
        Me.txtA2.Size = New System.Drawing.Size(64, 20)
        Me.txtA2.TabIndex = 147
        '
        'lblA2
        '
        Me.lblA2.AutoSize = True
        Me.lblA2.Location = New System.Drawing.Point(208, 141)
        Me.lblA2.Name = "lblA2"
        Me.lblA2.Size = New System.Drawing.Size(20, 13)
        Me.lblA2.TabIndex = 146
        Me.lblA2.Text = "A2"
        '
        'txtA3
        '
        Me.txtA3.Location = New System.Drawing.Point(283, 112)
        Me.txtA3.Name = "txtA3"
        Me.txtA3.ReadOnly = True
        Me.txtA3.Size = New System.Drawing.Size(64, 20)
        Me.txtA3.TabIndex = 145
        '
        'lblA3
        '
        Me.lblA3.AutoSize = True
        Me.lblA3.Location = New System.Drawing.Point(208, 115)
        Me.lblA3.Name = "lblA3"
        Me.lblA3.Size = New System.Drawing.Size(20, 13)
        Me.lblA3.TabIndex = 144
        Me.lblA3.Text = "A3"
        '
        'txtI22
        '
        Me.txtI22.Location = New System.Drawing.Point(284, 86)
        Me.txtI22.Name = "txtI22"
        Me.txtI22.ReadOnly = True
        Me.txtI22.Size = New System.Drawing.Size(64, 20)
        Me.txtI22.TabIndex = 143
        '
        'lblI22
        '
        Me.lblI22.AutoSize = True
        Me.lblI22.Location = New System.Drawing.Point(209, 89)
        Me.lblI22.Name = "lblI22"
        Me.lblI22.Size = New System.Drawing.Size(22, 13)
        Me.lblI22.TabIndex = 142
        Me.lblI22.Text = "I22"
        '
        'txtArea
        '
        Me.txtArea.Location = New System.Drawing.Point(127, 238)
        Me.txtArea.Name = "txtArea"
        Me.txtArea.ReadOnly = True
        Me.txtArea.Size = New System.Drawing.Size(64, 20)
        Me.txtArea.TabIndex = 141
        '
        'lblArea
        '
        Me.lblArea.AutoSize = True
        Me.lblArea.Location = New System.Drawing.Point(3, 241)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(29, 13)
        Me.lblArea.TabIndex = 140
        Me.lblArea.Text = "Area"
        '
        'txtTorsion
        '
        Me.txtTorsion.Location = New System.Drawing.Point(127, 264)
        Me.txtTorsion.Name = "txtTorsion"
        Me.txtTorsion.ReadOnly = True
        Me.txtTorsion.Size = New System.Drawing.Size(64, 20)
        Me.txtTorsion.TabIndex = 139
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(3, 7)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(35, 13)
        Me.lblName.TabIndex = 121
        Me.lblName.Text = "Name"
        '
        'lblTorsion
        '
        Me.lblTorsion.AutoSize = True
        Me.lblTorsion.Location = New System.Drawing.Point(3, 267)
        Me.lblTorsion.Name = "lblTorsion"
        Me.lblTorsion.Size = New System.Drawing.Size(87, 13)
        Me.lblTorsion.TabIndex = 138
        Me.lblTorsion.Text = "Torsion Constant"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(127, 4)
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(64, 20)
        Me.txtName.TabIndex = 122
        '
        'txtI33
        '
        Me.txtI33.Location = New System.Drawing.Point(283, 57)
        Me.txtI33.Name = "txtI33"
        Me.txtI33.ReadOnly = True
        Me.txtI33.Size = New System.Drawing.Size(64, 20)
        Me.txtI33.TabIndex = 137
        '
        'lblWelded
        '
        Me.lblWelded.AutoSize = True
        Me.lblWelded.Location = New System.Drawing.Point(3, 33)
        Me.lblWelded.Name = "lblWelded"
        Me.lblWelded.Size = New System.Drawing.Size(44, 13)
        Me.lblWelded.TabIndex = 123
        Me.lblWelded.Text = "Welded"
        '
        'lblI33
        '
        Me.lblI33.AutoSize = True
        Me.lblI33.Location = New System.Drawing.Point(208, 63)
        Me.lblI33.Name = "lblI33"
        Me.lblI33.Size = New System.Drawing.Size(22, 13)
        Me.lblI33.TabIndex = 136
        Me.lblI33.Text = "I33"
        '
        'txtTfu
        '
        Me.txtTfu.Location = New System.Drawing.Point(127, 182)
        Me.txtTfu.Name = "txtTfu"
        Me.txtTfu.ReadOnly = True
        Me.txtTfu.Size = New System.Drawing.Size(64, 20)
        Me.txtTfu.TabIndex = 135
        '
        'lblH
        '
        Me.lblH.AutoSize = True
        Me.lblH.Location = New System.Drawing.Point(3, 60)
        Me.lblH.Name = "lblH"
        Me.lblH.Size = New System.Drawing.Size(13, 13)
        Me.lblH.TabIndex = 124
        Me.lblH.Text = "h"
        '
        'lblTfu
        '
        Me.lblTfu.AutoSize = True
        Me.lblTfu.Location = New System.Drawing.Point(3, 189)
        Me.lblTfu.Name = "lblTfu"
        Me.lblTfu.Size = New System.Drawing.Size(19, 13)
        Me.lblTfu.TabIndex = 134
        Me.lblTfu.Text = "tfu"
        '
        'txtH
        '
        Me.txtH.Location = New System.Drawing.Point(127, 53)
        Me.txtH.Name = "txtH"
        Me.txtH.ReadOnly = True
        Me.txtH.Size = New System.Drawing.Size(64, 20)
        Me.txtH.TabIndex = 125
        '
        'txtBfu
        '
        Me.txtBfu.Location = New System.Drawing.Point(127, 156)
        Me.txtBfu.Name = "txtBfu"
        Me.txtBfu.ReadOnly = True
        Me.txtBfu.Size = New System.Drawing.Size(64, 20)
        Me.txtBfu.TabIndex = 133
        '
        'lblBfo
        '
        Me.lblBfo.AutoSize = True
        Me.lblBfo.Location = New System.Drawing.Point(3, 86)
        Me.lblBfo.Name = "lblBfo"
        Me.lblBfo.Size = New System.Drawing.Size(22, 13)
        Me.lblBfo.TabIndex = 126
        Me.lblBfo.Text = "bfo"
        '
        'lblBfu
        '
        Me.lblBfu.AutoSize = True
        Me.lblBfu.Location = New System.Drawing.Point(3, 163)
        Me.lblBfu.Name = "lblBfu"
        Me.lblBfu.Size = New System.Drawing.Size(22, 13)
        Me.lblBfu.TabIndex = 132
        Me.lblBfu.Text = "bfu"
        '
        'txtBfo
        '
        Me.txtBfo.Location = New System.Drawing.Point(127, 79)
        Me.txtBfo.Name = "txtBfo"
        Me.txtBfo.ReadOnly = True
        Me.txtBfo.Size = New System.Drawing.Size(64, 20)
        Me.txtBfo.TabIndex = 127
        '
        'txtTw
        '
        Me.txtTw.Location = New System.Drawing.Point(127, 131)
        Me.txtTw.Name = "txtTw"
        Me.txtTw.ReadOnly = True
        Me.txtTw.Size = New System.Drawing.Size(64, 20)
        Me.txtTw.TabIndex = 131
        '
        'lblTfo
        '
        Me.lblTfo.AutoSize = True
        Me.lblTfo.Location = New System.Drawing.Point(3, 112)
        Me.lblTfo.Name = "lblTfo"
        Me.lblTfo.Size = New System.Drawing.Size(19, 13)
        Me.lblTfo.TabIndex = 128
        Me.lblTfo.Text = "tfo"
        '
        'lblTw
        '
        Me.lblTw.AutoSize = True
        Me.lblTw.Location = New System.Drawing.Point(3, 138)
        Me.lblTw.Name = "lblTw"
        Me.lblTw.Size = New System.Drawing.Size(18, 13)
        Me.lblTw.TabIndex = 130
        Me.lblTw.Text = "tw"
        '
        'txtTfo
        '
        Me.txtTfo.Location = New System.Drawing.Point(127, 105)
        Me.txtTfo.Name = "txtTfo"
        Me.txtTfo.ReadOnly = True
        Me.txtTfo.Size = New System.Drawing.Size(64, 20)
        Me.txtTfo.TabIndex = 129
        '
        'tabReleases
        '
        Me.tabReleases.Controls.Add(Me.chkJV3)
        Me.tabReleases.Controls.Add(Me.lblJV3)
        Me.tabReleases.Controls.Add(Me.chkJV2)
        Me.tabReleases.Controls.Add(Me.lblJV2)
        Me.tabReleases.Controls.Add(Me.chkJT)
        Me.tabReleases.Controls.Add(Me.lblJT)
        Me.tabReleases.Controls.Add(Me.chkJP)
        Me.tabReleases.Controls.Add(Me.lblJP)
        Me.tabReleases.Controls.Add(Me.chkJM3)
        Me.tabReleases.Controls.Add(Me.lblJM3)
        Me.tabReleases.Controls.Add(Me.chkJM2)
        Me.tabReleases.Controls.Add(Me.lblJM2)
        Me.tabReleases.Controls.Add(Me.chkIV3)
        Me.tabReleases.Controls.Add(Me.lblIV3)
        Me.tabReleases.Controls.Add(Me.chkIV2)
        Me.tabReleases.Controls.Add(Me.lblIV2)
        Me.tabReleases.Controls.Add(Me.chkIT)
        Me.tabReleases.Controls.Add(Me.lblIT)
        Me.tabReleases.Controls.Add(Me.chkIP)
        Me.tabReleases.Controls.Add(Me.lblIP)
        Me.tabReleases.Controls.Add(Me.chkIM3)
        Me.tabReleases.Controls.Add(Me.lblIM3)
        Me.tabReleases.Controls.Add(Me.chkIM2)
        Me.tabReleases.Controls.Add(Me.lblIM2)
        Me.tabReleases.Location = New System.Drawing.Point(4, 22)
        Me.tabReleases.Name = "tabReleases"
        Me.tabReleases.Size = New System.Drawing.Size(435, 332)
        Me.tabReleases.TabIndex = 4
        Me.tabReleases.Text = "Releases"
        Me.tabReleases.UseVisualStyleBackColor = True
        '
        'chkJV3
        '
        Me.chkJV3.AutoCheck = False
        Me.chkJV3.AutoSize = True
        Me.chkJV3.Location = New System.Drawing.Point(231, 68)
        Me.chkJV3.Name = "chkJV3"
        Me.chkJV3.Size = New System.Drawing.Size(15, 14)
        Me.chkJV3.TabIndex = 100
        Me.chkJV3.UseVisualStyleBackColor = True
        '
        'lblJV3
        '
        Me.lblJV3.AutoSize = True
        Me.lblJV3.Location = New System.Drawing.Point(203, 69)
        Me.lblJV3.Name = "lblJV3"
        Me.lblJV3.Size = New System.Drawing.Size(25, 13)
        Me.lblJV3.TabIndex = 99
        Me.lblJV3.Text = "JV3"
        '
        'chkJV2
        '
        Me.chkJV2.AutoCheck = False
        Me.chkJV2.AutoSize = True
        Me.chkJV2.Location = New System.Drawing.Point(231, 48)
        Me.chkJV2.Name = "chkJV2"
        Me.chkJV2.Size = New System.Drawing.Size(15, 14)
        Me.chkJV2.TabIndex = 98
        Me.chkJV2.UseVisualStyleBackColor = True
        '
        'lblJV2
        '
        Me.lblJV2.AutoSize = True
        Me.lblJV2.Location = New System.Drawing.Point(203, 49)
        Me.lblJV2.Name = "lblJV2"
        Me.lblJV2.Size = New System.Drawing.Size(25, 13)
        Me.lblJV2.TabIndex = 97
        Me.lblJV2.Text = "JV2"
        '
        'chkJT
        '
        Me.chkJT.AutoCheck = False
        Me.chkJT.AutoSize = True
        Me.chkJT.Location = New System.Drawing.Point(231, 28)
        Me.chkJT.Name = "chkJT"
        Me.chkJT.Size = New System.Drawing.Size(15, 14)
        Me.chkJT.TabIndex = 96
        Me.chkJT.UseVisualStyleBackColor = True
        '
        'lblJT
        '
        Me.lblJT.AutoSize = True
        Me.lblJT.Location = New System.Drawing.Point(203, 29)
        Me.lblJT.Name = "lblJT"
        Me.lblJT.Size = New System.Drawing.Size(19, 13)
        Me.lblJT.TabIndex = 95
        Me.lblJT.Text = "JT"
        '
        'chkJP
        '
        Me.chkJP.AutoCheck = False
        Me.chkJP.AutoSize = True
        Me.chkJP.Location = New System.Drawing.Point(231, 8)
        Me.chkJP.Name = "chkJP"
        Me.chkJP.Size = New System.Drawing.Size(15, 14)
        Me.chkJP.TabIndex = 94
        Me.chkJP.UseVisualStyleBackColor = True
        '
        'lblJP
        '
        Me.lblJP.AutoSize = True
        Me.lblJP.Location = New System.Drawing.Point(203, 9)
        Me.lblJP.Name = "lblJP"
        Me.lblJP.Size = New System.Drawing.Size(19, 13)
        Me.lblJP.TabIndex = 93
        Me.lblJP.Text = "JP"
        '
        'chkJM3
        '
        Me.chkJM3.AutoCheck = False
        Me.chkJM3.AutoSize = True
        Me.chkJM3.Location = New System.Drawing.Point(169, 68)
        Me.chkJM3.Name = "chkJM3"
        Me.chkJM3.Size = New System.Drawing.Size(15, 14)
        Me.chkJM3.TabIndex = 92
        Me.chkJM3.UseVisualStyleBackColor = True
        '
        'lblJM3
        '
        Me.lblJM3.AutoSize = True
        Me.lblJM3.Location = New System.Drawing.Point(141, 69)
        Me.lblJM3.Name = "lblJM3"
        Me.lblJM3.Size = New System.Drawing.Size(27, 13)
        Me.lblJM3.TabIndex = 91
        Me.lblJM3.Text = "JM3"
        '
        'chkJM2
        '
        Me.chkJM2.AutoCheck = False
        Me.chkJM2.AutoSize = True
        Me.chkJM2.Location = New System.Drawing.Point(169, 48)
        Me.chkJM2.Name = "chkJM2"
        Me.chkJM2.Size = New System.Drawing.Size(15, 14)
        Me.chkJM2.TabIndex = 90
        Me.chkJM2.UseVisualStyleBackColor = True
        '
        'lblJM2
        '
        Me.lblJM2.AutoSize = True
        Me.lblJM2.Location = New System.Drawing.Point(141, 49)
        Me.lblJM2.Name = "lblJM2"
        Me.lblJM2.Size = New System.Drawing.Size(27, 13)
        Me.lblJM2.TabIndex = 89
        Me.lblJM2.Text = "JM2"
        '
        'chkIV3
        '
        Me.chkIV3.AutoCheck = False
        Me.chkIV3.AutoSize = True
        Me.chkIV3.Location = New System.Drawing.Point(169, 28)
        Me.chkIV3.Name = "chkIV3"
        Me.chkIV3.Size = New System.Drawing.Size(15, 14)
        Me.chkIV3.TabIndex = 88
        Me.chkIV3.UseVisualStyleBackColor = True
        '
        'lblIV3
        '
        Me.lblIV3.AutoSize = True
        Me.lblIV3.Location = New System.Drawing.Point(141, 29)
        Me.lblIV3.Name = "lblIV3"
        Me.lblIV3.Size = New System.Drawing.Size(23, 13)
        Me.lblIV3.TabIndex = 87
        Me.lblIV3.Text = "IV3"
        '
        'chkIV2
        '
        Me.chkIV2.AutoCheck = False
        Me.chkIV2.AutoSize = True
        Me.chkIV2.Location = New System.Drawing.Point(169, 8)
        Me.chkIV2.Name = "chkIV2"
        Me.chkIV2.Size = New System.Drawing.Size(15, 14)
        Me.chkIV2.TabIndex = 86
        Me.chkIV2.UseVisualStyleBackColor = True
        '
        'lblIV2
        '
        Me.lblIV2.AutoSize = True
        Me.lblIV2.Location = New System.Drawing.Point(141, 9)
        Me.lblIV2.Name = "lblIV2"
        Me.lblIV2.Size = New System.Drawing.Size(23, 13)
        Me.lblIV2.TabIndex = 85
        Me.lblIV2.Text = "IV2"
        '
        'chkIT
        '
        Me.chkIT.AutoCheck = False
        Me.chkIT.AutoSize = True
        Me.chkIT.Location = New System.Drawing.Point(106, 68)
        Me.chkIT.Name = "chkIT"
        Me.chkIT.Size = New System.Drawing.Size(15, 14)
        Me.chkIT.TabIndex = 84
        Me.chkIT.UseVisualStyleBackColor = True
        '
        'lblIT
        '
        Me.lblIT.AutoSize = True
        Me.lblIT.Location = New System.Drawing.Point(78, 69)
        Me.lblIT.Name = "lblIT"
        Me.lblIT.Size = New System.Drawing.Size(17, 13)
        Me.lblIT.TabIndex = 83
        Me.lblIT.Text = "IT"
        '
        'chkIP
        '
        Me.chkIP.AutoCheck = False
        Me.chkIP.AutoSize = True
        Me.chkIP.Location = New System.Drawing.Point(106, 48)
        Me.chkIP.Name = "chkIP"
        Me.chkIP.Size = New System.Drawing.Size(15, 14)
        Me.chkIP.TabIndex = 82
        Me.chkIP.UseVisualStyleBackColor = True
        '
        'lblIP
        '
        Me.lblIP.AutoSize = True
        Me.lblIP.Location = New System.Drawing.Point(78, 49)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(17, 13)
        Me.lblIP.TabIndex = 81
        Me.lblIP.Text = "IP"
        '
        'chkIM3
        '
        Me.chkIM3.AutoCheck = False
        Me.chkIM3.AutoSize = True
        Me.chkIM3.Location = New System.Drawing.Point(106, 28)
        Me.chkIM3.Name = "chkIM3"
        Me.chkIM3.Size = New System.Drawing.Size(15, 14)
        Me.chkIM3.TabIndex = 80
        Me.chkIM3.UseVisualStyleBackColor = True
        '
        'lblIM3
        '
        Me.lblIM3.AutoSize = True
        Me.lblIM3.Location = New System.Drawing.Point(78, 29)
        Me.lblIM3.Name = "lblIM3"
        Me.lblIM3.Size = New System.Drawing.Size(25, 13)
        Me.lblIM3.TabIndex = 79
        Me.lblIM3.Text = "IM3"
        '
        'chkIM2
        '
        Me.chkIM2.AutoCheck = False
        Me.chkIM2.AutoSize = True
        Me.chkIM2.Location = New System.Drawing.Point(106, 8)
        Me.chkIM2.Name = "chkIM2"
        Me.chkIM2.Size = New System.Drawing.Size(15, 14)
        Me.chkIM2.TabIndex = 78
        Me.chkIM2.UseVisualStyleBackColor = True
        '
        'lblIM2
        '
        Me.lblIM2.AutoSize = True
        Me.lblIM2.Location = New System.Drawing.Point(78, 9)
        Me.lblIM2.Name = "lblIM2"
        Me.lblIM2.Size = New System.Drawing.Size(25, 13)
        Me.lblIM2.TabIndex = 77
        Me.lblIM2.Text = "IM2"
        '
        'tabForces
        '
        Me.tabForces.Controls.Add(Me.lstForces)
        Me.tabForces.Controls.Add(Me.txtM3)
        Me.tabForces.Controls.Add(Me.lblM3)
        Me.tabForces.Controls.Add(Me.txtM2)
        Me.tabForces.Controls.Add(Me.lblM2)
        Me.tabForces.Controls.Add(Me.txtT)
        Me.tabForces.Controls.Add(Me.lblT)
        Me.tabForces.Controls.Add(Me.txtV3)
        Me.tabForces.Controls.Add(Me.lblV3)
        Me.tabForces.Controls.Add(Me.txtV2)
        Me.tabForces.Controls.Add(Me.lblV2)
        Me.tabForces.Controls.Add(Me.txtP)
        Me.tabForces.Controls.Add(Me.lblP)
        Me.tabForces.Controls.Add(Me.txtLoc)
        Me.tabForces.Controls.Add(Me.lblLoc)
        Me.tabForces.Controls.Add(Me.txtLoad)
        Me.tabForces.Controls.Add(Me.lblLoad)
        Me.tabForces.Location = New System.Drawing.Point(4, 22)
        Me.tabForces.Name = "tabForces"
        Me.tabForces.Padding = New System.Windows.Forms.Padding(3)
        Me.tabForces.Size = New System.Drawing.Size(435, 332)
        Me.tabForces.TabIndex = 1
        Me.tabForces.Text = "Forces"
        Me.tabForces.UseVisualStyleBackColor = True
        '
        'lstForces
        '
        Me.lstForces.FormattingEnabled = True
        Me.lstForces.Location = New System.Drawing.Point(6, 9)
        Me.lstForces.Name = "lstForces"
        Me.lstForces.Size = New System.Drawing.Size(154, 199)
        Me.lstForces.TabIndex = 17
        '
        'txtM3
        '
        Me.txtM3.Location = New System.Drawing.Point(244, 188)
        Me.txtM3.Name = "txtM3"
        Me.txtM3.ReadOnly = True
        Me.txtM3.Size = New System.Drawing.Size(100, 20)
        Me.txtM3.TabIndex = 16
        '
        'lblM3
        '
        Me.lblM3.AutoSize = True
        Me.lblM3.Location = New System.Drawing.Point(186, 191)
        Me.lblM3.Name = "lblM3"
        Me.lblM3.Size = New System.Drawing.Size(22, 13)
        Me.lblM3.TabIndex = 15
        Me.lblM3.Text = "M3"
        '
        'txtM2
        '
        Me.txtM2.Location = New System.Drawing.Point(244, 162)
        Me.txtM2.Name = "txtM2"
        Me.txtM2.ReadOnly = True
        Me.txtM2.Size = New System.Drawing.Size(100, 20)
        Me.txtM2.TabIndex = 14
        '
        'lblM2
        '
        Me.lblM2.AutoSize = True
        Me.lblM2.Location = New System.Drawing.Point(186, 165)
        Me.lblM2.Name = "lblM2"
        Me.lblM2.Size = New System.Drawing.Size(22, 13)
        Me.lblM2.TabIndex = 13
        Me.lblM2.Text = "M2"
        '
        'txtT
        '
        Me.txtT.Location = New System.Drawing.Point(244, 136)
        Me.txtT.Name = "txtT"
        Me.txtT.ReadOnly = True
        Me.txtT.Size = New System.Drawing.Size(100, 20)
        Me.txtT.TabIndex = 12
        '
        'lblT
        '
        Me.lblT.AutoSize = True
        Me.lblT.Location = New System.Drawing.Point(186, 139)
        Me.lblT.Name = "lblT"
        Me.lblT.Size = New System.Drawing.Size(14, 13)
        Me.lblT.TabIndex = 11
        Me.lblT.Text = "T"
        '
        'txtV3
        '
        Me.txtV3.Location = New System.Drawing.Point(244, 110)
        Me.txtV3.Name = "txtV3"
        Me.txtV3.ReadOnly = True
        Me.txtV3.Size = New System.Drawing.Size(100, 20)
        Me.txtV3.TabIndex = 10
        '
        'lblV3
        '
        Me.lblV3.AutoSize = True
        Me.lblV3.Location = New System.Drawing.Point(186, 113)
        Me.lblV3.Name = "lblV3"
        Me.lblV3.Size = New System.Drawing.Size(20, 13)
        Me.lblV3.TabIndex = 9
        Me.lblV3.Text = "V3"
        '
        'txtV2
        '
        Me.txtV2.Location = New System.Drawing.Point(244, 84)
        Me.txtV2.Name = "txtV2"
        Me.txtV2.ReadOnly = True
        Me.txtV2.Size = New System.Drawing.Size(100, 20)
        Me.txtV2.TabIndex = 8
        '
        'lblV2
        '
        Me.lblV2.AutoSize = True
        Me.lblV2.Location = New System.Drawing.Point(186, 87)
        Me.lblV2.Name = "lblV2"
        Me.lblV2.Size = New System.Drawing.Size(20, 13)
        Me.lblV2.TabIndex = 7
        Me.lblV2.Text = "V2"
        '
        'txtP
        '
        Me.txtP.Location = New System.Drawing.Point(244, 58)
        Me.txtP.Name = "txtP"
        Me.txtP.ReadOnly = True
        Me.txtP.Size = New System.Drawing.Size(100, 20)
        Me.txtP.TabIndex = 6
        '
        'lblP
        '
        Me.lblP.AutoSize = True
        Me.lblP.Location = New System.Drawing.Point(186, 61)
        Me.lblP.Name = "lblP"
        Me.lblP.Size = New System.Drawing.Size(14, 13)
        Me.lblP.TabIndex = 5
        Me.lblP.Text = "P"
        '
        'txtLoc
        '
        Me.txtLoc.Location = New System.Drawing.Point(244, 32)
        Me.txtLoc.Name = "txtLoc"
        Me.txtLoc.ReadOnly = True
        Me.txtLoc.Size = New System.Drawing.Size(100, 20)
        Me.txtLoc.TabIndex = 4
        '
        'lblLoc
        '
        Me.lblLoc.AutoSize = True
        Me.lblLoc.Location = New System.Drawing.Point(186, 35)
        Me.lblLoc.Name = "lblLoc"
        Me.lblLoc.Size = New System.Drawing.Size(25, 13)
        Me.lblLoc.TabIndex = 3
        Me.lblLoc.Text = "Loc"
        '
        'txtLoad
        '
        Me.txtLoad.Location = New System.Drawing.Point(244, 6)
        Me.txtLoad.Name = "txtLoad"
        Me.txtLoad.ReadOnly = True
        Me.txtLoad.Size = New System.Drawing.Size(100, 20)
        Me.txtLoad.TabIndex = 2
        '
        'lblLoad
        '
        Me.lblLoad.AutoSize = True
        Me.lblLoad.Location = New System.Drawing.Point(186, 9)
        Me.lblLoad.Name = "lblLoad"
        Me.lblLoad.Size = New System.Drawing.Size(31, 13)
        Me.lblLoad.TabIndex = 1
        Me.lblLoad.Text = "Load"
        '
        'tabCompositeBeam
        '
        Me.tabCompositeBeam.Controls.Add(Me.pgdCompositeBeam)
        Me.tabCompositeBeam.Location = New System.Drawing.Point(4, 22)
        Me.tabCompositeBeam.Name = "tabCompositeBeam"
        Me.tabCompositeBeam.Size = New System.Drawing.Size(435, 332)
        Me.tabCompositeBeam.TabIndex = 7
        Me.tabCompositeBeam.Text = "Composite Beam"
        Me.tabCompositeBeam.UseVisualStyleBackColor = True
        '
        'pgdCompositeBeam
        '
        Me.pgdCompositeBeam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgdCompositeBeam.Location = New System.Drawing.Point(0, 0)
        Me.pgdCompositeBeam.Name = "pgdCompositeBeam"
        Me.pgdCompositeBeam.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.pgdCompositeBeam.Size = New System.Drawing.Size(435, 332)
        Me.pgdCompositeBeam.TabIndex = 2
        Me.pgdCompositeBeam.Tag = "No"
        Me.pgdCompositeBeam.ToolbarVisible = False
        '
        'frmProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(466, 396)
        Me.Controls.Add(Me.Tabs)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.lblLabel)
        Me.Controls.Add(Me.txtStory)
        Me.Controls.Add(Me.lblStory)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmProperties"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Object Properties"
        Me.Tabs.ResumeLayout(False)
        Me.tabGeometry.ResumeLayout(False)
        Me.tabGeometry.PerformLayout()
        Me.tabINode.ResumeLayout(False)
        Me.tabINode.PerformLayout()
        Me.tabJNode.ResumeLayout(False)
        Me.tabJNode.PerformLayout()
        Me.tabMaterial.ResumeLayout(False)
        Me.tabMaterial.PerformLayout()
        Me.tabSection.ResumeLayout(False)
        Me.tabSection.PerformLayout()
        Me.tabReleases.ResumeLayout(False)
        Me.tabReleases.PerformLayout()
        Me.tabForces.ResumeLayout(False)
        Me.tabForces.PerformLayout()
        Me.tabCompositeBeam.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStory As System.Windows.Forms.Label
    Friend WithEvents txtStory As System.Windows.Forms.TextBox
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents lblLabel As System.Windows.Forms.Label
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents tabGeometry As System.Windows.Forms.TabPage
    Friend WithEvents tabForces As System.Windows.Forms.TabPage
    Friend WithEvents txtLoad As System.Windows.Forms.TextBox
    Friend WithEvents lblLoad As System.Windows.Forms.Label
    Friend WithEvents txtLoc As System.Windows.Forms.TextBox
    Friend WithEvents lblLoc As System.Windows.Forms.Label
    Friend WithEvents txtM3 As System.Windows.Forms.TextBox
    Friend WithEvents lblM3 As System.Windows.Forms.Label
    Friend WithEvents txtM2 As System.Windows.Forms.TextBox
    Friend WithEvents lblM2 As System.Windows.Forms.Label
    Friend WithEvents txtT As System.Windows.Forms.TextBox
    Friend WithEvents lblT As System.Windows.Forms.Label
    Friend WithEvents txtV3 As System.Windows.Forms.TextBox
    Friend WithEvents lblV3 As System.Windows.Forms.Label
    Friend WithEvents txtV2 As System.Windows.Forms.TextBox
    Friend WithEvents lblV2 As System.Windows.Forms.Label
    Friend WithEvents txtP As System.Windows.Forms.TextBox
    Friend WithEvents lblP As System.Windows.Forms.Label
    Friend WithEvents tabINode As System.Windows.Forms.TabPage
    Friend WithEvents tabJNode As System.Windows.Forms.TabPage
    Friend WithEvents tabReleases As System.Windows.Forms.TabPage
    Friend WithEvents tabMaterial As System.Windows.Forms.TabPage
    Friend WithEvents tabSection As System.Windows.Forms.TabPage
    Friend WithEvents txtLocalAxisAngle As System.Windows.Forms.TextBox
    Friend WithEvents lblLocalAxisAngle As System.Windows.Forms.Label
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents txtLength As System.Windows.Forms.TextBox
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents chkIUZ As System.Windows.Forms.CheckBox
    Friend WithEvents chkIUY As System.Windows.Forms.CheckBox
    Friend WithEvents chkIUX As System.Windows.Forms.CheckBox
    Friend WithEvents chkIRZ As System.Windows.Forms.CheckBox
    Friend WithEvents chkIRY As System.Windows.Forms.CheckBox
    Friend WithEvents chkIRX As System.Windows.Forms.CheckBox
    Friend WithEvents txtIZ As System.Windows.Forms.TextBox
    Friend WithEvents txtIY As System.Windows.Forms.TextBox
    Friend WithEvents txtIX As System.Windows.Forms.TextBox
    Friend WithEvents lblCoordI As System.Windows.Forms.Label
    Friend WithEvents chkJUZ As System.Windows.Forms.CheckBox
    Friend WithEvents chkJUY As System.Windows.Forms.CheckBox
    Friend WithEvents chkJUX As System.Windows.Forms.CheckBox
    Friend WithEvents chkJRZ As System.Windows.Forms.CheckBox
    Friend WithEvents chkJRY As System.Windows.Forms.CheckBox
    Friend WithEvents chkJRX As System.Windows.Forms.CheckBox
    Friend WithEvents txtJZ As System.Windows.Forms.TextBox
    Friend WithEvents txtJY As System.Windows.Forms.TextBox
    Friend WithEvents txtJX As System.Windows.Forms.TextBox
    Friend WithEvents lblCoordJ As System.Windows.Forms.Label
    Friend WithEvents lblG As System.Windows.Forms.Label
    Friend WithEvents lblE As System.Windows.Forms.Label
    Friend WithEvents txtSteelFu As System.Windows.Forms.TextBox
    Friend WithEvents lblSteelFu As System.Windows.Forms.Label
    Friend WithEvents txtConcFc As System.Windows.Forms.TextBox
    Friend WithEvents lblConcFc As System.Windows.Forms.Label
    Friend WithEvents txtRebarFys As System.Windows.Forms.TextBox
    Friend WithEvents lblRebarFys As System.Windows.Forms.Label
    Friend WithEvents txtSteelFy As System.Windows.Forms.TextBox
    Friend WithEvents lblSteelFy As System.Windows.Forms.Label
    Friend WithEvents txtThermalCoeff As System.Windows.Forms.TextBox
    Friend WithEvents lblThermalCoeff As System.Windows.Forms.Label
    Friend WithEvents txtG As System.Windows.Forms.TextBox
    Friend WithEvents txtPoisson As System.Windows.Forms.TextBox
    Friend WithEvents lblPoisson As System.Windows.Forms.Label
    Friend WithEvents txtE As System.Windows.Forms.TextBox
    Friend WithEvents txtWeight As System.Windows.Forms.TextBox
    Friend WithEvents lblWeight As System.Windows.Forms.Label
    Friend WithEvents txtMass As System.Windows.Forms.TextBox
    Friend WithEvents lblMass As System.Windows.Forms.Label
    Friend WithEvents txtMaterial As System.Windows.Forms.TextBox
    Friend WithEvents lblMaterial As System.Windows.Forms.Label
    Friend WithEvents chkWelded As System.Windows.Forms.CheckBox
    Friend WithEvents txtR22 As System.Windows.Forms.TextBox
    Friend WithEvents lblR22 As System.Windows.Forms.Label
    Friend WithEvents txtR33 As System.Windows.Forms.TextBox
    Friend WithEvents lblR33 As System.Windows.Forms.Label
    Friend WithEvents txtS22 As System.Windows.Forms.TextBox
    Friend WithEvents lblS22 As System.Windows.Forms.Label
    Friend WithEvents txtS33 As System.Windows.Forms.TextBox
    Friend WithEvents lblS33 As System.Windows.Forms.Label
    Friend WithEvents txtA2 As System.Windows.Forms.TextBox
    Friend WithEvents lblA2 As System.Windows.Forms.Label
    Friend WithEvents txtA3 As System.Windows.Forms.TextBox
    Friend WithEvents lblA3 As System.Windows.Forms.Label
    Friend WithEvents txtI22 As System.Windows.Forms.TextBox
    Friend WithEvents lblI22 As System.Windows.Forms.Label
    Friend WithEvents txtArea As System.Windows.Forms.TextBox
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents txtTorsion As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblTorsion As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtI33 As System.Windows.Forms.TextBox
    Friend WithEvents lblWelded As System.Windows.Forms.Label
    Friend WithEvents lblI33 As System.Windows.Forms.Label
    Friend WithEvents txtTfu As System.Windows.Forms.TextBox
    Friend WithEvents lblH As System.Windows.Forms.Label
    Friend WithEvents lblTfu As System.Windows.Forms.Label
    Friend WithEvents txtH As System.Windows.Forms.TextBox
    Friend WithEvents txtBfu As System.Windows.Forms.TextBox
    Friend WithEvents lblBfo As System.Windows.Forms.Label
    Friend WithEvents lblBfu As System.Windows.Forms.Label
    Friend WithEvents txtBfo As System.Windows.Forms.TextBox
    Friend WithEvents txtTw As System.Windows.Forms.TextBox
    Friend WithEvents lblTfo As System.Windows.Forms.Label
    Friend WithEvents lblTw As System.Windows.Forms.Label
    Friend WithEvents txtTfo As System.Windows.Forms.TextBox
    Friend WithEvents chkJV3 As System.Windows.Forms.CheckBox
    Friend WithEvents lblJV3 As System.Windows.Forms.Label
    Friend WithEvents chkJV2 As System.Windows.Forms.CheckBox
    Friend WithEvents lblJV2 As System.Windows.Forms.Label
    Friend WithEvents chkJT As System.Windows.Forms.CheckBox
    Friend WithEvents lblJT As System.Windows.Forms.Label
    Friend WithEvents chkJP As System.Windows.Forms.CheckBox
    Friend WithEvents lblJP As System.Windows.Forms.Label
    Friend WithEvents chkJM3 As System.Windows.Forms.CheckBox
    Friend WithEvents lblJM3 As System.Windows.Forms.Label
    Friend WithEvents chkJM2 As System.Windows.Forms.CheckBox
    Friend WithEvents lblJM2 As System.Windows.Forms.Label
    Friend WithEvents chkIV3 As System.Windows.Forms.CheckBox
    Friend WithEvents lblIV3 As System.Windows.Forms.Label
    Friend WithEvents chkIV2 As System.Windows.Forms.CheckBox
    Friend WithEvents lblIV2 As System.Windows.Forms.Label
    Friend WithEvents chkIT As System.Windows.Forms.CheckBox
    Friend WithEvents lblIT As System.Windows.Forms.Label
    Friend WithEvents chkIP As System.Windows.Forms.CheckBox
    Friend WithEvents lblIP As System.Windows.Forms.Label
    Friend WithEvents chkIM3 As System.Windows.Forms.CheckBox
    Friend WithEvents lblIM3 As System.Windows.Forms.Label
    Friend WithEvents chkIM2 As System.Windows.Forms.CheckBox
    Friend WithEvents lblIM2 As System.Windows.Forms.Label
    Friend WithEvents lstForces As System.Windows.Forms.ListBox
    Friend WithEvents lblUX As System.Windows.Forms.Label
    Friend WithEvents lblRZ As System.Windows.Forms.Label
    Friend WithEvents lblRY As System.Windows.Forms.Label
    Friend WithEvents lblRX As System.Windows.Forms.Label
    Friend WithEvents lblUZ As System.Windows.Forms.Label
    Friend WithEvents lblUY As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tabCompositeBeam As System.Windows.Forms.TabPage
    Friend WithEvents pgdCompositeBeam As System.Windows.Forms.PropertyGrid
    Friend WithEvents chkCompositeBeam As System.Windows.Forms.CheckBox
    Friend WithEvents lblCompositeBeam As System.Windows.Forms.Label
End Class
