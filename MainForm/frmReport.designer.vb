<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReport))
        Me.chlTables = New System.Windows.Forms.CheckedListBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblProject = New System.Windows.Forms.Label
        Me.lblEmployer = New System.Windows.Forms.Label
        Me.txtProject = New System.Windows.Forms.TextBox
        Me.txtEmployer = New System.Windows.Forms.TextBox
        Me.txtLocation = New System.Windows.Forms.TextBox
        Me.lblLocation = New System.Windows.Forms.Label
        Me.lblMeletitis = New System.Windows.Forms.Label
        Me.txtMeletitis = New System.Windows.Forms.TextBox
        Me.lblKanonismoi = New System.Windows.Forms.Label
        Me.txtFortiseis = New System.Windows.Forms.TextBox
        Me.lblFortiseis = New System.Windows.Forms.Label
        Me.txtAntiseismikos = New System.Windows.Forms.TextBox
        Me.lblAntiseismikos = New System.Windows.Forms.Label
        Me.txtDiastasiologisi = New System.Windows.Forms.TextBox
        Me.lblDiastasiologisi = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chlTables
        '
        Me.chlTables.FormattingEnabled = True
        Me.chlTables.Location = New System.Drawing.Point(10, 12)
        Me.chlTables.Name = "chlTables"
        Me.chlTables.Size = New System.Drawing.Size(311, 319)
        Me.chlTables.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(329, 12)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Button1"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(329, 43)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Button1"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblProject
        '
        Me.lblProject.AutoSize = True
        Me.lblProject.Location = New System.Drawing.Point(12, 351)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(40, 13)
        Me.lblProject.TabIndex = 3
        Me.lblProject.Text = "Project"
        '
        'lblEmployer
        '
        Me.lblEmployer.AutoSize = True
        Me.lblEmployer.Location = New System.Drawing.Point(12, 377)
        Me.lblEmployer.Name = "lblEmployer"
        Me.lblEmployer.Size = New System.Drawing.Size(50, 13)
        Me.lblEmployer.TabIndex = 4
        Me.lblEmployer.Text = "Employer"
        '
        'txtProject
        '
        Me.txtProject.Location = New System.Drawing.Point(80, 348)
        Me.txtProject.Name = "txtProject"
        Me.txtProject.Size = New System.Drawing.Size(324, 20)
        Me.txtProject.TabIndex = 5
        '
        'txtEmployer
        '
        Me.txtEmployer.Location = New System.Drawing.Point(80, 374)
        Me.txtEmployer.Name = "txtEmployer"
        Me.txtEmployer.Size = New System.Drawing.Size(324, 20)
        Me.txtEmployer.TabIndex = 6
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(80, 400)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(324, 20)
        Me.txtLocation.TabIndex = 7
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(12, 403)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(48, 13)
        Me.lblLocation.TabIndex = 8
        Me.lblLocation.Text = "Location"
        '
        'lblMeletitis
        '
        Me.lblMeletitis.AutoSize = True
        Me.lblMeletitis.Location = New System.Drawing.Point(12, 429)
        Me.lblMeletitis.Name = "lblMeletitis"
        Me.lblMeletitis.Size = New System.Drawing.Size(62, 13)
        Me.lblMeletitis.TabIndex = 10
        Me.lblMeletitis.Text = "Μελετητής"
        '
        'txtMeletitis
        '
        Me.txtMeletitis.Location = New System.Drawing.Point(80, 426)
        Me.txtMeletitis.Name = "txtMeletitis"
        Me.txtMeletitis.Size = New System.Drawing.Size(324, 20)
        Me.txtMeletitis.TabIndex = 9
        '
        'lblKanonismoi
        '
        Me.lblKanonismoi.AutoSize = True
        Me.lblKanonismoi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblKanonismoi.Location = New System.Drawing.Point(12, 467)
        Me.lblKanonismoi.Name = "lblKanonismoi"
        Me.lblKanonismoi.Size = New System.Drawing.Size(73, 13)
        Me.lblKanonismoi.TabIndex = 11
        Me.lblKanonismoi.Text = "Κανονισμοί"
        '
        'txtFortiseis
        '
        Me.txtFortiseis.Location = New System.Drawing.Point(96, 483)
        Me.txtFortiseis.Name = "txtFortiseis"
        Me.txtFortiseis.Size = New System.Drawing.Size(308, 20)
        Me.txtFortiseis.TabIndex = 13
        Me.txtFortiseis.Text = "ΦΕΚ 325Α/45"
        '
        'lblFortiseis
        '
        Me.lblFortiseis.AutoSize = True
        Me.lblFortiseis.Location = New System.Drawing.Point(12, 486)
        Me.lblFortiseis.Name = "lblFortiseis"
        Me.lblFortiseis.Size = New System.Drawing.Size(65, 13)
        Me.lblFortiseis.TabIndex = 12
        Me.lblFortiseis.Text = "Φορτίσεων"
        '
        'txtAntiseismikos
        '
        Me.txtAntiseismikos.Location = New System.Drawing.Point(96, 509)
        Me.txtAntiseismikos.Name = "txtAntiseismikos"
        Me.txtAntiseismikos.Size = New System.Drawing.Size(308, 20)
        Me.txtAntiseismikos.TabIndex = 15
        Me.txtAntiseismikos.Text = "ΕΑΚ 2000 ΦΕΚ 2184/Β/20-12-1999 και ΕΑΚ 2003 ΦΕΚ 781/18-06-2003"
        '
        'lblAntiseismikos
        '
        Me.lblAntiseismikos.AutoSize = True
        Me.lblAntiseismikos.Location = New System.Drawing.Point(12, 512)
        Me.lblAntiseismikos.Name = "lblAntiseismikos"
        Me.lblAntiseismikos.Size = New System.Drawing.Size(78, 13)
        Me.lblAntiseismikos.TabIndex = 14
        Me.lblAntiseismikos.Text = "Αντισεισμικός"
        '
        'txtDiastasiologisi
        '
        Me.txtDiastasiologisi.Location = New System.Drawing.Point(234, 535)
        Me.txtDiastasiologisi.Multiline = True
        Me.txtDiastasiologisi.Name = "txtDiastasiologisi"
        Me.txtDiastasiologisi.Size = New System.Drawing.Size(170, 40)
        Me.txtDiastasiologisi.TabIndex = 17
        Me.txtDiastasiologisi.Text = "prEN 1993-1-1 : 2003"
        '
        'lblDiastasiologisi
        '
        Me.lblDiastasiologisi.AutoSize = True
        Me.lblDiastasiologisi.Location = New System.Drawing.Point(12, 538)
        Me.lblDiastasiologisi.Name = "lblDiastasiologisi"
        Me.lblDiastasiologisi.Size = New System.Drawing.Size(216, 13)
        Me.lblDiastasiologisi.TabIndex = 16
        Me.lblDiastasiologisi.Text = "Διαστασιολόγησης μεταλλικών στοιχείων"
        '
        'frmReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 587)
        Me.Controls.Add(Me.txtDiastasiologisi)
        Me.Controls.Add(Me.lblDiastasiologisi)
        Me.Controls.Add(Me.txtAntiseismikos)
        Me.Controls.Add(Me.lblAntiseismikos)
        Me.Controls.Add(Me.txtFortiseis)
        Me.Controls.Add(Me.lblFortiseis)
        Me.Controls.Add(Me.lblKanonismoi)
        Me.Controls.Add(Me.lblMeletitis)
        Me.Controls.Add(Me.txtMeletitis)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.txtLocation)
        Me.Controls.Add(Me.txtEmployer)
        Me.Controls.Add(Me.txtProject)
        Me.Controls.Add(Me.lblEmployer)
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chlTables)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReport"
        Me.ShowInTaskbar = False
        Me.Text = "frmReport"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chlTables As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents lblEmployer As System.Windows.Forms.Label
    Friend WithEvents txtProject As System.Windows.Forms.TextBox
    Friend WithEvents txtEmployer As System.Windows.Forms.TextBox
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents lblMeletitis As System.Windows.Forms.Label
    Friend WithEvents txtMeletitis As System.Windows.Forms.TextBox
    Friend WithEvents lblKanonismoi As System.Windows.Forms.Label
    Friend WithEvents txtFortiseis As System.Windows.Forms.TextBox
    Friend WithEvents lblFortiseis As System.Windows.Forms.Label
    Friend WithEvents txtAntiseismikos As System.Windows.Forms.TextBox
    Friend WithEvents lblAntiseismikos As System.Windows.Forms.Label
    Friend WithEvents txtDiastasiologisi As System.Windows.Forms.TextBox
    Friend WithEvents lblDiastasiologisi As System.Windows.Forms.Label
End Class
