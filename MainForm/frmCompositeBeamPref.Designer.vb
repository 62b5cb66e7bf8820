Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompositeBeamPref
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompositeBeamPref))
        Me.pgdCompositeBeam = New System.Windows.Forms.PropertyGrid()
        Me.SuspendLayout()
        '
        'pgdCompositeBeam
        '
        Me.pgdCompositeBeam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgdCompositeBeam.Location = New System.Drawing.Point(0, 0)
        Me.pgdCompositeBeam.Name = "pgdCompositeBeam"
        Me.pgdCompositeBeam.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
        Me.pgdCompositeBeam.Size = New System.Drawing.Size(413, 297)
        Me.pgdCompositeBeam.TabIndex = 3
        Me.pgdCompositeBeam.Tag = "No"
        Me.pgdCompositeBeam.ToolbarVisible = False
        '
        'frmCompositeBeamPref
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(413, 297)
        Me.Controls.Add(Me.pgdCompositeBeam)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCompositeBeamPref"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "frmCompositeBeamPref"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pgdCompositeBeam As System.Windows.Forms.PropertyGrid
End Class
