<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DrawControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.OpenGLControlProfessional1 = New CustomOpenGL.OpenGLControlProfessional
        Me.SuspendLayout()
        '
        'OpenGLControlProfessional1
        '
        Me.OpenGLControlProfessional1.BackFaceCulling = False
        Me.OpenGLControlProfessional1.BackgroundBottomColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.OpenGLControlProfessional1.BackgroundMode = CustomOpenGL.OpenGLControl.backgroundType.BackgroundGradient
        Me.OpenGLControlProfessional1.BackgroundTopColor = System.Drawing.Color.FromArgb(CType(CType(158, Byte), Integer), CType(CType(155, Byte), Integer), CType(CType(146, Byte), Integer))
        Me.OpenGLControlProfessional1.DefaultIXLATOColor = System.Drawing.Color.YellowGreen
        Me.OpenGLControlProfessional1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpenGLControlProfessional1.EdgeWeight = 2.0!
        Me.OpenGLControlProfessional1.FieldOfView = 80.0!
        Me.OpenGLControlProfessional1.Location = New System.Drawing.Point(0, 0)
        Me.OpenGLControlProfessional1.Name = "OpenGLControlProfessional1"
        Me.OpenGLControlProfessional1.PanButtonDown = False
        Me.OpenGLControlProfessional1.PickBoxSize = 6
        Me.OpenGLControlProfessional1.PointSize = 4.0!
        Me.OpenGLControlProfessional1.ProgressBarValue = 0
        Me.OpenGLControlProfessional1.ProjectionMode = CustomOpenGL.OpenGLControl.projectionType.perspective
        Me.OpenGLControlProfessional1.RotateButtonDown = False
        Me.OpenGLControlProfessional1.SelectByBoxButtonDown = False
        Me.OpenGLControlProfessional1.SelectByPickButtonDown = False
        Me.OpenGLControlProfessional1.SelectVisibleByBoxButtonDown = False
        Me.OpenGLControlProfessional1.SelectVisibleByPickButtonDown = False
        Me.OpenGLControlProfessional1.ShadingMode = CustomOpenGL.OpenGLControl.shadingType.shaded
        Me.OpenGLControlProfessional1.ShadowMode = CustomOpenGL.OpenGLControl.shadowType.NoShadows
        Me.OpenGLControlProfessional1.ShowBoundingBox = False
        Me.OpenGLControlProfessional1.ShowControl = False
        Me.OpenGLControlProfessional1.ShowLabels = True
        Me.OpenGLControlProfessional1.ShowLegend = True
        Me.OpenGLControlProfessional1.ShowLights = False
        Me.OpenGLControlProfessional1.ShowNodes = False
        Me.OpenGLControlProfessional1.ShowNormals = False
        Me.OpenGLControlProfessional1.ShowOrigin = False
        Me.OpenGLControlProfessional1.ShowProgress = True
        Me.OpenGLControlProfessional1.ShowUcsIcon = True
        Me.OpenGLControlProfessional1.Size = New System.Drawing.Size(150, 150)
        Me.OpenGLControlProfessional1.SpecularExponent = 64
        Me.OpenGLControlProfessional1.TabIndex = 0
        Me.OpenGLControlProfessional1.TransparencyAmount = 40
        Me.OpenGLControlProfessional1.WireframeWeight = 1.5!
        Me.OpenGLControlProfessional1.ZoomButtonDown = False
        Me.OpenGLControlProfessional1.ZoomWindowButtonDown = False
        '
        'DrawControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.OpenGLControlProfessional1)
        Me.Name = "DrawControl"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenGLControlProfessional1 As CustomOpenGL.OpenGLControlProfessional
End Class
