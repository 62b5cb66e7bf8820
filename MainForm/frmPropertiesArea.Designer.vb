<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPropertiesArea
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPropertiesArea))
        Me.lblStory = New System.Windows.Forms.Label
        Me.txtStory = New System.Windows.Forms.TextBox
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.lblLabel = New System.Windows.Forms.Label
        Me.Tabs = New System.Windows.Forms.TabControl
        Me.tabGeometry = New System.Windows.Forms.TabPage
        Me.txtZs2 = New System.Windows.Forms.TextBox
        Me.txtZs1 = New System.Windows.Forms.TextBox
        Me.lblZs2 = New System.Windows.Forms.Label
        Me.txtAs2 = New System.Windows.Forms.TextBox
        Me.lblZs1 = New System.Windows.Forms.Label
        Me.txtAs1 = New System.Windows.Forms.TextBox
        Me.lblAs2 = New System.Windows.Forms.Label
        Me.txtPolarInertia = New System.Windows.Forms.TextBox
        Me.lblAs1 = New System.Windows.Forms.Label
        Me.lblPolarInertia = New System.Windows.Forms.Label
        Me.txtCentroidZ = New System.Windows.Forms.TextBox
        Me.lblCentroidZ = New System.Windows.Forms.Label
        Me.txtCentroidY = New System.Windows.Forms.TextBox
        Me.lblCentroidY = New System.Windows.Forms.Label
        Me.txtCentroidX = New System.Windows.Forms.TextBox
        Me.lblCentroidX = New System.Windows.Forms.Label
        Me.txtPerimeter = New System.Windows.Forms.TextBox
        Me.lblPerimeter = New System.Windows.Forms.Label
        Me.txtObjectArea = New System.Windows.Forms.TextBox
        Me.lblObjectArea = New System.Windows.Forms.Label
        Me.txtNumCorners = New System.Windows.Forms.TextBox
        Me.lblNumCorners = New System.Windows.Forms.Label
        Me.txtLocalAxis = New System.Windows.Forms.TextBox
        Me.lblLocalAxis = New System.Windows.Forms.Label
        Me.txtDiaphragm = New System.Windows.Forms.TextBox
        Me.lblDiaphragm = New System.Windows.Forms.Label
        Me.txtAreaType = New System.Windows.Forms.TextBox
        Me.lblAreaType = New System.Windows.Forms.Label
        Me.tabPoint = New System.Windows.Forms.TabPage
        Me.cmbNodes = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblUZ = New System.Windows.Forms.Label
        Me.lblUY = New System.Windows.Forms.Label
        Me.lblUX = New System.Windows.Forms.Label
        Me.lblRZ = New System.Windows.Forms.Label
        Me.lblRY = New System.Windows.Forms.Label
        Me.lblRX = New System.Windows.Forms.Label
        Me.chkUZ1 = New System.Windows.Forms.CheckBox
        Me.chkUY1 = New System.Windows.Forms.CheckBox
        Me.chkUX1 = New System.Windows.Forms.CheckBox
        Me.chkRZ1 = New System.Windows.Forms.CheckBox
        Me.chkRY1 = New System.Windows.Forms.CheckBox
        Me.chkRX1 = New System.Windows.Forms.CheckBox
        Me.txtZ1 = New System.Windows.Forms.TextBox
        Me.txtY1 = New System.Windows.Forms.TextBox
        Me.txtX1 = New System.Windows.Forms.TextBox
        Me.tabSection = New System.Windows.Forms.TabPage
        Me.txtSectionType = New System.Windows.Forms.TextBox
        Me.lblSectionType = New System.Windows.Forms.Label
        Me.txtSection = New System.Windows.Forms.TextBox
        Me.lblSection = New System.Windows.Forms.Label
        Me.tabDecking = New System.Windows.Forms.TabPage
        Me.lblDeckingNotComposite = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.pgdSection = New System.Windows.Forms.PropertyGrid
        Me.Tabs.SuspendLayout()
        Me.tabGeometry.SuspendLayout()
        Me.tabPoint.SuspendLayout()
        Me.tabSection.SuspendLayout()
        Me.tabDecking.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.txtLabel.Location = New System.Drawing.Point(270, 11)
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.ReadOnly = True
        Me.txtLabel.Size = New System.Drawing.Size(100, 20)
        Me.txtLabel.TabIndex = 3
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblLabel.Location = New System.Drawing.Point(213, 14)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.Size = New System.Drawing.Size(38, 13)
        Me.lblLabel.TabIndex = 2
        Me.lblLabel.Text = "Label"
        '
        'Tabs
        '
        Me.Tabs.Controls.Add(Me.tabGeometry)
        Me.Tabs.Controls.Add(Me.tabPoint)
        Me.Tabs.Controls.Add(Me.tabSection)
        Me.Tabs.Controls.Add(Me.tabDecking)
        Me.Tabs.Location = New System.Drawing.Point(12, 37)
        Me.Tabs.Multiline = True
        Me.Tabs.Name = "Tabs"
        Me.Tabs.SelectedIndex = 0
        Me.Tabs.Size = New System.Drawing.Size(531, 329)
        Me.Tabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.Tabs.TabIndex = 67
        '
        'tabGeometry
        '
        Me.tabGeometry.Controls.Add(Me.txtZs2)
        Me.tabGeometry.Controls.Add(Me.txtZs1)
        Me.tabGeometry.Controls.Add(Me.lblZs2)
        Me.tabGeometry.Controls.Add(Me.txtAs2)
        Me.tabGeometry.Controls.Add(Me.lblZs1)
        Me.tabGeometry.Controls.Add(Me.txtAs1)
        Me.tabGeometry.Controls.Add(Me.lblAs2)
        Me.tabGeometry.Controls.Add(Me.txtPolarInertia)
        Me.tabGeometry.Controls.Add(Me.lblAs1)
        Me.tabGeometry.Controls.Add(Me.lblPolarInertia)
        Me.tabGeometry.Controls.Add(Me.txtCentroidZ)
        Me.tabGeometry.Controls.Add(Me.lblCentroidZ)
        Me.tabGeometry.Controls.Add(Me.txtCentroidY)
        Me.tabGeometry.Controls.Add(Me.lblCentroidY)
        Me.tabGeometry.Controls.Add(Me.txtCentroidX)
        Me.tabGeometry.Controls.Add(Me.lblCentroidX)
        Me.tabGeometry.Controls.Add(Me.txtPerimeter)
        Me.tabGeometry.Controls.Add(Me.lblPerimeter)
        Me.tabGeometry.Controls.Add(Me.txtObjectArea)
        Me.tabGeometry.Controls.Add(Me.lblObjectArea)
        Me.tabGeometry.Controls.Add(Me.txtNumCorners)
        Me.tabGeometry.Controls.Add(Me.lblNumCorners)
        Me.tabGeometry.Controls.Add(Me.txtLocalAxis)
        Me.tabGeometry.Controls.Add(Me.lblLocalAxis)
        Me.tabGeometry.Controls.Add(Me.txtDiaphragm)
        Me.tabGeometry.Controls.Add(Me.lblDiaphragm)
        Me.tabGeometry.Controls.Add(Me.txtAreaType)
        Me.tabGeometry.Controls.Add(Me.lblAreaType)
        Me.tabGeometry.Location = New System.Drawing.Point(4, 22)
        Me.tabGeometry.Name = "tabGeometry"
        Me.tabGeometry.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGeometry.Size = New System.Drawing.Size(523, 303)
        Me.tabGeometry.TabIndex = 0
        Me.tabGeometry.Text = "Geometry"
        Me.tabGeometry.UseVisualStyleBackColor = True
        '
        'txtZs2
        '
        Me.txtZs2.Location = New System.Drawing.Point(443, 89)
        Me.txtZs2.Name = "txtZs2"
        Me.txtZs2.ReadOnly = True
        Me.txtZs2.Size = New System.Drawing.Size(74, 20)
        Me.txtZs2.TabIndex = 75
        '
        'txtZs1
        '
        Me.txtZs1.Location = New System.Drawing.Point(443, 63)
        Me.txtZs1.Name = "txtZs1"
        Me.txtZs1.ReadOnly = True
        Me.txtZs1.Size = New System.Drawing.Size(74, 20)
        Me.txtZs1.TabIndex = 75
        '
        'lblZs2
        '
        Me.lblZs2.AutoSize = True
        Me.lblZs2.Location = New System.Drawing.Point(348, 92)
        Me.lblZs2.Name = "lblZs2"
        Me.lblZs2.Size = New System.Drawing.Size(25, 13)
        Me.lblZs2.TabIndex = 74
        Me.lblZs2.Tag = "No"
        Me.lblZs2.Text = "Zs2"
        '
        'txtAs2
        '
        Me.txtAs2.Location = New System.Drawing.Point(443, 37)
        Me.txtAs2.Name = "txtAs2"
        Me.txtAs2.ReadOnly = True
        Me.txtAs2.Size = New System.Drawing.Size(74, 20)
        Me.txtAs2.TabIndex = 75
        '
        'lblZs1
        '
        Me.lblZs1.AutoSize = True
        Me.lblZs1.Location = New System.Drawing.Point(348, 66)
        Me.lblZs1.Name = "lblZs1"
        Me.lblZs1.Size = New System.Drawing.Size(25, 13)
        Me.lblZs1.TabIndex = 74
        Me.lblZs1.Tag = "No"
        Me.lblZs1.Text = "Zs1"
        '
        'txtAs1
        '
        Me.txtAs1.Location = New System.Drawing.Point(443, 11)
        Me.txtAs1.Name = "txtAs1"
        Me.txtAs1.ReadOnly = True
        Me.txtAs1.Size = New System.Drawing.Size(74, 20)
        Me.txtAs1.TabIndex = 75
        '
        'lblAs2
        '
        Me.lblAs2.AutoSize = True
        Me.lblAs2.Location = New System.Drawing.Point(348, 40)
        Me.lblAs2.Name = "lblAs2"
        Me.lblAs2.Size = New System.Drawing.Size(25, 13)
        Me.lblAs2.TabIndex = 74
        Me.lblAs2.Tag = "No"
        Me.lblAs2.Text = "As2"
        '
        'txtPolarInertia
        '
        Me.txtPolarInertia.Location = New System.Drawing.Point(216, 245)
        Me.txtPolarInertia.Name = "txtPolarInertia"
        Me.txtPolarInertia.ReadOnly = True
        Me.txtPolarInertia.Size = New System.Drawing.Size(100, 20)
        Me.txtPolarInertia.TabIndex = 75
        '
        'lblAs1
        '
        Me.lblAs1.AutoSize = True
        Me.lblAs1.Location = New System.Drawing.Point(348, 14)
        Me.lblAs1.Name = "lblAs1"
        Me.lblAs1.Size = New System.Drawing.Size(25, 13)
        Me.lblAs1.TabIndex = 74
        Me.lblAs1.Tag = "No"
        Me.lblAs1.Text = "As1"
        '
        'lblPolarInertia
        '
        Me.lblPolarInertia.AutoSize = True
        Me.lblPolarInertia.Location = New System.Drawing.Point(3, 248)
        Me.lblPolarInertia.Name = "lblPolarInertia"
        Me.lblPolarInertia.Size = New System.Drawing.Size(63, 13)
        Me.lblPolarInertia.TabIndex = 74
        Me.lblPolarInertia.Text = "Polar Inertia"
        '
        'txtCentroidZ
        '
        Me.txtCentroidZ.Location = New System.Drawing.Point(216, 219)
        Me.txtCentroidZ.Name = "txtCentroidZ"
        Me.txtCentroidZ.ReadOnly = True
        Me.txtCentroidZ.Size = New System.Drawing.Size(100, 20)
        Me.txtCentroidZ.TabIndex = 73
        '
        'lblCentroidZ
        '
        Me.lblCentroidZ.AutoSize = True
        Me.lblCentroidZ.Location = New System.Drawing.Point(3, 222)
        Me.lblCentroidZ.Name = "lblCentroidZ"
        Me.lblCentroidZ.Size = New System.Drawing.Size(56, 13)
        Me.lblCentroidZ.TabIndex = 72
        Me.lblCentroidZ.Text = "Centroid Z"
        '
        'txtCentroidY
        '
        Me.txtCentroidY.Location = New System.Drawing.Point(216, 193)
        Me.txtCentroidY.Name = "txtCentroidY"
        Me.txtCentroidY.ReadOnly = True
        Me.txtCentroidY.Size = New System.Drawing.Size(100, 20)
        Me.txtCentroidY.TabIndex = 73
        '
        'lblCentroidY
        '
        Me.lblCentroidY.AutoSize = True
        Me.lblCentroidY.Location = New System.Drawing.Point(3, 196)
        Me.lblCentroidY.Name = "lblCentroidY"
        Me.lblCentroidY.Size = New System.Drawing.Size(56, 13)
        Me.lblCentroidY.TabIndex = 72
        Me.lblCentroidY.Text = "Centroid Y"
        '
        'txtCentroidX
        '
        Me.txtCentroidX.Location = New System.Drawing.Point(216, 167)
        Me.txtCentroidX.Name = "txtCentroidX"
        Me.txtCentroidX.ReadOnly = True
        Me.txtCentroidX.Size = New System.Drawing.Size(100, 20)
        Me.txtCentroidX.TabIndex = 73
        '
        'lblCentroidX
        '
        Me.lblCentroidX.AutoSize = True
        Me.lblCentroidX.Location = New System.Drawing.Point(3, 170)
        Me.lblCentroidX.Name = "lblCentroidX"
        Me.lblCentroidX.Size = New System.Drawing.Size(56, 13)
        Me.lblCentroidX.TabIndex = 72
        Me.lblCentroidX.Text = "Centroid X"
        '
        'txtPerimeter
        '
        Me.txtPerimeter.Location = New System.Drawing.Point(216, 141)
        Me.txtPerimeter.Name = "txtPerimeter"
        Me.txtPerimeter.ReadOnly = True
        Me.txtPerimeter.Size = New System.Drawing.Size(100, 20)
        Me.txtPerimeter.TabIndex = 73
        '
        'lblPerimeter
        '
        Me.lblPerimeter.AutoSize = True
        Me.lblPerimeter.Location = New System.Drawing.Point(3, 144)
        Me.lblPerimeter.Name = "lblPerimeter"
        Me.lblPerimeter.Size = New System.Drawing.Size(51, 13)
        Me.lblPerimeter.TabIndex = 72
        Me.lblPerimeter.Text = "Perimeter"
        '
        'txtObjectArea
        '
        Me.txtObjectArea.Location = New System.Drawing.Point(216, 115)
        Me.txtObjectArea.Name = "txtObjectArea"
        Me.txtObjectArea.ReadOnly = True
        Me.txtObjectArea.Size = New System.Drawing.Size(100, 20)
        Me.txtObjectArea.TabIndex = 73
        '
        'lblObjectArea
        '
        Me.lblObjectArea.AutoSize = True
        Me.lblObjectArea.Location = New System.Drawing.Point(3, 118)
        Me.lblObjectArea.Name = "lblObjectArea"
        Me.lblObjectArea.Size = New System.Drawing.Size(63, 13)
        Me.lblObjectArea.TabIndex = 72
        Me.lblObjectArea.Text = "Object Area"
        '
        'txtNumCorners
        '
        Me.txtNumCorners.Location = New System.Drawing.Point(216, 89)
        Me.txtNumCorners.Name = "txtNumCorners"
        Me.txtNumCorners.ReadOnly = True
        Me.txtNumCorners.Size = New System.Drawing.Size(100, 20)
        Me.txtNumCorners.TabIndex = 73
        '
        'lblNumCorners
        '
        Me.lblNumCorners.AutoSize = True
        Me.lblNumCorners.Location = New System.Drawing.Point(3, 92)
        Me.lblNumCorners.Name = "lblNumCorners"
        Me.lblNumCorners.Size = New System.Drawing.Size(95, 13)
        Me.lblNumCorners.TabIndex = 72
        Me.lblNumCorners.Text = "Number of Corners"
        '
        'txtLocalAxis
        '
        Me.txtLocalAxis.Location = New System.Drawing.Point(216, 63)
        Me.txtLocalAxis.Name = "txtLocalAxis"
        Me.txtLocalAxis.ReadOnly = True
        Me.txtLocalAxis.Size = New System.Drawing.Size(100, 20)
        Me.txtLocalAxis.TabIndex = 73
        '
        'lblLocalAxis
        '
        Me.lblLocalAxis.AutoSize = True
        Me.lblLocalAxis.Location = New System.Drawing.Point(3, 66)
        Me.lblLocalAxis.Name = "lblLocalAxis"
        Me.lblLocalAxis.Size = New System.Drawing.Size(85, 13)
        Me.lblLocalAxis.TabIndex = 72
        Me.lblLocalAxis.Text = "Local Axis Angle"
        '
        'txtDiaphragm
        '
        Me.txtDiaphragm.Location = New System.Drawing.Point(216, 37)
        Me.txtDiaphragm.Name = "txtDiaphragm"
        Me.txtDiaphragm.ReadOnly = True
        Me.txtDiaphragm.Size = New System.Drawing.Size(100, 20)
        Me.txtDiaphragm.TabIndex = 71
        '
        'lblDiaphragm
        '
        Me.lblDiaphragm.AutoSize = True
        Me.lblDiaphragm.Location = New System.Drawing.Point(3, 40)
        Me.lblDiaphragm.Name = "lblDiaphragm"
        Me.lblDiaphragm.Size = New System.Drawing.Size(58, 13)
        Me.lblDiaphragm.TabIndex = 70
        Me.lblDiaphragm.Text = "Diaphragm"
        '
        'txtAreaType
        '
        Me.txtAreaType.Location = New System.Drawing.Point(216, 11)
        Me.txtAreaType.Name = "txtAreaType"
        Me.txtAreaType.ReadOnly = True
        Me.txtAreaType.Size = New System.Drawing.Size(100, 20)
        Me.txtAreaType.TabIndex = 69
        '
        'lblAreaType
        '
        Me.lblAreaType.AutoSize = True
        Me.lblAreaType.Location = New System.Drawing.Point(3, 14)
        Me.lblAreaType.Name = "lblAreaType"
        Me.lblAreaType.Size = New System.Drawing.Size(56, 13)
        Me.lblAreaType.TabIndex = 68
        Me.lblAreaType.Text = "Area Type"
        '
        'tabPoint
        '
        Me.tabPoint.Controls.Add(Me.cmbNodes)
        Me.tabPoint.Controls.Add(Me.Label7)
        Me.tabPoint.Controls.Add(Me.Label8)
        Me.tabPoint.Controls.Add(Me.Label9)
        Me.tabPoint.Controls.Add(Me.lblUZ)
        Me.tabPoint.Controls.Add(Me.lblUY)
        Me.tabPoint.Controls.Add(Me.lblUX)
        Me.tabPoint.Controls.Add(Me.lblRZ)
        Me.tabPoint.Controls.Add(Me.lblRY)
        Me.tabPoint.Controls.Add(Me.lblRX)
        Me.tabPoint.Controls.Add(Me.chkUZ1)
        Me.tabPoint.Controls.Add(Me.chkUY1)
        Me.tabPoint.Controls.Add(Me.chkUX1)
        Me.tabPoint.Controls.Add(Me.chkRZ1)
        Me.tabPoint.Controls.Add(Me.chkRY1)
        Me.tabPoint.Controls.Add(Me.chkRX1)
        Me.tabPoint.Controls.Add(Me.txtZ1)
        Me.tabPoint.Controls.Add(Me.txtY1)
        Me.tabPoint.Controls.Add(Me.txtX1)
        Me.tabPoint.Location = New System.Drawing.Point(4, 22)
        Me.tabPoint.Name = "tabPoint"
        Me.tabPoint.Size = New System.Drawing.Size(523, 303)
        Me.tabPoint.TabIndex = 2
        Me.tabPoint.Text = "Points"
        Me.tabPoint.UseVisualStyleBackColor = True
        '
        'cmbNodes
        '
        Me.cmbNodes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNodes.FormattingEnabled = True
        Me.cmbNodes.Location = New System.Drawing.Point(3, 29)
        Me.cmbNodes.Name = "cmbNodes"
        Me.cmbNodes.Size = New System.Drawing.Size(130, 21)
        Me.cmbNodes.TabIndex = 77
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(139, 83)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 13)
        Me.Label7.TabIndex = 76
        Me.Label7.Tag = "No"
        Me.Label7.Text = "Z"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(139, 57)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 13)
        Me.Label8.TabIndex = 75
        Me.Label8.Tag = "No"
        Me.Label8.Text = "Y"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(139, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(14, 13)
        Me.Label9.TabIndex = 74
        Me.Label9.Tag = "No"
        Me.Label9.Text = "X"
        '
        'lblUZ
        '
        Me.lblUZ.AutoSize = True
        Me.lblUZ.Location = New System.Drawing.Point(354, 15)
        Me.lblUZ.Name = "lblUZ"
        Me.lblUZ.Size = New System.Drawing.Size(22, 13)
        Me.lblUZ.TabIndex = 73
        Me.lblUZ.Tag = "No"
        Me.lblUZ.Text = "UZ"
        '
        'lblUY
        '
        Me.lblUY.AutoSize = True
        Me.lblUY.Location = New System.Drawing.Point(333, 15)
        Me.lblUY.Name = "lblUY"
        Me.lblUY.Size = New System.Drawing.Size(22, 13)
        Me.lblUY.TabIndex = 72
        Me.lblUY.Tag = "No"
        Me.lblUY.Text = "UY"
        '
        'lblUX
        '
        Me.lblUX.AutoSize = True
        Me.lblUX.Location = New System.Drawing.Point(312, 15)
        Me.lblUX.Name = "lblUX"
        Me.lblUX.Size = New System.Drawing.Size(22, 13)
        Me.lblUX.TabIndex = 71
        Me.lblUX.Tag = "No"
        Me.lblUX.Text = "UX"
        '
        'lblRZ
        '
        Me.lblRZ.AutoSize = True
        Me.lblRZ.Location = New System.Drawing.Point(291, 15)
        Me.lblRZ.Name = "lblRZ"
        Me.lblRZ.Size = New System.Drawing.Size(22, 13)
        Me.lblRZ.TabIndex = 70
        Me.lblRZ.Tag = "No"
        Me.lblRZ.Text = "RZ"
        '
        'lblRY
        '
        Me.lblRY.AutoSize = True
        Me.lblRY.Location = New System.Drawing.Point(270, 15)
        Me.lblRY.Name = "lblRY"
        Me.lblRY.Size = New System.Drawing.Size(22, 13)
        Me.lblRY.TabIndex = 69
        Me.lblRY.Tag = "No"
        Me.lblRY.Text = "RY"
        '
        'lblRX
        '
        Me.lblRX.AutoSize = True
        Me.lblRX.Location = New System.Drawing.Point(249, 15)
        Me.lblRX.Name = "lblRX"
        Me.lblRX.Size = New System.Drawing.Size(22, 13)
        Me.lblRX.TabIndex = 68
        Me.lblRX.Tag = "No"
        Me.lblRX.Text = "RX"
        '
        'chkUZ1
        '
        Me.chkUZ1.AutoCheck = False
        Me.chkUZ1.AutoSize = True
        Me.chkUZ1.Location = New System.Drawing.Point(357, 31)
        Me.chkUZ1.Name = "chkUZ1"
        Me.chkUZ1.Size = New System.Drawing.Size(15, 14)
        Me.chkUZ1.TabIndex = 67
        Me.chkUZ1.UseVisualStyleBackColor = True
        '
        'chkUY1
        '
        Me.chkUY1.AutoCheck = False
        Me.chkUY1.AutoSize = True
        Me.chkUY1.Location = New System.Drawing.Point(336, 31)
        Me.chkUY1.Name = "chkUY1"
        Me.chkUY1.Size = New System.Drawing.Size(15, 14)
        Me.chkUY1.TabIndex = 66
        Me.chkUY1.UseVisualStyleBackColor = True
        '
        'chkUX1
        '
        Me.chkUX1.AutoCheck = False
        Me.chkUX1.AutoSize = True
        Me.chkUX1.Location = New System.Drawing.Point(315, 31)
        Me.chkUX1.Name = "chkUX1"
        Me.chkUX1.Size = New System.Drawing.Size(15, 14)
        Me.chkUX1.TabIndex = 65
        Me.chkUX1.UseVisualStyleBackColor = True
        '
        'chkRZ1
        '
        Me.chkRZ1.AutoCheck = False
        Me.chkRZ1.AutoSize = True
        Me.chkRZ1.Location = New System.Drawing.Point(294, 31)
        Me.chkRZ1.Name = "chkRZ1"
        Me.chkRZ1.Size = New System.Drawing.Size(15, 14)
        Me.chkRZ1.TabIndex = 64
        Me.chkRZ1.UseVisualStyleBackColor = True
        '
        'chkRY1
        '
        Me.chkRY1.AutoCheck = False
        Me.chkRY1.AutoSize = True
        Me.chkRY1.Location = New System.Drawing.Point(273, 31)
        Me.chkRY1.Name = "chkRY1"
        Me.chkRY1.Size = New System.Drawing.Size(15, 14)
        Me.chkRY1.TabIndex = 63
        Me.chkRY1.UseVisualStyleBackColor = True
        '
        'chkRX1
        '
        Me.chkRX1.AutoCheck = False
        Me.chkRX1.AutoSize = True
        Me.chkRX1.Location = New System.Drawing.Point(252, 31)
        Me.chkRX1.Name = "chkRX1"
        Me.chkRX1.Size = New System.Drawing.Size(15, 14)
        Me.chkRX1.TabIndex = 62
        Me.chkRX1.UseVisualStyleBackColor = True
        '
        'txtZ1
        '
        Me.txtZ1.Location = New System.Drawing.Point(159, 80)
        Me.txtZ1.Name = "txtZ1"
        Me.txtZ1.ReadOnly = True
        Me.txtZ1.Size = New System.Drawing.Size(84, 20)
        Me.txtZ1.TabIndex = 61
        '
        'txtY1
        '
        Me.txtY1.Location = New System.Drawing.Point(159, 54)
        Me.txtY1.Name = "txtY1"
        Me.txtY1.ReadOnly = True
        Me.txtY1.Size = New System.Drawing.Size(84, 20)
        Me.txtY1.TabIndex = 60
        '
        'txtX1
        '
        Me.txtX1.Location = New System.Drawing.Point(159, 28)
        Me.txtX1.Name = "txtX1"
        Me.txtX1.ReadOnly = True
        Me.txtX1.Size = New System.Drawing.Size(84, 20)
        Me.txtX1.TabIndex = 59
        '
        'tabSection
        '
        Me.tabSection.Controls.Add(Me.txtSectionType)
        Me.tabSection.Controls.Add(Me.lblSectionType)
        Me.tabSection.Controls.Add(Me.txtSection)
        Me.tabSection.Controls.Add(Me.lblSection)
        Me.tabSection.Location = New System.Drawing.Point(4, 22)
        Me.tabSection.Name = "tabSection"
        Me.tabSection.Size = New System.Drawing.Size(523, 303)
        Me.tabSection.TabIndex = 6
        Me.tabSection.Text = "Section"
        Me.tabSection.UseVisualStyleBackColor = True
        '
        'txtSectionType
        '
        Me.txtSectionType.Location = New System.Drawing.Point(244, 34)
        Me.txtSectionType.Name = "txtSectionType"
        Me.txtSectionType.ReadOnly = True
        Me.txtSectionType.Size = New System.Drawing.Size(100, 20)
        Me.txtSectionType.TabIndex = 73
        '
        'lblSectionType
        '
        Me.lblSectionType.AutoSize = True
        Me.lblSectionType.Location = New System.Drawing.Point(3, 37)
        Me.lblSectionType.Name = "lblSectionType"
        Me.lblSectionType.Size = New System.Drawing.Size(70, 13)
        Me.lblSectionType.TabIndex = 72
        Me.lblSectionType.Text = "Section Type"
        '
        'txtSection
        '
        Me.txtSection.Location = New System.Drawing.Point(244, 8)
        Me.txtSection.Name = "txtSection"
        Me.txtSection.ReadOnly = True
        Me.txtSection.Size = New System.Drawing.Size(100, 20)
        Me.txtSection.TabIndex = 71
        '
        'lblSection
        '
        Me.lblSection.AutoSize = True
        Me.lblSection.Location = New System.Drawing.Point(3, 11)
        Me.lblSection.Name = "lblSection"
        Me.lblSection.Size = New System.Drawing.Size(43, 13)
        Me.lblSection.TabIndex = 70
        Me.lblSection.Text = "Section"
        '
        'tabDecking
        '
        Me.tabDecking.Controls.Add(Me.lblDeckingNotComposite)
        Me.tabDecking.Controls.Add(Me.PictureBox2)
        Me.tabDecking.Controls.Add(Me.pgdSection)
        Me.tabDecking.Location = New System.Drawing.Point(4, 22)
        Me.tabDecking.Name = "tabDecking"
        Me.tabDecking.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDecking.Size = New System.Drawing.Size(523, 303)
        Me.tabDecking.TabIndex = 9
        Me.tabDecking.Text = "Decking"
        Me.tabDecking.UseVisualStyleBackColor = True
        '
        'lblDeckingNotComposite
        '
        Me.lblDeckingNotComposite.AutoSize = True
        Me.lblDeckingNotComposite.Location = New System.Drawing.Point(197, 12)
        Me.lblDeckingNotComposite.Name = "lblDeckingNotComposite"
        Me.lblDeckingNotComposite.Size = New System.Drawing.Size(123, 13)
        Me.lblDeckingNotComposite.TabIndex = 26
        Me.lblDeckingNotComposite.Text = "lblDeckingNotComposite"
        Me.lblDeckingNotComposite.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDeckingNotComposite.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.InitialImage = Nothing
        Me.PictureBox2.Location = New System.Drawing.Point(161, 205)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(193, 92)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 25
        Me.PictureBox2.TabStop = False
        '
        'pgdSection
        '
        Me.pgdSection.CommandsDisabledLinkColor = System.Drawing.Color.Black
        Me.pgdSection.Location = New System.Drawing.Point(6, 0)
        Me.pgdSection.Name = "pgdSection"
        Me.pgdSection.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.pgdSection.Size = New System.Drawing.Size(511, 193)
        Me.pgdSection.TabIndex = 3
        Me.pgdSection.ToolbarVisible = False
        Me.pgdSection.ViewForeColor = System.Drawing.Color.Black
        '
        'frmPropertiesArea
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 368)
        Me.Controls.Add(Me.Tabs)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.lblLabel)
        Me.Controls.Add(Me.txtStory)
        Me.Controls.Add(Me.lblStory)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPropertiesArea"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Object Properties"
        Me.Tabs.ResumeLayout(False)
        Me.tabGeometry.ResumeLayout(False)
        Me.tabGeometry.PerformLayout()
        Me.tabPoint.ResumeLayout(False)
        Me.tabPoint.PerformLayout()
        Me.tabSection.ResumeLayout(False)
        Me.tabSection.PerformLayout()
        Me.tabDecking.ResumeLayout(False)
        Me.tabDecking.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStory As System.Windows.Forms.Label
    Friend WithEvents txtStory As System.Windows.Forms.TextBox
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents lblLabel As System.Windows.Forms.Label
    Friend WithEvents Tabs As System.Windows.Forms.TabControl
    Friend WithEvents tabGeometry As System.Windows.Forms.TabPage
    Friend WithEvents tabPoint As System.Windows.Forms.TabPage
    Friend WithEvents tabSection As System.Windows.Forms.TabPage
    Friend WithEvents txtAreaType As System.Windows.Forms.TextBox
    Friend WithEvents lblAreaType As System.Windows.Forms.Label
    Friend WithEvents chkUZ1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkUY1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkUX1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRZ1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRY1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRX1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtZ1 As System.Windows.Forms.TextBox
    Friend WithEvents txtY1 As System.Windows.Forms.TextBox
    Friend WithEvents txtX1 As System.Windows.Forms.TextBox
    Friend WithEvents lblUX As System.Windows.Forms.Label
    Friend WithEvents lblRZ As System.Windows.Forms.Label
    Friend WithEvents lblRY As System.Windows.Forms.Label
    Friend WithEvents lblRX As System.Windows.Forms.Label
    Friend WithEvents lblUZ As System.Windows.Forms.Label
    Friend WithEvents lblUY As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtDiaphragm As System.Windows.Forms.TextBox
    Friend WithEvents lblDiaphragm As System.Windows.Forms.Label
    Friend WithEvents txtLocalAxis As System.Windows.Forms.TextBox
    Friend WithEvents lblLocalAxis As System.Windows.Forms.Label
    Friend WithEvents txtCentroidZ As System.Windows.Forms.TextBox
    Friend WithEvents lblCentroidZ As System.Windows.Forms.Label
    Friend WithEvents txtCentroidY As System.Windows.Forms.TextBox
    Friend WithEvents lblCentroidY As System.Windows.Forms.Label
    Friend WithEvents txtCentroidX As System.Windows.Forms.TextBox
    Friend WithEvents lblCentroidX As System.Windows.Forms.Label
    Friend WithEvents txtPerimeter As System.Windows.Forms.TextBox
    Friend WithEvents lblPerimeter As System.Windows.Forms.Label
    Friend WithEvents txtObjectArea As System.Windows.Forms.TextBox
    Friend WithEvents lblObjectArea As System.Windows.Forms.Label
    Friend WithEvents txtNumCorners As System.Windows.Forms.TextBox
    Friend WithEvents lblNumCorners As System.Windows.Forms.Label
    Friend WithEvents txtPolarInertia As System.Windows.Forms.TextBox
    Friend WithEvents lblPolarInertia As System.Windows.Forms.Label
    Friend WithEvents txtSectionType As System.Windows.Forms.TextBox
    Friend WithEvents lblSectionType As System.Windows.Forms.Label
    Friend WithEvents txtSection As System.Windows.Forms.TextBox
    Friend WithEvents lblSection As System.Windows.Forms.Label
    Friend WithEvents tabDecking As System.Windows.Forms.TabPage
    Friend WithEvents pgdSection As System.Windows.Forms.PropertyGrid
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents cmbNodes As System.Windows.Forms.ComboBox
    Friend WithEvents lblDeckingNotComposite As System.Windows.Forms.Label
    Friend WithEvents txtZs2 As System.Windows.Forms.TextBox
    Friend WithEvents txtZs1 As System.Windows.Forms.TextBox
    Friend WithEvents lblZs2 As System.Windows.Forms.Label
    Friend WithEvents txtAs2 As System.Windows.Forms.TextBox
    Friend WithEvents lblZs1 As System.Windows.Forms.Label
    Friend WithEvents txtAs1 As System.Windows.Forms.TextBox
    Friend WithEvents lblAs2 As System.Windows.Forms.Label
    Friend WithEvents lblAs1 As System.Windows.Forms.Label
End Class
