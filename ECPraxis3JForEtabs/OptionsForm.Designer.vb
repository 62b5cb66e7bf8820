<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsForm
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsForm))
        Me.grpCleatConn = New System.Windows.Forms.GroupBox
        Me.chkWeldedConn = New System.Windows.Forms.CheckBox
        Me.grpBeamSplicesConn = New System.Windows.Forms.GroupBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.lblGapConnMember = New System.Windows.Forms.Label
        Me.chkWeldedConnOneSide = New System.Windows.Forms.CheckBox
        Me.lblMM = New System.Windows.Forms.Label
        Me.grpEndplateConn = New System.Windows.Forms.GroupBox
        Me.chkRotationalCapacity = New System.Windows.Forms.CheckBox
        Me.chkColumnBackingPlates = New System.Windows.Forms.CheckBox
        Me.chkColumnWebPlates = New System.Windows.Forms.CheckBox
        Me.chkTransverseColumn = New System.Windows.Forms.CheckBox
        Me.chkBasePlateConn = New System.Windows.Forms.CheckBox
        Me.chkUseHaunch = New System.Windows.Forms.CheckBox
        Me.chkLateralBraced = New System.Windows.Forms.CheckBox
        Me.grpBasePlateConn = New System.Windows.Forms.GroupBox
        Me.chkAnchorages = New System.Windows.Forms.CheckBox
        Me.lblConcreteGrade = New System.Windows.Forms.Label
        Me.ConcretegradeComboBox = New System.Windows.Forms.ComboBox
        Me.chkUseStiffeners = New System.Windows.Forms.CheckBox
        Me.grpOutFolder = New System.Windows.Forms.GroupBox
        Me.cmdChange = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.grpDefaultShearConn = New System.Windows.Forms.GroupBox
        Me.radMeansPlateBolted = New System.Windows.Forms.RadioButton
        Me.radMeansDoubleCleat = New System.Windows.Forms.RadioButton
        Me.grpMetopikesPlakes = New System.Windows.Forms.GroupBox
        Me.chkElasmaDokou = New System.Windows.Forms.CheckBox
        Me.chkIpostirigmaDokou = New System.Windows.Forms.CheckBox
        Me.grpBracingConn = New System.Windows.Forms.GroupBox
        Me.chkDuctility = New System.Windows.Forms.CheckBox
        Me.chkWeldsBetween = New System.Windows.Forms.CheckBox
        Me.grpCleatConn.SuspendLayout()
        Me.grpBeamSplicesConn.SuspendLayout()
        Me.grpEndplateConn.SuspendLayout()
        Me.grpBasePlateConn.SuspendLayout()
        Me.grpOutFolder.SuspendLayout()
        Me.grpDefaultShearConn.SuspendLayout()
        Me.grpMetopikesPlakes.SuspendLayout()
        Me.grpBracingConn.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCleatConn
        '
        Me.grpCleatConn.Controls.Add(Me.chkWeldedConn)
        Me.grpCleatConn.Location = New System.Drawing.Point(16, 144)
        Me.grpCleatConn.Name = "grpCleatConn"
        Me.grpCleatConn.Size = New System.Drawing.Size(264, 88)
        Me.grpCleatConn.TabIndex = 0
        Me.grpCleatConn.TabStop = False
        Me.grpCleatConn.Text = "Σύνδεση δοκού υποστυλώματος με διπλά γωνιακά"
        '
        'chkWeldedConn
        '
        Me.chkWeldedConn.Checked = True
        Me.chkWeldedConn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWeldedConn.Enabled = False
        Me.chkWeldedConn.Location = New System.Drawing.Point(24, 40)
        Me.chkWeldedConn.Name = "chkWeldedConn"
        Me.chkWeldedConn.Size = New System.Drawing.Size(224, 32)
        Me.chkWeldedConn.TabIndex = 3
        Me.chkWeldedConn.Text = "Τα γωνιακά να συγκολλούνται στη δοκό"
        '
        'grpBeamSplicesConn
        '
        Me.grpBeamSplicesConn.Controls.Add(Me.TextBox1)
        Me.grpBeamSplicesConn.Controls.Add(Me.lblGapConnMember)
        Me.grpBeamSplicesConn.Controls.Add(Me.chkWeldedConnOneSide)
        Me.grpBeamSplicesConn.Controls.Add(Me.lblMM)
        Me.grpBeamSplicesConn.Location = New System.Drawing.Point(296, 144)
        Me.grpBeamSplicesConn.Name = "grpBeamSplicesConn"
        Me.grpBeamSplicesConn.Size = New System.Drawing.Size(256, 96)
        Me.grpBeamSplicesConn.TabIndex = 1
        Me.grpBeamSplicesConn.TabStop = False
        Me.grpBeamSplicesConn.Text = "Σύνδεση αποκατάστασης συνέχειας με ελάσματα κορμού & πέλματος"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(144, 64)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(32, 20)
        Me.TextBox1.TabIndex = 5
        '
        'lblGapConnMember
        '
        Me.lblGapConnMember.Location = New System.Drawing.Point(8, 72)
        Me.lblGapConnMember.Name = "lblGapConnMember"
        Me.lblGapConnMember.Size = New System.Drawing.Size(152, 16)
        Me.lblGapConnMember.TabIndex = 1
        Me.lblGapConnMember.Text = "Κενό μεταξύ των μελών"
        '
        'chkWeldedConnOneSide
        '
        Me.chkWeldedConnOneSide.Location = New System.Drawing.Point(16, 32)
        Me.chkWeldedConnOneSide.Name = "chkWeldedConnOneSide"
        Me.chkWeldedConnOneSide.Size = New System.Drawing.Size(224, 32)
        Me.chkWeldedConnOneSide.TabIndex = 4
        Me.chkWeldedConnOneSide.Text = "Η μία πλευρά της σύνδεσης να είναι συγκολλητή"
        '
        'lblMM
        '
        Me.lblMM.Location = New System.Drawing.Point(184, 72)
        Me.lblMM.Name = "lblMM"
        Me.lblMM.Size = New System.Drawing.Size(28, 16)
        Me.lblMM.TabIndex = 31
        Me.lblMM.Text = "mm"
        '
        'grpEndplateConn
        '
        Me.grpEndplateConn.Controls.Add(Me.chkRotationalCapacity)
        Me.grpEndplateConn.Controls.Add(Me.chkColumnBackingPlates)
        Me.grpEndplateConn.Controls.Add(Me.chkColumnWebPlates)
        Me.grpEndplateConn.Controls.Add(Me.chkTransverseColumn)
        Me.grpEndplateConn.Controls.Add(Me.chkBasePlateConn)
        Me.grpEndplateConn.Controls.Add(Me.chkUseHaunch)
        Me.grpEndplateConn.Location = New System.Drawing.Point(16, 248)
        Me.grpEndplateConn.Name = "grpEndplateConn"
        Me.grpEndplateConn.Size = New System.Drawing.Size(264, 280)
        Me.grpEndplateConn.TabIndex = 2
        Me.grpEndplateConn.TabStop = False
        Me.grpEndplateConn.Text = "Σύνδεση δοκού υποστυλώματος με μετωπική πλάκα"
        '
        'chkRotationalCapacity
        '
        Me.chkRotationalCapacity.Location = New System.Drawing.Point(8, 240)
        Me.chkRotationalCapacity.Name = "chkRotationalCapacity"
        Me.chkRotationalCapacity.Size = New System.Drawing.Size(240, 32)
        Me.chkRotationalCapacity.TabIndex = 11
        Me.chkRotationalCapacity.Text = "Έλεγχος στροφικής ικανότητας"
        '
        'chkColumnBackingPlates
        '
        Me.chkColumnBackingPlates.Location = New System.Drawing.Point(8, 200)
        Me.chkColumnBackingPlates.Name = "chkColumnBackingPlates"
        Me.chkColumnBackingPlates.Size = New System.Drawing.Size(240, 32)
        Me.chkColumnBackingPlates.TabIndex = 10
        Me.chkColumnBackingPlates.Text = "Χρήση ενισχυτικών ελασμάτων πέλματος υποστυλώματος"
        '
        'chkColumnWebPlates
        '
        Me.chkColumnWebPlates.Location = New System.Drawing.Point(8, 160)
        Me.chkColumnWebPlates.Name = "chkColumnWebPlates"
        Me.chkColumnWebPlates.Size = New System.Drawing.Size(240, 32)
        Me.chkColumnWebPlates.TabIndex = 9
        Me.chkColumnWebPlates.Text = "Χρήση ενισχυτικών ελασμάτων κορμού υποστυλώματος"
        '
        'chkTransverseColumn
        '
        Me.chkTransverseColumn.Location = New System.Drawing.Point(8, 120)
        Me.chkTransverseColumn.Name = "chkTransverseColumn"
        Me.chkTransverseColumn.Size = New System.Drawing.Size(240, 32)
        Me.chkTransverseColumn.TabIndex = 8
        Me.chkTransverseColumn.Text = "Χρήση ενισχυτικών ελασμάτων υποστυλώματος"
        '
        'chkBasePlateConn
        '
        Me.chkBasePlateConn.Location = New System.Drawing.Point(8, 80)
        Me.chkBasePlateConn.Name = "chkBasePlateConn"
        Me.chkBasePlateConn.Size = New System.Drawing.Size(240, 32)
        Me.chkBasePlateConn.TabIndex = 7
        Me.chkBasePlateConn.Text = "Χρήση ενισχυτικών ελασμάτων δοκών"
        '
        'chkUseHaunch
        '
        Me.chkUseHaunch.Location = New System.Drawing.Point(8, 40)
        Me.chkUseHaunch.Name = "chkUseHaunch"
        Me.chkUseHaunch.Size = New System.Drawing.Size(240, 32)
        Me.chkUseHaunch.TabIndex = 6
        Me.chkUseHaunch.Text = "Χρήση υποστηρίγματος (εάν χρειάζεται)"
        '
        'chkLateralBraced
        '
        Me.chkLateralBraced.Location = New System.Drawing.Point(312, 548)
        Me.chkLateralBraced.Name = "chkLateralBraced"
        Me.chkLateralBraced.Size = New System.Drawing.Size(171, 28)
        Me.chkLateralBraced.TabIndex = 19
        Me.chkLateralBraced.Text = "Αμεταθετό πλαίσιο"
        '
        'grpBasePlateConn
        '
        Me.grpBasePlateConn.Controls.Add(Me.chkAnchorages)
        Me.grpBasePlateConn.Controls.Add(Me.lblConcreteGrade)
        Me.grpBasePlateConn.Controls.Add(Me.ConcretegradeComboBox)
        Me.grpBasePlateConn.Controls.Add(Me.chkUseStiffeners)
        Me.grpBasePlateConn.Location = New System.Drawing.Point(296, 368)
        Me.grpBasePlateConn.Name = "grpBasePlateConn"
        Me.grpBasePlateConn.Size = New System.Drawing.Size(256, 160)
        Me.grpBasePlateConn.TabIndex = 3
        Me.grpBasePlateConn.TabStop = False
        Me.grpBasePlateConn.Text = "Σύνδεση έδρασης υποστυλώματος"
        '
        'chkAnchorages
        '
        Me.chkAnchorages.Location = New System.Drawing.Point(16, 64)
        Me.chkAnchorages.Name = "chkAnchorages"
        Me.chkAnchorages.Size = New System.Drawing.Size(208, 32)
        Me.chkAnchorages.TabIndex = 15
        Me.chkAnchorages.Text = "Αγκύρια υψηλής συνάφειας"
        '
        'lblConcreteGrade
        '
        Me.lblConcreteGrade.Location = New System.Drawing.Point(24, 120)
        Me.lblConcreteGrade.Name = "lblConcreteGrade"
        Me.lblConcreteGrade.Size = New System.Drawing.Size(144, 32)
        Me.lblConcreteGrade.TabIndex = 29
        Me.lblConcreteGrade.Text = "Ποιότητα σκυροδέματος πεδίλου"
        '
        'ConcretegradeComboBox
        '
        Me.ConcretegradeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ConcretegradeComboBox.ItemHeight = 13
        Me.ConcretegradeComboBox.Items.AddRange(New Object() {"C12/15", "C16/20", "C20/25", "C25/30", "C30/37", "C35/45", "C40/50", "C45/55", "C50/60"})
        Me.ConcretegradeComboBox.Location = New System.Drawing.Point(176, 120)
        Me.ConcretegradeComboBox.Name = "ConcretegradeComboBox"
        Me.ConcretegradeComboBox.Size = New System.Drawing.Size(64, 21)
        Me.ConcretegradeComboBox.TabIndex = 16
        '
        'chkUseStiffeners
        '
        Me.chkUseStiffeners.Location = New System.Drawing.Point(16, 24)
        Me.chkUseStiffeners.Name = "chkUseStiffeners"
        Me.chkUseStiffeners.Size = New System.Drawing.Size(208, 32)
        Me.chkUseStiffeners.TabIndex = 14
        Me.chkUseStiffeners.Text = "Χρήση ενισχυτικών ελασμάτων"
        '
        'grpOutFolder
        '
        Me.grpOutFolder.Controls.Add(Me.cmdChange)
        Me.grpOutFolder.Controls.Add(Me.Label1)
        Me.grpOutFolder.Location = New System.Drawing.Point(16, 8)
        Me.grpOutFolder.Name = "grpOutFolder"
        Me.grpOutFolder.Size = New System.Drawing.Size(536, 72)
        Me.grpOutFolder.TabIndex = 4
        Me.grpOutFolder.TabStop = False
        Me.grpOutFolder.Text = "Φάκελος αρχείων εξόδου"
        '
        'cmdChange
        '
        Me.cmdChange.Location = New System.Drawing.Point(464, 24)
        Me.cmdChange.Name = "cmdChange"
        Me.cmdChange.Size = New System.Drawing.Size(64, 23)
        Me.cmdChange.TabIndex = 0
        Me.cmdChange.Text = "Αλλαγή"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(440, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "c:\out"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(326, 599)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 20
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(446, 599)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Text = "Cancel"
        '
        'grpDefaultShearConn
        '
        Me.grpDefaultShearConn.Controls.Add(Me.radMeansPlateBolted)
        Me.grpDefaultShearConn.Controls.Add(Me.radMeansDoubleCleat)
        Me.grpDefaultShearConn.Location = New System.Drawing.Point(16, 88)
        Me.grpDefaultShearConn.Name = "grpDefaultShearConn"
        Me.grpDefaultShearConn.Size = New System.Drawing.Size(536, 56)
        Me.grpDefaultShearConn.TabIndex = 7
        Me.grpDefaultShearConn.TabStop = False
        Me.grpDefaultShearConn.Text = "Προεπιλεγμένη σύνδεση τέμνουσας"
        '
        'radMeansPlateBolted
        '
        Me.radMeansPlateBolted.Location = New System.Drawing.Point(248, 16)
        Me.radMeansPlateBolted.Name = "radMeansPlateBolted"
        Me.radMeansPlateBolted.Size = New System.Drawing.Size(248, 32)
        Me.radMeansPlateBolted.TabIndex = 2
        Me.radMeansPlateBolted.Text = "Με έλασμα που κοχλιώνεται στον κορμό της δοκού"
        '
        'radMeansDoubleCleat
        '
        Me.radMeansDoubleCleat.Location = New System.Drawing.Point(40, 16)
        Me.radMeansDoubleCleat.Name = "radMeansDoubleCleat"
        Me.radMeansDoubleCleat.Size = New System.Drawing.Size(176, 32)
        Me.radMeansDoubleCleat.TabIndex = 1
        Me.radMeansDoubleCleat.Text = "Με διπλά γωνιακά"
        '
        'grpMetopikesPlakes
        '
        Me.grpMetopikesPlakes.Controls.Add(Me.chkElasmaDokou)
        Me.grpMetopikesPlakes.Controls.Add(Me.chkIpostirigmaDokou)
        Me.grpMetopikesPlakes.Location = New System.Drawing.Point(296, 248)
        Me.grpMetopikesPlakes.Name = "grpMetopikesPlakes"
        Me.grpMetopikesPlakes.Size = New System.Drawing.Size(256, 112)
        Me.grpMetopikesPlakes.TabIndex = 8
        Me.grpMetopikesPlakes.TabStop = False
        Me.grpMetopikesPlakes.Text = "Σύνδεση αποκατάστασης συνέχειας με μετωπικές πλάκες"
        '
        'chkElasmaDokou
        '
        Me.chkElasmaDokou.Location = New System.Drawing.Point(16, 72)
        Me.chkElasmaDokou.Name = "chkElasmaDokou"
        Me.chkElasmaDokou.Size = New System.Drawing.Size(224, 24)
        Me.chkElasmaDokou.TabIndex = 13
        Me.chkElasmaDokou.Text = "Χρήση ενισχυτικού ελάσματος δοκού"
        '
        'chkIpostirigmaDokou
        '
        Me.chkIpostirigmaDokou.Location = New System.Drawing.Point(16, 40)
        Me.chkIpostirigmaDokou.Name = "chkIpostirigmaDokou"
        Me.chkIpostirigmaDokou.Size = New System.Drawing.Size(200, 24)
        Me.chkIpostirigmaDokou.TabIndex = 12
        Me.chkIpostirigmaDokou.Text = "Χρήση υποστηρίγματος δοκού"
        '
        'grpBracingConn
        '
        Me.grpBracingConn.Controls.Add(Me.chkDuctility)
        Me.grpBracingConn.Controls.Add(Me.chkWeldsBetween)
        Me.grpBracingConn.Location = New System.Drawing.Point(16, 545)
        Me.grpBracingConn.Name = "grpBracingConn"
        Me.grpBracingConn.Size = New System.Drawing.Size(264, 88)
        Me.grpBracingConn.TabIndex = 9
        Me.grpBracingConn.TabStop = False
        Me.grpBracingConn.Text = "Σύνδεση συνδέσμων δυσκαμψίας"
        '
        'chkDuctility
        '
        Me.chkDuctility.Location = New System.Drawing.Point(8, 55)
        Me.chkDuctility.Name = "chkDuctility"
        Me.chkDuctility.Size = New System.Drawing.Size(250, 32)
        Me.chkDuctility.TabIndex = 18
        Me.chkDuctility.Text = "Παργαματοποίηση ικανοτικού σχεδιασμού"
        '
        'chkWeldsBetween
        '
        Me.chkWeldsBetween.Location = New System.Drawing.Point(8, 23)
        Me.chkWeldsBetween.Name = "chkWeldsBetween"
        Me.chkWeldsBetween.Size = New System.Drawing.Size(250, 32)
        Me.chkWeldsBetween.TabIndex = 17
        Me.chkWeldsBetween.Text = "Συγκολλήσεις μεταξύ συνδέσμου και ελάσματος"
        '
        'OptionsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(574, 639)
        Me.Controls.Add(Me.grpBracingConn)
        Me.Controls.Add(Me.grpMetopikesPlakes)
        Me.Controls.Add(Me.grpDefaultShearConn)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.grpOutFolder)
        Me.Controls.Add(Me.grpBasePlateConn)
        Me.Controls.Add(Me.grpEndplateConn)
        Me.Controls.Add(Me.grpCleatConn)
        Me.Controls.Add(Me.grpBeamSplicesConn)
        Me.Controls.Add(Me.chkLateralBraced)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "OptionsForm"
        Me.Text = "OptionsForm"
        Me.grpCleatConn.ResumeLayout(False)
        Me.grpBeamSplicesConn.ResumeLayout(False)
        Me.grpBeamSplicesConn.PerformLayout()
        Me.grpEndplateConn.ResumeLayout(False)
        Me.grpBasePlateConn.ResumeLayout(False)
        Me.grpOutFolder.ResumeLayout(False)
        Me.grpDefaultShearConn.ResumeLayout(False)
        Me.grpMetopikesPlakes.ResumeLayout(False)
        Me.grpBracingConn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpCleatConn As System.Windows.Forms.GroupBox
    Friend WithEvents chkWeldedConn As System.Windows.Forms.CheckBox
    Friend WithEvents grpBeamSplicesConn As System.Windows.Forms.GroupBox
    Friend WithEvents chkWeldedConnOneSide As System.Windows.Forms.CheckBox
    Friend WithEvents grpEndplateConn As System.Windows.Forms.GroupBox
    Friend WithEvents chkUseHaunch As System.Windows.Forms.CheckBox
    Friend WithEvents chkBasePlateConn As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransverseColumn As System.Windows.Forms.CheckBox
    Friend WithEvents grpBasePlateConn As System.Windows.Forms.GroupBox
    Friend WithEvents chkUseStiffeners As System.Windows.Forms.CheckBox
    Friend WithEvents chkLateralBraced As System.Windows.Forms.CheckBox
    Friend WithEvents grpOutFolder As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdChange As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents ConcretegradeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents lblConcreteGrade As System.Windows.Forms.Label
    Friend WithEvents chkAnchorages As System.Windows.Forms.CheckBox
    Friend WithEvents grpDefaultShearConn As System.Windows.Forms.GroupBox
    Friend WithEvents radMeansDoubleCleat As System.Windows.Forms.RadioButton
    Friend WithEvents radMeansPlateBolted As System.Windows.Forms.RadioButton
    Friend WithEvents lblGapConnMember As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lblMM As System.Windows.Forms.Label
    Friend WithEvents chkColumnWebPlates As System.Windows.Forms.CheckBox
    Friend WithEvents chkColumnBackingPlates As System.Windows.Forms.CheckBox
    Friend WithEvents chkRotationalCapacity As System.Windows.Forms.CheckBox
    Friend WithEvents grpMetopikesPlakes As System.Windows.Forms.GroupBox
    Friend WithEvents chkIpostirigmaDokou As System.Windows.Forms.CheckBox
    Friend WithEvents grpBracingConn As System.Windows.Forms.GroupBox
    Friend WithEvents chkWeldsBetween As System.Windows.Forms.CheckBox
    Friend WithEvents chkDuctility As System.Windows.Forms.CheckBox
    Friend WithEvents chkElasmaDokou As System.Windows.Forms.CheckBox
End Class
