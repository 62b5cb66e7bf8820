<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssignArea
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
        Me.lblSectionType = New System.Windows.Forms.Label()
        Me.cmbSectionType = New System.Windows.Forms.ComboBox()
        Me.pgdSection = New System.Windows.Forms.PropertyGrid()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSectionType
        '
        Me.lblSectionType.Location = New System.Drawing.Point(12, 15)
        Me.lblSectionType.Name = "lblSectionType"
        Me.lblSectionType.Size = New System.Drawing.Size(120, 13)
        Me.lblSectionType.TabIndex = 0
        '
        'cmbSectionType
        '
        Me.cmbSectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSectionType.Location = New System.Drawing.Point(138, 12)
        Me.cmbSectionType.Name = "cmbSectionType"
        Me.cmbSectionType.Size = New System.Drawing.Size(150, 21)
        Me.cmbSectionType.TabIndex = 1
        '
        'pgdSection
        '
        Me.pgdSection.Location = New System.Drawing.Point(12, 42)
        Me.pgdSection.Name = "pgdSection"
        Me.pgdSection.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.pgdSection.Size = New System.Drawing.Size(276, 240)
        Me.pgdSection.TabIndex = 2
        Me.pgdSection.ToolbarVisible = False
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(132, 292)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(213, 292)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmAssignArea
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(300, 327)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.pgdSection)
        Me.Controls.Add(Me.cmbSectionType)
        Me.Controls.Add(Me.lblSectionType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAssignArea"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSectionType As System.Windows.Forms.Label
    Friend WithEvents cmbSectionType As System.Windows.Forms.ComboBox
    Friend WithEvents pgdSection As System.Windows.Forms.PropertyGrid
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
