<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintForm1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdShowSelectedConn As System.Windows.Forms.Button
    Friend WithEvents cmdPrintSelectedConn As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents grpConnections As System.Windows.Forms.GroupBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblFolderName As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintForm1))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdShowSelectedConn = New System.Windows.Forms.Button
        Me.cmdPrintSelectedConn = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.grpConnections = New System.Windows.Forms.GroupBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.lblFolderName = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.grpConnections.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(144, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdShowSelectedConn
        '
        Me.cmdShowSelectedConn.Location = New System.Drawing.Point(293, 58)
        Me.cmdShowSelectedConn.Name = "cmdShowSelectedConn"
        Me.cmdShowSelectedConn.Size = New System.Drawing.Size(152, 56)
        Me.cmdShowSelectedConn.TabIndex = 3
        Me.cmdShowSelectedConn.Text = "Εμφάνιση αποτελεσμάτων ανάλυσης επιλεγμένης σύνδεσης"
        '
        'cmdPrintSelectedConn
        '
        Me.cmdPrintSelectedConn.Location = New System.Drawing.Point(293, 198)
        Me.cmdPrintSelectedConn.Name = "cmdPrintSelectedConn"
        Me.cmdPrintSelectedConn.Size = New System.Drawing.Size(152, 48)
        Me.cmdPrintSelectedConn.TabIndex = 5
        Me.cmdPrintSelectedConn.Text = "Εκτύπωση επιλεγμένων συνδέσεων"
        '
        'ListBox1
        '
        Me.ListBox1.Enabled = False
        Me.ListBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListBox1.Location = New System.Drawing.Point(6, 168)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(281, 108)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 6
        Me.ListBox1.TabStop = False
        Me.ListBox1.Tag = "No"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.PrintToFile = True
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.CheckedListBox1.Location = New System.Drawing.Point(6, 32)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(281, 109)
        Me.CheckedListBox1.TabIndex = 7
        Me.CheckedListBox1.TabStop = False
        Me.CheckedListBox1.Tag = "No"
        Me.CheckedListBox1.ThreeDCheckBoxes = True
        '
        'grpConnections
        '
        Me.grpConnections.Controls.Add(Me.cmdClose)
        Me.grpConnections.Controls.Add(Me.cmdPrintSelectedConn)
        Me.grpConnections.Controls.Add(Me.ListBox1)
        Me.grpConnections.Controls.Add(Me.CheckedListBox1)
        Me.grpConnections.Controls.Add(Me.cmdShowSelectedConn)
        Me.grpConnections.Location = New System.Drawing.Point(8, 48)
        Me.grpConnections.Name = "grpConnections"
        Me.grpConnections.Size = New System.Drawing.Size(464, 326)
        Me.grpConnections.TabIndex = 10
        Me.grpConnections.TabStop = False
        Me.grpConnections.Text = "Συνδέσεις κατασκευής"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(379, 293)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "Close"
        '
        'lblFolderName
        '
        Me.lblFolderName.Location = New System.Drawing.Point(0, 8)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(136, 32)
        Me.lblFolderName.TabIndex = 9
        Me.lblFolderName.Text = "Όνομα φακέλου αρχείων:"
        Me.lblFolderName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PrintForm1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(478, 383)
        Me.Controls.Add(Me.grpConnections)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblFolderName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "PrintForm1"
        Me.Text = "Print Form"
        Me.grpConnections.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
