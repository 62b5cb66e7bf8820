<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegrationPoints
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIntegrationPoints))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblInfoMemberIntegration = New System.Windows.Forms.Label()
        Me.lblIntegrationPointsForMember = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.lblAvailablePoints = New System.Windows.Forms.Label()
        Me.lblConsideredPoints = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(218, 331)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(113, 331)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblInfoMemberIntegration
        '
        Me.lblInfoMemberIntegration.Location = New System.Drawing.Point(12, 279)
        Me.lblInfoMemberIntegration.Name = "lblInfoMemberIntegration"
        Me.lblInfoMemberIntegration.Size = New System.Drawing.Size(390, 48)
        Me.lblInfoMemberIntegration.TabIndex = 8
        Me.lblInfoMemberIntegration.Text = "Το πρόγραμμα διαβάζει από το ETABS τα αντίστοιχα εντατικά μεγέθη που αφορούν το σ" & _
            "υγκεκριμένο μέλος στις θέσεις που ορίζει εδώ ο χρήστης. Πρέπει τουλάχιστον να εί" & _
            "ναι 3 οι θέσεις ολοκλήρωσης."
        '
        'lblIntegrationPointsForMember
        '
        Me.lblIntegrationPointsForMember.AutoSize = True
        Me.lblIntegrationPointsForMember.Location = New System.Drawing.Point(12, 9)
        Me.lblIntegrationPointsForMember.Name = "lblIntegrationPointsForMember"
        Me.lblIntegrationPointsForMember.Size = New System.Drawing.Size(220, 13)
        Me.lblIntegrationPointsForMember.TabIndex = 7
        Me.lblIntegrationPointsForMember.Text = "Σημεία ολοκήρωσης για το γραμμικό μέλος"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(238, 6)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(164, 20)
        Me.TextBox1.TabIndex = 11
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.FormatString = "N3"
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(15, 71)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(184, 199)
        Me.CheckedListBox1.TabIndex = 12
        '
        'ListBox1
        '
        Me.ListBox1.FormatString = "N3"
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(218, 71)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.ListBox1.Size = New System.Drawing.Size(184, 199)
        Me.ListBox1.TabIndex = 13
        '
        'lblAvailablePoints
        '
        Me.lblAvailablePoints.AutoSize = True
        Me.lblAvailablePoints.Location = New System.Drawing.Point(12, 44)
        Me.lblAvailablePoints.Name = "lblAvailablePoints"
        Me.lblAvailablePoints.Size = New System.Drawing.Size(172, 13)
        Me.lblAvailablePoints.TabIndex = 14
        Me.lblAvailablePoints.Text = "Διαθέσιμα σημεία από το ETABS"
        '
        'lblConsideredPoints
        '
        Me.lblConsideredPoints.AutoSize = True
        Me.lblConsideredPoints.Location = New System.Drawing.Point(224, 44)
        Me.lblConsideredPoints.Name = "lblConsideredPoints"
        Me.lblConsideredPoints.Size = New System.Drawing.Size(169, 13)
        Me.lblConsideredPoints.TabIndex = 15
        Me.lblConsideredPoints.Text = "Σημεία που λαμβάνονται υπόψιν"
        '
        'frmIntegrationPoints
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 362)
        Me.Controls.Add(Me.lblConsideredPoints)
        Me.Controls.Add(Me.lblAvailablePoints)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblInfoMemberIntegration)
        Me.Controls.Add(Me.lblIntegrationPointsForMember)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmIntegrationPoints"
        Me.Text = "Σημεία ολοκλήρωσης για ένα γραμμικό μέλος"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblInfoMemberIntegration As System.Windows.Forms.Label
    Friend WithEvents lblIntegrationPointsForMember As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents lblAvailablePoints As System.Windows.Forms.Label
    Friend WithEvents lblConsideredPoints As System.Windows.Forms.Label
End Class
