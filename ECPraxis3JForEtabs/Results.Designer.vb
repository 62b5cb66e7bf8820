<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Results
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Results))
        Me.lblConnectionType = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.cmdUpdateChanges = New System.Windows.Forms.Button
        Me.lblSteelConnections = New System.Windows.Forms.Label
        Me.lblLoadComboFail = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.cmdOpenWithECPraxis3J = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'lblConnectionType
        '
        Me.lblConnectionType.Location = New System.Drawing.Point(166, 20)
        Me.lblConnectionType.Name = "lblConnectionType"
        Me.lblConnectionType.Size = New System.Drawing.Size(148, 23)
        Me.lblConnectionType.TabIndex = 27
        Me.lblConnectionType.Text = "Τύπος σύνδεσης"
        Me.lblConnectionType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(320, 22)
        Me.TextBox7.Multiline = True
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(288, 23)
        Me.TextBox7.TabIndex = 26
        '
        'cmdUpdateChanges
        '
        Me.cmdUpdateChanges.Location = New System.Drawing.Point(234, 361)
        Me.cmdUpdateChanges.Name = "cmdUpdateChanges"
        Me.cmdUpdateChanges.Size = New System.Drawing.Size(152, 23)
        Me.cmdUpdateChanges.TabIndex = 3
        Me.cmdUpdateChanges.Text = "Ενημέρωση αλλαγών"
        '
        'lblSteelConnections
        '
        Me.lblSteelConnections.Location = New System.Drawing.Point(64, 53)
        Me.lblSteelConnections.Name = "lblSteelConnections"
        Me.lblSteelConnections.Size = New System.Drawing.Size(291, 40)
        Me.lblSteelConnections.TabIndex = 24
        Me.lblSteelConnections.Text = "Steel connections"
        Me.lblSteelConnections.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLoadComboFail
        '
        Me.lblLoadComboFail.Location = New System.Drawing.Point(433, 48)
        Me.lblLoadComboFail.Name = "lblLoadComboFail"
        Me.lblLoadComboFail.Size = New System.Drawing.Size(175, 40)
        Me.lblLoadComboFail.TabIndex = 22
        Me.lblLoadComboFail.Text = "Load combinations that fail"
        Me.lblLoadComboFail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.Color.White
        Me.TextBox6.ForeColor = System.Drawing.Color.Red
        Me.TextBox6.Location = New System.Drawing.Point(470, 96)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox6.Size = New System.Drawing.Size(138, 173)
        Me.TextBox6.TabIndex = 1
        '
        'cmdOpenWithECPraxis3J
        '
        Me.cmdOpenWithECPraxis3J.Location = New System.Drawing.Point(234, 297)
        Me.cmdOpenWithECPraxis3J.Name = "cmdOpenWithECPraxis3J"
        Me.cmdOpenWithECPraxis3J.Size = New System.Drawing.Size(152, 40)
        Me.cmdOpenWithECPraxis3J.TabIndex = 2
        Me.cmdOpenWithECPraxis3J.Text = "Άνοιγμα με EC Praxis 3J επιλεγμένης σύνδεσης"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(533, 363)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 4
        Me.cmdClose.Text = "Κλείσιμο"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.HideSelection = False
        Me.ListView1.LabelWrap = False
        Me.ListView1.Location = New System.Drawing.Point(9, 96)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(455, 173)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Connection"
        Me.ColumnHeader2.Width = 242
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Type"
        Me.ColumnHeader3.Width = 209
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "sortAscending.bmp")
        Me.ImageList1.Images.SetKeyName(1, "sortDescending.bmp")
        Me.ImageList1.Images.SetKeyName(2, "none.bmp")
        '
        'Results
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(615, 398)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblConnectionType)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.cmdUpdateChanges)
        Me.Controls.Add(Me.lblSteelConnections)
        Me.Controls.Add(Me.lblLoadComboFail)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.cmdOpenWithECPraxis3J)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Results"
        Me.ShowInTaskbar = False
        Me.Text = "Αποτελέσματα ελέγχων συνδέσεων"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblConnectionType As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents cmdUpdateChanges As System.Windows.Forms.Button
    Friend WithEvents lblSteelConnections As System.Windows.Forms.Label
    Friend WithEvents lblLoadComboFail As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents cmdOpenWithECPraxis3J As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
