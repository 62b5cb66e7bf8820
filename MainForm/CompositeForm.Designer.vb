<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompositeForm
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
        Me.OpenGLControlStandard1 = New CustomOpenGL.OpenGLControlStandard
        Me.SuspendLayout()
        '
        'OpenGLControlStandard1
        '
        Me.OpenGLControlStandard1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpenGLControlStandard1.Location = New System.Drawing.Point(0, 0)
        Me.OpenGLControlStandard1.Name = "OpenGLControlStandard1"
        Me.OpenGLControlStandard1.Size = New System.Drawing.Size(584, 361)
        Me.OpenGLControlStandard1.TabIndex = 0
        '
        'CompositeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 361)
        Me.Controls.Add(Me.OpenGLControlStandard1)
        Me.Name = "CompositeForm"
        Me.Text = "CompositeForm"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenGLControlStandard1 As CustomOpenGL.OpenGLControlStandard
End Class
