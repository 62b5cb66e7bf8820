<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGlobalIntegrationPoints
    Inherits System.Windows.Forms.Form

    'Overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGlobalIntegrationPoints))
        Me.lblIntegrationPointsForAllMembers = New System.Windows.Forms.Label()
        Me.lblReadActionsPoints = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.lblPointsAlongMember = New System.Windows.Forms.Label()
        Me.lblInfoMembersIntegration = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblIntegrationPointsForAllMembers
        '
        Me.lblIntegrationPointsForAllMembers.AutoSize = True
        Me.lblIntegrationPointsForAllMembers.Location = New System.Drawing.Point(6, 9)
        Me.lblIntegrationPointsForAllMembers.Name = "lblIntegrationPointsForAllMembers"
        Me.lblIntegrationPointsForAllMembers.Size = New System.Drawing.Size(237, 13)
        Me.lblIntegrationPointsForAllMembers.TabIndex = 0
        Me.lblIntegrationPointsForAllMembers.Text = "Σημεία ολοκήρωσης για όλα τα γραμμικά μέλη"
        '
        'lblReadActionsPoints
        '
        Me.lblReadActionsPoints.AutoSize = True
        Me.lblReadActionsPoints.Location = New System.Drawing.Point(6, 42)
        Me.lblReadActionsPoints.Name = "lblReadActionsPoints"
        Me.lblReadActionsPoints.Size = New System.Drawing.Size(169, 13)
        Me.lblReadActionsPoints.TabIndex = 1
        Me.lblReadActionsPoints.Text = "Άντληση εντατικών μεγεθών σε"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(181, 39)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(55, 20)
        Me.TextBox1.TabIndex = 2
        Me.TextBox1.Text = "3"
        '
        'lblPointsAlongMember
        '
        Me.lblPointsAlongMember.AutoSize = True
        Me.lblPointsAlongMember.Location = New System.Drawing.Point(238, 42)
        Me.lblPointsAlongMember.Name = "lblPointsAlongMember"
        Me.lblPointsAlongMember.Size = New System.Drawing.Size(161, 13)
        Me.lblPointsAlongMember.TabIndex = 3
        Me.lblPointsAlongMember.Text = "σημεία κατά μήκος του μέλους"
        '
        'lblInfoMembersIntegration
        '
        Me.lblInfoMembersIntegration.Location = New System.Drawing.Point(6, 77)
        Me.lblInfoMembersIntegration.Name = "lblInfoMembersIntegration"
        Me.lblInfoMembersIntegration.Size = New System.Drawing.Size(390, 48)
        Me.lblInfoMembersIntegration.TabIndex = 4
        Me.lblInfoMembersIntegration.Text = "Το πρόγραμμα διαβάζει από το ETABS τα αντίστοιχα εντατικά μεγέθη που αφορούν όλα τ" & _
            "α μέλη στις θέσεις που ορίζει εδώ ο χρήστης. Πρέπει τουλάχιστον να είναι 3 οι θέσεις" & _
            " ολοκλήρωσης."
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(107, 129)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(212, 129)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmGlobalIntegrationPoints
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(403, 159)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblInfoMembersIntegration)
        Me.Controls.Add(Me.lblPointsAlongMember)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.lblReadActionsPoints)
        Me.Controls.Add(Me.lblIntegrationPointsForAllMembers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmGlobalIntegrationPoints"
        Me.Text = "Σημεία ολοκλήρωσης για όλα τα μέλη"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblIntegrationPointsForAllMembers As System.Windows.Forms.Label
    Friend WithEvents lblReadActionsPoints As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents lblPointsAlongMember As System.Windows.Forms.Label
    Friend WithEvents lblInfoMembersIntegration As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
