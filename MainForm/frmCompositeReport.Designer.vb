<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompositeReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompositeReport))
        Me.grbGeneralParams = New System.Windows.Forms.GroupBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.lblDate = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.lblLocation = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.lblMeletitis = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.lblEmployer = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.lblProjectName = New System.Windows.Forms.Label
        Me.grbPrintItems = New System.Windows.Forms.GroupBox
        Me.chbResultsCompBeams = New System.Windows.Forms.CheckBox
        Me.chbAnalysisDescription = New System.Windows.Forms.CheckBox
        Me.chbGeneralData = New System.Windows.Forms.CheckBox
        Me.chbProjectElements = New System.Windows.Forms.CheckBox
        Me.btnCompositeBeamResults = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.grbGeneralParams.SuspendLayout()
        Me.grbPrintItems.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbGeneralParams
        '
        Me.grbGeneralParams.Controls.Add(Me.TextBox5)
        Me.grbGeneralParams.Controls.Add(Me.lblDate)
        Me.grbGeneralParams.Controls.Add(Me.TextBox4)
        Me.grbGeneralParams.Controls.Add(Me.lblLocation)
        Me.grbGeneralParams.Controls.Add(Me.TextBox3)
        Me.grbGeneralParams.Controls.Add(Me.lblMeletitis)
        Me.grbGeneralParams.Controls.Add(Me.TextBox2)
        Me.grbGeneralParams.Controls.Add(Me.lblEmployer)
        Me.grbGeneralParams.Controls.Add(Me.TextBox1)
        Me.grbGeneralParams.Controls.Add(Me.lblProjectName)
        Me.grbGeneralParams.Location = New System.Drawing.Point(4, 5)
        Me.grbGeneralParams.Name = "grbGeneralParams"
        Me.grbGeneralParams.Size = New System.Drawing.Size(500, 286)
        Me.grbGeneralParams.TabIndex = 0
        Me.grbGeneralParams.TabStop = False
        Me.grbGeneralParams.Text = "Γενικές παράμετροι τεύχους"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(111, 257)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(378, 20)
        Me.TextBox5.TabIndex = 9
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(16, 260)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(66, 13)
        Me.lblDate.TabIndex = 8
        Me.lblDate.Text = "Ημερομηνία"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(111, 211)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(378, 20)
        Me.TextBox4.TabIndex = 7
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(22, 214)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(60, 13)
        Me.lblLocation.TabIndex = 6
        Me.lblLocation.Text = "Τοποθεσία"
        Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(111, 165)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(378, 20)
        Me.TextBox3.TabIndex = 5
        '
        'lblMeletitis
        '
        Me.lblMeletitis.AutoSize = True
        Me.lblMeletitis.Location = New System.Drawing.Point(20, 168)
        Me.lblMeletitis.Name = "lblMeletitis"
        Me.lblMeletitis.Size = New System.Drawing.Size(62, 13)
        Me.lblMeletitis.TabIndex = 4
        Me.lblMeletitis.Text = "Μελετητής"
        Me.lblMeletitis.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(111, 119)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(378, 20)
        Me.TextBox2.TabIndex = 3
        '
        'lblEmployer
        '
        Me.lblEmployer.AutoSize = True
        Me.lblEmployer.Location = New System.Drawing.Point(21, 122)
        Me.lblEmployer.Name = "lblEmployer"
        Me.lblEmployer.Size = New System.Drawing.Size(61, 13)
        Me.lblEmployer.TabIndex = 2
        Me.lblEmployer.Text = "Εργοδότης"
        Me.lblEmployer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(111, 26)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(378, 67)
        Me.TextBox1.TabIndex = 1
        '
        'lblProjectName
        '
        Me.lblProjectName.AutoSize = True
        Me.lblProjectName.Location = New System.Drawing.Point(8, 26)
        Me.lblProjectName.Name = "lblProjectName"
        Me.lblProjectName.Size = New System.Drawing.Size(74, 13)
        Me.lblProjectName.TabIndex = 0
        Me.lblProjectName.Text = "Όνομα έργου"
        Me.lblProjectName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grbPrintItems
        '
        Me.grbPrintItems.Controls.Add(Me.chbResultsCompBeams)
        Me.grbPrintItems.Controls.Add(Me.chbAnalysisDescription)
        Me.grbPrintItems.Controls.Add(Me.chbGeneralData)
        Me.grbPrintItems.Controls.Add(Me.chbProjectElements)
        Me.grbPrintItems.Location = New System.Drawing.Point(519, 5)
        Me.grbPrintItems.Name = "grbPrintItems"
        Me.grbPrintItems.Size = New System.Drawing.Size(241, 286)
        Me.grbPrintItems.TabIndex = 1
        Me.grbPrintItems.TabStop = False
        Me.grbPrintItems.Text = "Εκτύπωση"
        '
        'chbResultsCompBeams
        '
        Me.chbResultsCompBeams.Checked = True
        Me.chbResultsCompBeams.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbResultsCompBeams.Location = New System.Drawing.Point(6, 214)
        Me.chbResultsCompBeams.Name = "chbResultsCompBeams"
        Me.chbResultsCompBeams.Size = New System.Drawing.Size(231, 49)
        Me.chbResultsCompBeams.TabIndex = 3
        Me.chbResultsCompBeams.Text = "Αποτελεσμάτων διαστασιολόγησης σύμμικτων δοκών"
        Me.chbResultsCompBeams.UseVisualStyleBackColor = True
        '
        'chbAnalysisDescription
        '
        Me.chbAnalysisDescription.Checked = True
        Me.chbAnalysisDescription.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbAnalysisDescription.Location = New System.Drawing.Point(6, 152)
        Me.chbAnalysisDescription.Name = "chbAnalysisDescription"
        Me.chbAnalysisDescription.Size = New System.Drawing.Size(231, 49)
        Me.chbAnalysisDescription.TabIndex = 2
        Me.chbAnalysisDescription.Text = "Περιγραφής διαδικασίας ανάλυσης"
        Me.chbAnalysisDescription.UseVisualStyleBackColor = True
        '
        'chbGeneralData
        '
        Me.chbGeneralData.Checked = True
        Me.chbGeneralData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbGeneralData.Location = New System.Drawing.Point(6, 90)
        Me.chbGeneralData.Name = "chbGeneralData"
        Me.chbGeneralData.Size = New System.Drawing.Size(231, 49)
        Me.chbGeneralData.TabIndex = 1
        Me.chbGeneralData.Text = "Γενικών δεδομένων"
        Me.chbGeneralData.UseVisualStyleBackColor = True
        '
        'chbProjectElements
        '
        Me.chbProjectElements.Checked = True
        Me.chbProjectElements.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbProjectElements.Location = New System.Drawing.Point(6, 28)
        Me.chbProjectElements.Name = "chbProjectElements"
        Me.chbProjectElements.Size = New System.Drawing.Size(231, 49)
        Me.chbProjectElements.TabIndex = 0
        Me.chbProjectElements.Text = "Στοιχείων μελέτης"
        Me.chbProjectElements.UseVisualStyleBackColor = True
        '
        'btnCompositeBeamResults
        '
        Me.btnCompositeBeamResults.Location = New System.Drawing.Point(229, 327)
        Me.btnCompositeBeamResults.Name = "btnCompositeBeamResults"
        Me.btnCompositeBeamResults.Size = New System.Drawing.Size(131, 37)
        Me.btnCompositeBeamResults.TabIndex = 2
        Me.btnCompositeBeamResults.Text = "Προεπισκόπηση τεύχους"
        Me.btnCompositeBeamResults.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(400, 327)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(131, 37)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Κλείσιμο"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmCompositeReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(767, 369)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCompositeBeamResults)
        Me.Controls.Add(Me.grbPrintItems)
        Me.Controls.Add(Me.grbGeneralParams)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCompositeReport"
        Me.Text = "Τεύχος διαστασιολόγησης σύμμικτων δοκών"
        Me.grbGeneralParams.ResumeLayout(False)
        Me.grbGeneralParams.PerformLayout()
        Me.grbPrintItems.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grbGeneralParams As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents lblMeletitis As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents lblEmployer As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lblProjectName As System.Windows.Forms.Label
    Friend WithEvents grbPrintItems As System.Windows.Forms.GroupBox
    Friend WithEvents chbResultsCompBeams As System.Windows.Forms.CheckBox
    Friend WithEvents chbAnalysisDescription As System.Windows.Forms.CheckBox
    Friend WithEvents chbGeneralData As System.Windows.Forms.CheckBox
    Friend WithEvents chbProjectElements As System.Windows.Forms.CheckBox
    Friend WithEvents btnCompositeBeamResults As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
