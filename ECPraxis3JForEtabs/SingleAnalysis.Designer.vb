<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SingleAnalysis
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SingleAnalysis))
        Me.grpOptions = New System.Windows.Forms.GroupBox
        Me.lblSelectedBrace1 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.lblSelectedColumn2 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.lblSelectedBeam2 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.lblSelectedBeam1 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.lblSelectedColumn1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.lblSelectedNode = New System.Windows.Forms.Label
        Me.cmdStartECPraxis3J = New System.Windows.Forms.Button
        Me.grpConnectionType = New System.Windows.Forms.GroupBox
        Me.radBracingConn = New System.Windows.Forms.RadioButton
        Me.radApokatastasiMetopikes = New System.Windows.Forms.RadioButton
        Me.radApokatastasiElasmata = New System.Windows.Forms.RadioButton
        Me.radBeamOnBeam = New System.Windows.Forms.RadioButton
        Me.radElasmaKormoDokou = New System.Windows.Forms.RadioButton
        Me.radCleatConn = New System.Windows.Forms.RadioButton
        Me.radEndplateBeamColumn = New System.Windows.Forms.RadioButton
        Me.radColumnBasePlate = New System.Windows.Forms.RadioButton
        Me.lblSelectedBrace2 = New System.Windows.Forms.Label
        Me.grpOptions.SuspendLayout()
        Me.grpConnectionType.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpOptions
        '
        Me.grpOptions.Controls.Add(Me.lblSelectedBrace2)
        Me.grpOptions.Controls.Add(Me.lblSelectedBrace1)
        Me.grpOptions.Controls.Add(Me.TextBox7)
        Me.grpOptions.Controls.Add(Me.TextBox6)
        Me.grpOptions.Controls.Add(Me.TextBox5)
        Me.grpOptions.Controls.Add(Me.lblSelectedColumn2)
        Me.grpOptions.Controls.Add(Me.TextBox4)
        Me.grpOptions.Controls.Add(Me.lblSelectedBeam2)
        Me.grpOptions.Controls.Add(Me.TextBox3)
        Me.grpOptions.Controls.Add(Me.lblSelectedBeam1)
        Me.grpOptions.Controls.Add(Me.TextBox2)
        Me.grpOptions.Controls.Add(Me.lblSelectedColumn1)
        Me.grpOptions.Controls.Add(Me.TextBox1)
        Me.grpOptions.Controls.Add(Me.lblSelectedNode)
        Me.grpOptions.Location = New System.Drawing.Point(21, 12)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(296, 350)
        Me.grpOptions.TabIndex = 3
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Επιλογές"
        '
        'lblSelectedBrace1
        '
        Me.lblSelectedBrace1.Location = New System.Drawing.Point(15, 259)
        Me.lblSelectedBrace1.Name = "lblSelectedBrace1"
        Me.lblSelectedBrace1.Size = New System.Drawing.Size(152, 23)
        Me.lblSelectedBrace1.TabIndex = 15
        Me.lblSelectedBrace1.Text = "Επιλεγμένος σύνδεσμος 1"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(184, 304)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(96, 20)
        Me.TextBox7.TabIndex = 14
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(184, 259)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Size = New System.Drawing.Size(96, 20)
        Me.TextBox6.TabIndex = 13
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(184, 124)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(96, 20)
        Me.TextBox5.TabIndex = 12
        '
        'lblSelectedColumn2
        '
        Me.lblSelectedColumn2.Location = New System.Drawing.Point(15, 124)
        Me.lblSelectedColumn2.Name = "lblSelectedColumn2"
        Me.lblSelectedColumn2.Size = New System.Drawing.Size(152, 23)
        Me.lblSelectedColumn2.TabIndex = 11
        Me.lblSelectedColumn2.Text = "Επιλεγμένο υποστύλωμα 2"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(184, 214)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(96, 20)
        Me.TextBox4.TabIndex = 7
        '
        'lblSelectedBeam2
        '
        Me.lblSelectedBeam2.Location = New System.Drawing.Point(15, 214)
        Me.lblSelectedBeam2.Name = "lblSelectedBeam2"
        Me.lblSelectedBeam2.Size = New System.Drawing.Size(152, 23)
        Me.lblSelectedBeam2.TabIndex = 6
        Me.lblSelectedBeam2.Text = "Επιλεγμένη δοκός-brace 2"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(184, 169)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(96, 20)
        Me.TextBox3.TabIndex = 5
        '
        'lblSelectedBeam1
        '
        Me.lblSelectedBeam1.Location = New System.Drawing.Point(15, 169)
        Me.lblSelectedBeam1.Name = "lblSelectedBeam1"
        Me.lblSelectedBeam1.Size = New System.Drawing.Size(152, 23)
        Me.lblSelectedBeam1.TabIndex = 4
        Me.lblSelectedBeam1.Text = "Επιλεγμένη δοκός-brace 1"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(184, 79)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(96, 20)
        Me.TextBox2.TabIndex = 3
        '
        'lblSelectedColumn1
        '
        Me.lblSelectedColumn1.Location = New System.Drawing.Point(15, 79)
        Me.lblSelectedColumn1.Name = "lblSelectedColumn1"
        Me.lblSelectedColumn1.Size = New System.Drawing.Size(152, 23)
        Me.lblSelectedColumn1.TabIndex = 2
        Me.lblSelectedColumn1.Text = "Επιλεγμένο υποστύλωμα 1"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(184, 34)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(96, 20)
        Me.TextBox1.TabIndex = 1
        '
        'lblSelectedNode
        '
        Me.lblSelectedNode.Location = New System.Drawing.Point(15, 34)
        Me.lblSelectedNode.Name = "lblSelectedNode"
        Me.lblSelectedNode.Size = New System.Drawing.Size(152, 23)
        Me.lblSelectedNode.TabIndex = 0
        Me.lblSelectedNode.Text = "Επιλεγμένος κόμβος"
        '
        'cmdStartECPraxis3J
        '
        Me.cmdStartECPraxis3J.Location = New System.Drawing.Point(267, 387)
        Me.cmdStartECPraxis3J.Name = "cmdStartECPraxis3J"
        Me.cmdStartECPraxis3J.Size = New System.Drawing.Size(160, 23)
        Me.cmdStartECPraxis3J.TabIndex = 8
        Me.cmdStartECPraxis3J.Text = "Εκκίνηση EC Praxis 3J"
        '
        'grpConnectionType
        '
        Me.grpConnectionType.Controls.Add(Me.radBracingConn)
        Me.grpConnectionType.Controls.Add(Me.radApokatastasiMetopikes)
        Me.grpConnectionType.Controls.Add(Me.radApokatastasiElasmata)
        Me.grpConnectionType.Controls.Add(Me.radBeamOnBeam)
        Me.grpConnectionType.Controls.Add(Me.radElasmaKormoDokou)
        Me.grpConnectionType.Controls.Add(Me.radCleatConn)
        Me.grpConnectionType.Controls.Add(Me.radEndplateBeamColumn)
        Me.grpConnectionType.Controls.Add(Me.radColumnBasePlate)
        Me.grpConnectionType.Location = New System.Drawing.Point(398, 12)
        Me.grpConnectionType.Name = "grpConnectionType"
        Me.grpConnectionType.Size = New System.Drawing.Size(264, 350)
        Me.grpConnectionType.TabIndex = 9
        Me.grpConnectionType.TabStop = False
        Me.grpConnectionType.Text = "Τύπος σύνδεσης"
        '
        'radBracingConn
        '
        Me.radBracingConn.Location = New System.Drawing.Point(8, 305)
        Me.radBracingConn.Name = "radBracingConn"
        Me.radBracingConn.Size = New System.Drawing.Size(248, 32)
        Me.radBracingConn.TabIndex = 7
        Me.radBracingConn.Text = "Σύνδεσμος δυσκαμψίας"
        '
        'radApokatastasiMetopikes
        '
        Me.radApokatastasiMetopikes.Location = New System.Drawing.Point(8, 264)
        Me.radApokatastasiMetopikes.Name = "radApokatastasiMetopikes"
        Me.radApokatastasiMetopikes.Size = New System.Drawing.Size(248, 32)
        Me.radApokatastasiMetopikes.TabIndex = 6
        Me.radApokatastasiMetopikes.Text = "Αποκατάσταση συνέχειας με μετωπικές πλάκες (κορφιάς)"
        '
        'radApokatastasiElasmata
        '
        Me.radApokatastasiElasmata.Location = New System.Drawing.Point(8, 224)
        Me.radApokatastasiElasmata.Name = "radApokatastasiElasmata"
        Me.radApokatastasiElasmata.Size = New System.Drawing.Size(248, 32)
        Me.radApokatastasiElasmata.TabIndex = 5
        Me.radApokatastasiElasmata.Text = "Αποκατάσταση συνέχειας με ελάσματα κορμού-πέλματος"
        '
        'radBeamOnBeam
        '
        Me.radBeamOnBeam.Location = New System.Drawing.Point(8, 184)
        Me.radBeamOnBeam.Name = "radBeamOnBeam"
        Me.radBeamOnBeam.Size = New System.Drawing.Size(248, 32)
        Me.radBeamOnBeam.TabIndex = 4
        Me.radBeamOnBeam.Text = "Δοκός επί δοκού"
        '
        'radElasmaKormoDokou
        '
        Me.radElasmaKormoDokou.Location = New System.Drawing.Point(8, 144)
        Me.radElasmaKormoDokou.Name = "radElasmaKormoDokou"
        Me.radElasmaKormoDokou.Size = New System.Drawing.Size(248, 32)
        Me.radElasmaKormoDokou.TabIndex = 3
        Me.radElasmaKormoDokou.Text = "Δοκού υποστυλώματος με έλασμα σε κορμό δοκού"
        '
        'radCleatConn
        '
        Me.radCleatConn.Location = New System.Drawing.Point(8, 104)
        Me.radCleatConn.Name = "radCleatConn"
        Me.radCleatConn.Size = New System.Drawing.Size(240, 32)
        Me.radCleatConn.TabIndex = 2
        Me.radCleatConn.Text = "Δοκού υποστυλώματος με διπλά γωνιακά"
        '
        'radEndplateBeamColumn
        '
        Me.radEndplateBeamColumn.Location = New System.Drawing.Point(8, 64)
        Me.radEndplateBeamColumn.Name = "radEndplateBeamColumn"
        Me.radEndplateBeamColumn.Size = New System.Drawing.Size(240, 32)
        Me.radEndplateBeamColumn.TabIndex = 1
        Me.radEndplateBeamColumn.Text = "Δοκού υποστυλώματος με μετωπικές πλάκες"
        '
        'radColumnBasePlate
        '
        Me.radColumnBasePlate.Location = New System.Drawing.Point(8, 24)
        Me.radColumnBasePlate.Name = "radColumnBasePlate"
        Me.radColumnBasePlate.Size = New System.Drawing.Size(240, 32)
        Me.radColumnBasePlate.TabIndex = 0
        Me.radColumnBasePlate.Text = "Έδραση υποστυλώματος"
        '
        'lblSelectedBrace2
        '
        Me.lblSelectedBrace2.Location = New System.Drawing.Point(15, 304)
        Me.lblSelectedBrace2.Name = "lblSelectedBrace2"
        Me.lblSelectedBrace2.Size = New System.Drawing.Size(152, 23)
        Me.lblSelectedBrace2.TabIndex = 16
        Me.lblSelectedBrace2.Text = "Επιλεγμένος σύνδεσμος 2"
        '
        'SingleAnalysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(675, 417)
        Me.Controls.Add(Me.grpOptions)
        Me.Controls.Add(Me.grpConnectionType)
        Me.Controls.Add(Me.cmdStartECPraxis3J)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "SingleAnalysis"
        Me.ShowInTaskbar = False
        Me.Text = "SingleAnalysis"
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.grpConnectionType.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectedColumn2 As System.Windows.Forms.Label
    Friend WithEvents cmdStartECPraxis3J As System.Windows.Forms.Button
    Friend WithEvents grpConnectionType As System.Windows.Forms.GroupBox
    Friend WithEvents radBracingConn As System.Windows.Forms.RadioButton
    Friend WithEvents radApokatastasiMetopikes As System.Windows.Forms.RadioButton
    Friend WithEvents radApokatastasiElasmata As System.Windows.Forms.RadioButton
    Friend WithEvents radBeamOnBeam As System.Windows.Forms.RadioButton
    Friend WithEvents radElasmaKormoDokou As System.Windows.Forms.RadioButton
    Friend WithEvents radCleatConn As System.Windows.Forms.RadioButton
    Friend WithEvents radEndplateBeamColumn As System.Windows.Forms.RadioButton
    Friend WithEvents radColumnBasePlate As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectedBeam2 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectedBeam1 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectedColumn1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectedNode As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectedBrace1 As System.Windows.Forms.Label
    Friend WithEvents lblSelectedBrace2 As System.Windows.Forms.Label
End Class
