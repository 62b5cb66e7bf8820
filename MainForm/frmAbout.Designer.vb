<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Me.lblAboutProgram = New System.Windows.Forms.Label()
        Me.lblProgramVersion = New System.Windows.Forms.Label()
        Me.lblAboutConnections = New System.Windows.Forms.Label()
        Me.lblConnectionsVersion = New System.Windows.Forms.Label()
        Me.lblAboutComposite = New System.Windows.Forms.Label()
        Me.lblCompositeVersion = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblAboutProgram
        '
        Me.lblAboutProgram.Location = New System.Drawing.Point(12, 15)
        Me.lblAboutProgram.Name = "lblAboutProgram"
        Me.lblAboutProgram.Size = New System.Drawing.Size(240, 13)
        Me.lblAboutProgram.TabIndex = 0
        '
        'lblProgramVersion
        '
        Me.lblProgramVersion.Location = New System.Drawing.Point(258, 15)
        Me.lblProgramVersion.Name = "lblProgramVersion"
        Me.lblProgramVersion.Size = New System.Drawing.Size(110, 13)
        Me.lblProgramVersion.TabIndex = 1
        '
        'lblAboutConnections
        '
        Me.lblAboutConnections.Location = New System.Drawing.Point(12, 41)
        Me.lblAboutConnections.Name = "lblAboutConnections"
        Me.lblAboutConnections.Size = New System.Drawing.Size(240, 13)
        Me.lblAboutConnections.TabIndex = 2
        '
        'lblConnectionsVersion
        '
        Me.lblConnectionsVersion.Location = New System.Drawing.Point(258, 41)
        Me.lblConnectionsVersion.Name = "lblConnectionsVersion"
        Me.lblConnectionsVersion.Size = New System.Drawing.Size(110, 13)
        Me.lblConnectionsVersion.TabIndex = 3
        '
        'lblAboutComposite
        '
        Me.lblAboutComposite.Location = New System.Drawing.Point(12, 67)
        Me.lblAboutComposite.Name = "lblAboutComposite"
        Me.lblAboutComposite.Size = New System.Drawing.Size(240, 13)
        Me.lblAboutComposite.TabIndex = 4
        '
        'lblCompositeVersion
        '
        Me.lblCompositeVersion.Location = New System.Drawing.Point(258, 67)
        Me.lblCompositeVersion.Name = "lblCompositeVersion"
        Me.lblCompositeVersion.Size = New System.Drawing.Size(110, 13)
        Me.lblCompositeVersion.TabIndex = 5
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(293, 96)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmAbout
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(380, 131)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblCompositeVersion)
        Me.Controls.Add(Me.lblAboutComposite)
        Me.Controls.Add(Me.lblConnectionsVersion)
        Me.Controls.Add(Me.lblAboutConnections)
        Me.Controls.Add(Me.lblProgramVersion)
        Me.Controls.Add(Me.lblAboutProgram)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAboutProgram As System.Windows.Forms.Label
    Friend WithEvents lblProgramVersion As System.Windows.Forms.Label
    Friend WithEvents lblAboutConnections As System.Windows.Forms.Label
    Friend WithEvents lblConnectionsVersion As System.Windows.Forms.Label
    Friend WithEvents lblAboutComposite As System.Windows.Forms.Label
    Friend WithEvents lblCompositeVersion As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
