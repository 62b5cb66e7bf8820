<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStressDist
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStressDist))
        Me.cmbLoad = New System.Windows.Forms.ComboBox
        Me.cmbStation = New System.Windows.Forms.ComboBox
        Me.lblLoad = New System.Windows.Forms.Label
        Me.lblStation = New System.Windows.Forms.Label
        Me.BeamSectionResults1 = New ZalneLix.BeamSectionResults
        Me.SuspendLayout()
        '
        'cmbLoad
        '
        Me.cmbLoad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLoad.FormattingEnabled = True
        Me.cmbLoad.Location = New System.Drawing.Point(300, 12)
        Me.cmbLoad.Name = "cmbLoad"
        Me.cmbLoad.Size = New System.Drawing.Size(171, 21)
        Me.cmbLoad.TabIndex = 38
        Me.cmbLoad.TabStop = False
        Me.cmbLoad.Tag = "No"
        '
        'cmbStation
        '
        Me.cmbStation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStation.FormattingEnabled = True
        Me.cmbStation.Location = New System.Drawing.Point(792, 13)
        Me.cmbStation.Name = "cmbStation"
        Me.cmbStation.Size = New System.Drawing.Size(171, 21)
        Me.cmbStation.TabIndex = 39
        Me.cmbStation.TabStop = False
        Me.cmbStation.Tag = "No"
        '
        'lblLoad
        '
        Me.lblLoad.AutoSize = True
        Me.lblLoad.Location = New System.Drawing.Point(250, 15)
        Me.lblLoad.Name = "lblLoad"
        Me.lblLoad.Size = New System.Drawing.Size(31, 13)
        Me.lblLoad.TabIndex = 40
        Me.lblLoad.Text = "Load"
        '
        'lblStation
        '
        Me.lblStation.AutoSize = True
        Me.lblStation.Location = New System.Drawing.Point(613, 16)
        Me.lblStation.Name = "lblStation"
        Me.lblStation.Size = New System.Drawing.Size(40, 13)
        Me.lblStation.TabIndex = 40
        Me.lblStation.Text = "Station"
        '
        'BeamSectionResults1
        '
        Me.BeamSectionResults1.Location = New System.Drawing.Point(12, 40)
        Me.BeamSectionResults1.Name = "BeamSectionResults1"
        Me.BeamSectionResults1.Size = New System.Drawing.Size(951, 367)
        Me.BeamSectionResults1.TabIndex = 1
        '
        'frmStressDist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(983, 437)
        Me.Controls.Add(Me.lblStation)
        Me.Controls.Add(Me.lblLoad)
        Me.Controls.Add(Me.cmbStation)
        Me.Controls.Add(Me.cmbLoad)
        Me.Controls.Add(Me.BeamSectionResults1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStressDist"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BeamSectionResults1 As ZalneLix.BeamSectionResults
    Friend WithEvents cmbLoad As System.Windows.Forms.ComboBox
    Friend WithEvents cmbStation As System.Windows.Forms.ComboBox
    Friend WithEvents lblLoad As System.Windows.Forms.Label
    Friend WithEvents lblStation As System.Windows.Forms.Label
End Class
