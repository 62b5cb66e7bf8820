<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeamSectionGeometry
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
        Me.pgdSection = New System.Windows.Forms.PropertyGrid()
        Me.SuspendLayout()
        '
        'pgdSection
        '
        Me.pgdSection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgdSection.Location = New System.Drawing.Point(0, 0)
        Me.pgdSection.Name = "pgdSection"
        Me.pgdSection.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.pgdSection.Size = New System.Drawing.Size(413, 297)
        Me.pgdSection.TabIndex = 0
        Me.pgdSection.ToolbarVisible = False
        '
        'frmBeamSectionGeometry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(413, 297)
        Me.Controls.Add(Me.pgdSection)
        Me.Name = "frmBeamSectionGeometry"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pgdSection As System.Windows.Forms.PropertyGrid
End Class
