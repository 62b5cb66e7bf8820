<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPropertiesNode
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPropertiesNode))
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.lblLabel = New System.Windows.Forms.Label
        Me.txtStory = New System.Windows.Forms.TextBox
        Me.lblStory = New System.Windows.Forms.Label
        Me.lblUZ = New System.Windows.Forms.Label
        Me.lblUY = New System.Windows.Forms.Label
        Me.lblUX = New System.Windows.Forms.Label
        Me.lblRZ = New System.Windows.Forms.Label
        Me.lblRY = New System.Windows.Forms.Label
        Me.lblRX = New System.Windows.Forms.Label
        Me.chkIUZ = New System.Windows.Forms.CheckBox
        Me.chkIUY = New System.Windows.Forms.CheckBox
        Me.chkIUX = New System.Windows.Forms.CheckBox
        Me.chkIRZ = New System.Windows.Forms.CheckBox
        Me.chkIRY = New System.Windows.Forms.CheckBox
        Me.chkIRX = New System.Windows.Forms.CheckBox
        Me.txtIZ = New System.Windows.Forms.TextBox
        Me.txtIY = New System.Windows.Forms.TextBox
        Me.txtIX = New System.Windows.Forms.TextBox
        Me.lblCoord = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtLabel
        '
        Me.txtLabel.Location = New System.Drawing.Point(270, 6)
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.ReadOnly = True
        Me.txtLabel.Size = New System.Drawing.Size(100, 20)
        Me.txtLabel.TabIndex = 7
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblLabel.Location = New System.Drawing.Point(213, 9)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.Size = New System.Drawing.Size(38, 13)
        Me.lblLabel.TabIndex = 6
        Me.lblLabel.Text = "Label"
        '
        'txtStory
        '
        Me.txtStory.Location = New System.Drawing.Point(63, 6)
        Me.txtStory.Name = "txtStory"
        Me.txtStory.ReadOnly = True
        Me.txtStory.Size = New System.Drawing.Size(100, 20)
        Me.txtStory.TabIndex = 5
        '
        'lblStory
        '
        Me.lblStory.AutoSize = True
        Me.lblStory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblStory.Location = New System.Drawing.Point(12, 9)
        Me.lblStory.Name = "lblStory"
        Me.lblStory.Size = New System.Drawing.Size(36, 13)
        Me.lblStory.TabIndex = 4
        Me.lblStory.Text = "Story"
        '
        'lblUZ
        '
        Me.lblUZ.AutoSize = True
        Me.lblUZ.Location = New System.Drawing.Point(352, 50)
        Me.lblUZ.Name = "lblUZ"
        Me.lblUZ.Size = New System.Drawing.Size(22, 13)
        Me.lblUZ.TabIndex = 89
        Me.lblUZ.Tag = "No"
        Me.lblUZ.Text = "UZ"
        '
        'lblUY
        '
        Me.lblUY.AutoSize = True
        Me.lblUY.Location = New System.Drawing.Point(331, 50)
        Me.lblUY.Name = "lblUY"
        Me.lblUY.Size = New System.Drawing.Size(22, 13)
        Me.lblUY.TabIndex = 88
        Me.lblUY.Tag = "No"
        Me.lblUY.Text = "UY"
        '
        'lblUX
        '
        Me.lblUX.AutoSize = True
        Me.lblUX.Location = New System.Drawing.Point(310, 50)
        Me.lblUX.Name = "lblUX"
        Me.lblUX.Size = New System.Drawing.Size(22, 13)
        Me.lblUX.TabIndex = 87
        Me.lblUX.Tag = "No"
        Me.lblUX.Text = "UX"
        '
        'lblRZ
        '
        Me.lblRZ.AutoSize = True
        Me.lblRZ.Location = New System.Drawing.Point(289, 50)
        Me.lblRZ.Name = "lblRZ"
        Me.lblRZ.Size = New System.Drawing.Size(22, 13)
        Me.lblRZ.TabIndex = 86
        Me.lblRZ.Tag = "No"
        Me.lblRZ.Text = "RZ"
        '
        'lblRY
        '
        Me.lblRY.AutoSize = True
        Me.lblRY.Location = New System.Drawing.Point(268, 50)
        Me.lblRY.Name = "lblRY"
        Me.lblRY.Size = New System.Drawing.Size(22, 13)
        Me.lblRY.TabIndex = 85
        Me.lblRY.Tag = "No"
        Me.lblRY.Text = "RY"
        '
        'lblRX
        '
        Me.lblRX.AutoSize = True
        Me.lblRX.Location = New System.Drawing.Point(247, 50)
        Me.lblRX.Name = "lblRX"
        Me.lblRX.Size = New System.Drawing.Size(22, 13)
        Me.lblRX.TabIndex = 84
        Me.lblRX.Tag = "No"
        Me.lblRX.Text = "RX"
        '
        'chkIUZ
        '
        Me.chkIUZ.AutoCheck = False
        Me.chkIUZ.AutoSize = True
        Me.chkIUZ.Location = New System.Drawing.Point(355, 66)
        Me.chkIUZ.Name = "chkIUZ"
        Me.chkIUZ.Size = New System.Drawing.Size(15, 14)
        Me.chkIUZ.TabIndex = 83
        Me.chkIUZ.UseVisualStyleBackColor = True
        '
        'chkIUY
        '
        Me.chkIUY.AutoCheck = False
        Me.chkIUY.AutoSize = True
        Me.chkIUY.Location = New System.Drawing.Point(334, 66)
        Me.chkIUY.Name = "chkIUY"
        Me.chkIUY.Size = New System.Drawing.Size(15, 14)
        Me.chkIUY.TabIndex = 82
        Me.chkIUY.UseVisualStyleBackColor = True
        '
        'chkIUX
        '
        Me.chkIUX.AutoCheck = False
        Me.chkIUX.AutoSize = True
        Me.chkIUX.Location = New System.Drawing.Point(313, 66)
        Me.chkIUX.Name = "chkIUX"
        Me.chkIUX.Size = New System.Drawing.Size(15, 14)
        Me.chkIUX.TabIndex = 81
        Me.chkIUX.UseVisualStyleBackColor = True
        '
        'chkIRZ
        '
        Me.chkIRZ.AutoCheck = False
        Me.chkIRZ.AutoSize = True
        Me.chkIRZ.Location = New System.Drawing.Point(292, 66)
        Me.chkIRZ.Name = "chkIRZ"
        Me.chkIRZ.Size = New System.Drawing.Size(15, 14)
        Me.chkIRZ.TabIndex = 80
        Me.chkIRZ.UseVisualStyleBackColor = True
        '
        'chkIRY
        '
        Me.chkIRY.AutoCheck = False
        Me.chkIRY.AutoSize = True
        Me.chkIRY.Location = New System.Drawing.Point(271, 66)
        Me.chkIRY.Name = "chkIRY"
        Me.chkIRY.Size = New System.Drawing.Size(15, 14)
        Me.chkIRY.TabIndex = 79
        Me.chkIRY.UseVisualStyleBackColor = True
        '
        'chkIRX
        '
        Me.chkIRX.AutoCheck = False
        Me.chkIRX.AutoSize = True
        Me.chkIRX.Location = New System.Drawing.Point(250, 66)
        Me.chkIRX.Name = "chkIRX"
        Me.chkIRX.Size = New System.Drawing.Size(15, 14)
        Me.chkIRX.TabIndex = 78
        Me.chkIRX.UseVisualStyleBackColor = True
        '
        'txtIZ
        '
        Me.txtIZ.Location = New System.Drawing.Point(214, 63)
        Me.txtIZ.Name = "txtIZ"
        Me.txtIZ.ReadOnly = True
        Me.txtIZ.Size = New System.Drawing.Size(30, 20)
        Me.txtIZ.TabIndex = 77
        '
        'txtIY
        '
        Me.txtIY.Location = New System.Drawing.Point(178, 63)
        Me.txtIY.Name = "txtIY"
        Me.txtIY.ReadOnly = True
        Me.txtIY.Size = New System.Drawing.Size(30, 20)
        Me.txtIY.TabIndex = 76
        '
        'txtIX
        '
        Me.txtIX.Location = New System.Drawing.Point(142, 63)
        Me.txtIX.Name = "txtIX"
        Me.txtIX.ReadOnly = True
        Me.txtIX.Size = New System.Drawing.Size(30, 20)
        Me.txtIX.TabIndex = 75
        '
        'lblCoord
        '
        Me.lblCoord.Location = New System.Drawing.Point(12, 52)
        Me.lblCoord.Name = "lblCoord"
        Me.lblCoord.Size = New System.Drawing.Size(124, 33)
        Me.lblCoord.TabIndex = 74
        Me.lblCoord.Text = "Node Coords"
        Me.lblCoord.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(222, 47)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 13)
        Me.Label7.TabIndex = 92
        Me.Label7.Tag = "No"
        Me.Label7.Text = "Z"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(186, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 13)
        Me.Label8.TabIndex = 91
        Me.Label8.Tag = "No"
        Me.Label8.Text = "Y"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(151, 47)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(14, 13)
        Me.Label9.TabIndex = 90
        Me.Label9.Tag = "No"
        Me.Label9.Text = "X"
        '
        'frmPropertiesNode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 94)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblUZ)
        Me.Controls.Add(Me.lblUY)
        Me.Controls.Add(Me.lblUX)
        Me.Controls.Add(Me.lblRZ)
        Me.Controls.Add(Me.lblRY)
        Me.Controls.Add(Me.lblRX)
        Me.Controls.Add(Me.chkIUZ)
        Me.Controls.Add(Me.chkIUY)
        Me.Controls.Add(Me.chkIUX)
        Me.Controls.Add(Me.chkIRZ)
        Me.Controls.Add(Me.chkIRY)
        Me.Controls.Add(Me.chkIRX)
        Me.Controls.Add(Me.txtIZ)
        Me.Controls.Add(Me.txtIY)
        Me.Controls.Add(Me.txtIX)
        Me.Controls.Add(Me.lblCoord)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.lblLabel)
        Me.Controls.Add(Me.txtStory)
        Me.Controls.Add(Me.lblStory)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPropertiesNode"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmPropertiesNode"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents lblLabel As System.Windows.Forms.Label
    Friend WithEvents txtStory As System.Windows.Forms.TextBox
    Friend WithEvents lblStory As System.Windows.Forms.Label
    Friend WithEvents lblUZ As System.Windows.Forms.Label
    Friend WithEvents lblUY As System.Windows.Forms.Label
    Friend WithEvents lblUX As System.Windows.Forms.Label
    Friend WithEvents lblRZ As System.Windows.Forms.Label
    Friend WithEvents lblRY As System.Windows.Forms.Label
    Friend WithEvents lblRX As System.Windows.Forms.Label
    Friend WithEvents chkIUZ As System.Windows.Forms.CheckBox
    Friend WithEvents chkIUY As System.Windows.Forms.CheckBox
    Friend WithEvents chkIUX As System.Windows.Forms.CheckBox
    Friend WithEvents chkIRZ As System.Windows.Forms.CheckBox
    Friend WithEvents chkIRY As System.Windows.Forms.CheckBox
    Friend WithEvents chkIRX As System.Windows.Forms.CheckBox
    Friend WithEvents txtIZ As System.Windows.Forms.TextBox
    Friend WithEvents txtIY As System.Windows.Forms.TextBox
    Friend WithEvents txtIX As System.Windows.Forms.TextBox
    Friend WithEvents lblCoord As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
