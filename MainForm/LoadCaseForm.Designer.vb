<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadCaseForm
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents CheckedListBox2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblListLoads As System.Windows.Forms.Label
    Friend WithEvents lblCheckedLoads As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button

    '''<summary>
    '''Método necesario para admitir el Diseñador. No se puede modificar
    '''el contenido del método con el editor de código.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoadCaseForm))
        Me.cmdOK = New System.Windows.Forms.Button
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.CheckedListBox2 = New System.Windows.Forms.CheckedListBox
        Me.lblListLoads = New System.Windows.Forms.Label
        Me.lblCheckedLoads = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(454, 372)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(8, 53)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(264, 274)
        Me.CheckedListBox1.TabIndex = 5
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(8, 333)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(88, 23)
        Me.cmdSelectAll.TabIndex = 1
        Me.cmdSelectAll.Text = "Επιλογή όλων"
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(184, 333)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(88, 23)
        Me.cmdClear.TabIndex = 2
        Me.cmdClear.Text = "Clear"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(553, 372)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        '
        'CheckedListBox2
        '
        Me.CheckedListBox2.CheckOnClick = True
        Me.CheckedListBox2.Location = New System.Drawing.Point(368, 53)
        Me.CheckedListBox2.Name = "CheckedListBox2"
        Me.CheckedListBox2.Size = New System.Drawing.Size(264, 274)
        Me.CheckedListBox2.TabIndex = 5
        '
        'lblListLoads
        '
        Me.lblListLoads.Location = New System.Drawing.Point(8, 9)
        Me.lblListLoads.Name = "lblListLoads"
        Me.lblListLoads.Size = New System.Drawing.Size(264, 41)
        Me.lblListLoads.TabIndex = 6
        Me.lblListLoads.Text = "Label1"
        Me.lblListLoads.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCheckedLoads
        '
        Me.lblCheckedLoads.Location = New System.Drawing.Point(365, 9)
        Me.lblCheckedLoads.Name = "lblCheckedLoads"
        Me.lblCheckedLoads.Size = New System.Drawing.Size(267, 41)
        Me.lblCheckedLoads.TabIndex = 6
        Me.lblCheckedLoads.Text = "Label1"
        Me.lblCheckedLoads.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LoadCaseForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(640, 402)
        Me.Controls.Add(Me.lblCheckedLoads)
        Me.Controls.Add(Me.lblListLoads)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.CheckedListBox2)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "LoadCaseForm"
        Me.ShowInTaskbar = False
        Me.Text = "LoadCaseForm"
        Me.ResumeLayout(False)

    End Sub
End Class
