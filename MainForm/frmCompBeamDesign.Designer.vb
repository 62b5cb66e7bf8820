<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompBeamDesign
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompBeamDesign))
        Me.lblBeam = New System.Windows.Forms.Label
        Me.lblCamper = New System.Windows.Forms.Label
        Me.txtCamper = New System.Windows.Forms.TextBox
        Me.lblD2Ratio = New System.Windows.Forms.Label
        Me.txtD2Ratio = New System.Windows.Forms.TextBox
        Me.lblDmaxRatio = New System.Windows.Forms.Label
        Me.txtDmaxRatio = New System.Windows.Forms.TextBox
        Me.lblDStageRatio = New System.Windows.Forms.Label
        Me.txtDStageRatio = New System.Windows.Forms.TextBox
        Me.lblRmin = New System.Windows.Forms.Label
        Me.txtRmin = New System.Windows.Forms.TextBox
        Me.lblRRatio = New System.Windows.Forms.Label
        Me.txtRRatio = New System.Windows.Forms.TextBox
        Me.lblMaxReinf = New System.Windows.Forms.Label
        Me.txtMaxReinf = New System.Windows.Forms.TextBox
        Me.lblLamda = New System.Windows.Forms.Label
        Me.txtLamda = New System.Windows.Forms.TextBox
        Me.grpServiceCheck = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.lblBeamSpace = New System.Windows.Forms.Label
        Me.cmbVl = New System.Windows.Forms.ComboBox
        Me.grpVl = New System.Windows.Forms.GroupBox
        Me.txtStudCover = New System.Windows.Forms.TextBox
        Me.lblStudCover = New System.Windows.Forms.Label
        Me.txtStudRes = New System.Windows.Forms.TextBox
        Me.txtStudResTotal = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtStudFail = New System.Windows.Forms.TextBox
        Me.lblStudRes = New System.Windows.Forms.Label
        Me.txtStudCols = New System.Windows.Forms.TextBox
        Me.lblStudResTotal = New System.Windows.Forms.Label
        Me.lblStudFail = New System.Windows.Forms.Label
        Me.txtShearForce = New System.Windows.Forms.TextBox
        Me.txtStudRows = New System.Windows.Forms.TextBox
        Me.lblStudCols = New System.Windows.Forms.Label
        Me.lblStudRows = New System.Windows.Forms.Label
        Me.lblStudPlace = New System.Windows.Forms.Label
        Me.lblShearForce = New System.Windows.Forms.Label
        Me.cmdShowStuds = New System.Windows.Forms.Button
        Me.cmdShowStress = New System.Windows.Forms.Button
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.btnToNextThatFails = New System.Windows.Forms.Button
        Me.lblStudMsg = New System.Windows.Forms.Label
        Me.lblStudDims = New System.Windows.Forms.Label
        Me.grpServiceCheck.SuspendLayout()
        Me.grpVl.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBeam
        '
        Me.lblBeam.AutoSize = True
        Me.lblBeam.Location = New System.Drawing.Point(12, 9)
        Me.lblBeam.Name = "lblBeam"
        Me.lblBeam.Size = New System.Drawing.Size(34, 13)
        Me.lblBeam.TabIndex = 0
        Me.lblBeam.Text = "Beam"
        '
        'lblCamper
        '
        Me.lblCamper.AutoSize = True
        Me.lblCamper.Location = New System.Drawing.Point(5, 26)
        Me.lblCamper.Name = "lblCamper"
        Me.lblCamper.Size = New System.Drawing.Size(50, 13)
        Me.lblCamper.TabIndex = 0
        Me.lblCamper.Text = "Antivelos"
        '
        'txtCamper
        '
        Me.txtCamper.BackColor = System.Drawing.Color.White
        Me.txtCamper.Location = New System.Drawing.Point(379, 23)
        Me.txtCamper.Name = "txtCamper"
        Me.txtCamper.ReadOnly = True
        Me.txtCamper.Size = New System.Drawing.Size(67, 20)
        Me.txtCamper.TabIndex = 1
        '
        'lblD2Ratio
        '
        Me.lblD2Ratio.Location = New System.Drawing.Point(6, 56)
        Me.lblD2Ratio.Name = "lblD2Ratio"
        Me.lblD2Ratio.Size = New System.Drawing.Size(367, 33)
        Me.lblD2Ratio.TabIndex = 0
        Me.lblD2Ratio.Text = "d2_ratio"
        '
        'txtD2Ratio
        '
        Me.txtD2Ratio.BackColor = System.Drawing.Color.White
        Me.txtD2Ratio.Location = New System.Drawing.Point(379, 57)
        Me.txtD2Ratio.Name = "txtD2Ratio"
        Me.txtD2Ratio.ReadOnly = True
        Me.txtD2Ratio.Size = New System.Drawing.Size(67, 20)
        Me.txtD2Ratio.TabIndex = 1
        '
        'lblDmaxRatio
        '
        Me.lblDmaxRatio.AutoSize = True
        Me.lblDmaxRatio.Location = New System.Drawing.Point(5, 94)
        Me.lblDmaxRatio.Name = "lblDmaxRatio"
        Me.lblDmaxRatio.Size = New System.Drawing.Size(58, 13)
        Me.lblDmaxRatio.TabIndex = 0
        Me.lblDmaxRatio.Text = "dmax_ratio"
        '
        'txtDmaxRatio
        '
        Me.txtDmaxRatio.BackColor = System.Drawing.Color.White
        Me.txtDmaxRatio.Location = New System.Drawing.Point(379, 91)
        Me.txtDmaxRatio.Name = "txtDmaxRatio"
        Me.txtDmaxRatio.ReadOnly = True
        Me.txtDmaxRatio.Size = New System.Drawing.Size(67, 20)
        Me.txtDmaxRatio.TabIndex = 1
        '
        'lblDStageRatio
        '
        Me.lblDStageRatio.AutoSize = True
        Me.lblDStageRatio.Location = New System.Drawing.Point(5, 128)
        Me.lblDStageRatio.Name = "lblDStageRatio"
        Me.lblDStageRatio.Size = New System.Drawing.Size(71, 13)
        Me.lblDStageRatio.TabIndex = 0
        Me.lblDStageRatio.Text = "d_stage_ratio"
        '
        'txtDStageRatio
        '
        Me.txtDStageRatio.BackColor = System.Drawing.Color.White
        Me.txtDStageRatio.Location = New System.Drawing.Point(379, 125)
        Me.txtDStageRatio.Name = "txtDStageRatio"
        Me.txtDStageRatio.ReadOnly = True
        Me.txtDStageRatio.Size = New System.Drawing.Size(67, 20)
        Me.txtDStageRatio.TabIndex = 1
        '
        'lblRmin
        '
        Me.lblRmin.AutoSize = True
        Me.lblRmin.Location = New System.Drawing.Point(5, 162)
        Me.lblRmin.Name = "lblRmin"
        Me.lblRmin.Size = New System.Drawing.Size(26, 13)
        Me.lblRmin.TabIndex = 0
        Me.lblRmin.Text = "rmin"
        '
        'txtRmin
        '
        Me.txtRmin.BackColor = System.Drawing.Color.White
        Me.txtRmin.Location = New System.Drawing.Point(379, 159)
        Me.txtRmin.Name = "txtRmin"
        Me.txtRmin.ReadOnly = True
        Me.txtRmin.Size = New System.Drawing.Size(67, 20)
        Me.txtRmin.TabIndex = 1
        '
        'lblRRatio
        '
        Me.lblRRatio.AutoSize = True
        Me.lblRRatio.Location = New System.Drawing.Point(6, 196)
        Me.lblRRatio.Name = "lblRRatio"
        Me.lblRRatio.Size = New System.Drawing.Size(36, 13)
        Me.lblRRatio.TabIndex = 0
        Me.lblRRatio.Text = "r_ratio"
        '
        'txtRRatio
        '
        Me.txtRRatio.BackColor = System.Drawing.Color.White
        Me.txtRRatio.Location = New System.Drawing.Point(379, 193)
        Me.txtRRatio.Name = "txtRRatio"
        Me.txtRRatio.ReadOnly = True
        Me.txtRRatio.Size = New System.Drawing.Size(67, 20)
        Me.txtRRatio.TabIndex = 1
        '
        'lblMaxReinf
        '
        Me.lblMaxReinf.AutoSize = True
        Me.lblMaxReinf.Location = New System.Drawing.Point(5, 230)
        Me.lblMaxReinf.Name = "lblMaxReinf"
        Me.lblMaxReinf.Size = New System.Drawing.Size(120, 13)
        Me.lblMaxReinf.TabIndex = 0
        Me.lblMaxReinf.Text = "Max Reinforcement Dist"
        '
        'txtMaxReinf
        '
        Me.txtMaxReinf.BackColor = System.Drawing.Color.White
        Me.txtMaxReinf.Location = New System.Drawing.Point(379, 227)
        Me.txtMaxReinf.Name = "txtMaxReinf"
        Me.txtMaxReinf.ReadOnly = True
        Me.txtMaxReinf.Size = New System.Drawing.Size(67, 20)
        Me.txtMaxReinf.TabIndex = 1
        '
        'lblLamda
        '
        Me.lblLamda.AutoSize = True
        Me.lblLamda.Location = New System.Drawing.Point(515, 6)
        Me.lblLamda.Name = "lblLamda"
        Me.lblLamda.Size = New System.Drawing.Size(35, 13)
        Me.lblLamda.TabIndex = 0
        Me.lblLamda.Text = "lamda"
        '
        'txtLamda
        '
        Me.txtLamda.BackColor = System.Drawing.Color.White
        Me.txtLamda.Location = New System.Drawing.Point(697, 3)
        Me.txtLamda.Name = "txtLamda"
        Me.txtLamda.ReadOnly = True
        Me.txtLamda.Size = New System.Drawing.Size(67, 20)
        Me.txtLamda.TabIndex = 1
        '
        'grpServiceCheck
        '
        Me.grpServiceCheck.Controls.Add(Me.Label2)
        Me.grpServiceCheck.Controls.Add(Me.Label3)
        Me.grpServiceCheck.Controls.Add(Me.Label1)
        Me.grpServiceCheck.Controls.Add(Me.lblCamper)
        Me.grpServiceCheck.Controls.Add(Me.lblD2Ratio)
        Me.grpServiceCheck.Controls.Add(Me.txtCamper)
        Me.grpServiceCheck.Controls.Add(Me.lblDmaxRatio)
        Me.grpServiceCheck.Controls.Add(Me.txtD2Ratio)
        Me.grpServiceCheck.Controls.Add(Me.txtMaxReinf)
        Me.grpServiceCheck.Controls.Add(Me.lblDStageRatio)
        Me.grpServiceCheck.Controls.Add(Me.txtDmaxRatio)
        Me.grpServiceCheck.Controls.Add(Me.txtRRatio)
        Me.grpServiceCheck.Controls.Add(Me.lblRmin)
        Me.grpServiceCheck.Controls.Add(Me.lblMaxReinf)
        Me.grpServiceCheck.Controls.Add(Me.txtDStageRatio)
        Me.grpServiceCheck.Controls.Add(Me.txtRmin)
        Me.grpServiceCheck.Controls.Add(Me.lblRRatio)
        Me.grpServiceCheck.Location = New System.Drawing.Point(15, 32)
        Me.grpServiceCheck.Name = "grpServiceCheck"
        Me.grpServiceCheck.Size = New System.Drawing.Size(479, 263)
        Me.grpServiceCheck.TabIndex = 34
        Me.grpServiceCheck.TabStop = False
        Me.grpServiceCheck.Text = "Beam"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(452, 162)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Tag = "No"
        Me.Label2.Text = "%"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(452, 230)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Tag = "No"
        Me.Label3.Text = "cm"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(452, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "No"
        Me.Label1.Text = "cm"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.White
        Me.RichTextBox1.Location = New System.Drawing.Point(15, 301)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(749, 381)
        Me.RichTextBox1.TabIndex = 35
        Me.RichTextBox1.Tag = "No"
        Me.RichTextBox1.Text = " "
        '
        'lblBeamSpace
        '
        Me.lblBeamSpace.AutoSize = True
        Me.lblBeamSpace.Location = New System.Drawing.Point(6, 15)
        Me.lblBeamSpace.Name = "lblBeamSpace"
        Me.lblBeamSpace.Size = New System.Drawing.Size(118, 13)
        Me.lblBeamSpace.TabIndex = 36
        Me.lblBeamSpace.Text = "Κρίσιμη περιοχή δοκού"
        '
        'cmbVl
        '
        Me.cmbVl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVl.FormattingEnabled = True
        Me.cmbVl.Location = New System.Drawing.Point(130, 11)
        Me.cmbVl.Name = "cmbVl"
        Me.cmbVl.Size = New System.Drawing.Size(125, 21)
        Me.cmbVl.TabIndex = 37
        Me.cmbVl.Tag = "No"
        '
        'grpVl
        '
        Me.grpVl.Controls.Add(Me.lblStudDims)
        Me.grpVl.Controls.Add(Me.txtStudCover)
        Me.grpVl.Controls.Add(Me.lblStudCover)
        Me.grpVl.Controls.Add(Me.txtStudRes)
        Me.grpVl.Controls.Add(Me.txtStudResTotal)
        Me.grpVl.Controls.Add(Me.Label6)
        Me.grpVl.Controls.Add(Me.Label5)
        Me.grpVl.Controls.Add(Me.Label4)
        Me.grpVl.Controls.Add(Me.txtStudFail)
        Me.grpVl.Controls.Add(Me.lblStudRes)
        Me.grpVl.Controls.Add(Me.txtStudCols)
        Me.grpVl.Controls.Add(Me.lblStudResTotal)
        Me.grpVl.Controls.Add(Me.lblStudFail)
        Me.grpVl.Controls.Add(Me.txtShearForce)
        Me.grpVl.Controls.Add(Me.txtStudRows)
        Me.grpVl.Controls.Add(Me.lblStudCols)
        Me.grpVl.Controls.Add(Me.lblStudRows)
        Me.grpVl.Controls.Add(Me.lblStudPlace)
        Me.grpVl.Controls.Add(Me.lblShearForce)
        Me.grpVl.Controls.Add(Me.lblBeamSpace)
        Me.grpVl.Controls.Add(Me.cmbVl)
        Me.grpVl.Location = New System.Drawing.Point(500, 59)
        Me.grpVl.Name = "grpVl"
        Me.grpVl.Size = New System.Drawing.Size(264, 236)
        Me.grpVl.TabIndex = 38
        Me.grpVl.TabStop = False
        Me.grpVl.Text = "Vl"
        '
        'txtStudCover
        '
        Me.txtStudCover.BackColor = System.Drawing.Color.White
        Me.txtStudCover.Location = New System.Drawing.Point(131, 210)
        Me.txtStudCover.Name = "txtStudCover"
        Me.txtStudCover.ReadOnly = True
        Me.txtStudCover.Size = New System.Drawing.Size(67, 20)
        Me.txtStudCover.TabIndex = 40
        '
        'lblStudCover
        '
        Me.lblStudCover.AutoSize = True
        Me.lblStudCover.Location = New System.Drawing.Point(1, 214)
        Me.lblStudCover.Name = "lblStudCover"
        Me.lblStudCover.Size = New System.Drawing.Size(132, 13)
        Me.lblStudCover.TabIndex = 39
        Me.lblStudCover.Text = "Επαρκής επικάλυψη ήλων"
        '
        'txtStudRes
        '
        Me.txtStudRes.BackColor = System.Drawing.Color.White
        Me.txtStudRes.Location = New System.Drawing.Point(130, 136)
        Me.txtStudRes.Name = "txtStudRes"
        Me.txtStudRes.ReadOnly = True
        Me.txtStudRes.Size = New System.Drawing.Size(67, 20)
        Me.txtStudRes.TabIndex = 38
        '
        'txtStudResTotal
        '
        Me.txtStudResTotal.BackColor = System.Drawing.Color.White
        Me.txtStudResTotal.Location = New System.Drawing.Point(130, 160)
        Me.txtStudResTotal.Name = "txtStudResTotal"
        Me.txtStudResTotal.ReadOnly = True
        Me.txtStudResTotal.Size = New System.Drawing.Size(67, 20)
        Me.txtStudResTotal.TabIndex = 38
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(203, 163)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Tag = "No"
        Me.Label6.Text = "kN"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(203, 139)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Tag = "No"
        Me.Label5.Text = "kN"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(203, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Tag = "No"
        Me.Label4.Text = "kN"
        '
        'txtStudFail
        '
        Me.txtStudFail.BackColor = System.Drawing.Color.White
        Me.txtStudFail.Location = New System.Drawing.Point(130, 186)
        Me.txtStudFail.Name = "txtStudFail"
        Me.txtStudFail.ReadOnly = True
        Me.txtStudFail.Size = New System.Drawing.Size(67, 20)
        Me.txtStudFail.TabIndex = 38
        '
        'lblStudRes
        '
        Me.lblStudRes.AutoSize = True
        Me.lblStudRes.Location = New System.Drawing.Point(6, 139)
        Me.lblStudRes.Name = "lblStudRes"
        Me.lblStudRes.Size = New System.Drawing.Size(97, 13)
        Me.lblStudRes.TabIndex = 36
        Me.lblStudRes.Text = "Αντοχή ενός ήλου"
        '
        'txtStudCols
        '
        Me.txtStudCols.BackColor = System.Drawing.Color.White
        Me.txtStudCols.Location = New System.Drawing.Point(130, 110)
        Me.txtStudCols.Name = "txtStudCols"
        Me.txtStudCols.ReadOnly = True
        Me.txtStudCols.Size = New System.Drawing.Size(67, 20)
        Me.txtStudCols.TabIndex = 38
        '
        'lblStudResTotal
        '
        Me.lblStudResTotal.AutoSize = True
        Me.lblStudResTotal.Location = New System.Drawing.Point(6, 163)
        Me.lblStudResTotal.Name = "lblStudResTotal"
        Me.lblStudResTotal.Size = New System.Drawing.Size(72, 13)
        Me.lblStudResTotal.TabIndex = 36
        Me.lblStudResTotal.Text = "Αντοχή ήλων"
        '
        'lblStudFail
        '
        Me.lblStudFail.AutoSize = True
        Me.lblStudFail.Location = New System.Drawing.Point(7, 189)
        Me.lblStudFail.Name = "lblStudFail"
        Me.lblStudFail.Size = New System.Drawing.Size(117, 13)
        Me.lblStudFail.TabIndex = 36
        Me.lblStudFail.Text = "Λόγος αστοχίας ήλων"
        '
        'txtShearForce
        '
        Me.txtShearForce.BackColor = System.Drawing.Color.White
        Me.txtShearForce.Location = New System.Drawing.Point(130, 40)
        Me.txtShearForce.Name = "txtShearForce"
        Me.txtShearForce.ReadOnly = True
        Me.txtShearForce.Size = New System.Drawing.Size(67, 20)
        Me.txtShearForce.TabIndex = 38
        '
        'txtStudRows
        '
        Me.txtStudRows.BackColor = System.Drawing.Color.White
        Me.txtStudRows.Location = New System.Drawing.Point(130, 86)
        Me.txtStudRows.Name = "txtStudRows"
        Me.txtStudRows.ReadOnly = True
        Me.txtStudRows.Size = New System.Drawing.Size(67, 20)
        Me.txtStudRows.TabIndex = 38
        '
        'lblStudCols
        '
        Me.lblStudCols.AutoSize = True
        Me.lblStudCols.Location = New System.Drawing.Point(6, 113)
        Me.lblStudCols.Name = "lblStudCols"
        Me.lblStudCols.Size = New System.Drawing.Size(50, 13)
        Me.lblStudCols.TabIndex = 36
        Me.lblStudCols.Text = "Γραμμές"
        '
        'lblStudRows
        '
        Me.lblStudRows.AutoSize = True
        Me.lblStudRows.Location = New System.Drawing.Point(6, 89)
        Me.lblStudRows.Name = "lblStudRows"
        Me.lblStudRows.Size = New System.Drawing.Size(41, 13)
        Me.lblStudRows.TabIndex = 36
        Me.lblStudRows.Text = "Σειρές"
        '
        'lblStudPlace
        '
        Me.lblStudPlace.AutoSize = True
        Me.lblStudPlace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblStudPlace.Location = New System.Drawing.Point(6, 65)
        Me.lblStudPlace.Name = "lblStudPlace"
        Me.lblStudPlace.Size = New System.Drawing.Size(96, 13)
        Me.lblStudPlace.TabIndex = 36
        Me.lblStudPlace.Text = "Τοποθέτηση ήλων"
        '
        'lblShearForce
        '
        Me.lblShearForce.AutoSize = True
        Me.lblShearForce.Location = New System.Drawing.Point(6, 43)
        Me.lblShearForce.Name = "lblShearForce"
        Me.lblShearForce.Size = New System.Drawing.Size(106, 13)
        Me.lblShearForce.TabIndex = 36
        Me.lblShearForce.Text = "Διαμήκης τέμνουσα"
        '
        'cmdShowStuds
        '
        Me.cmdShowStuds.Location = New System.Drawing.Point(553, 688)
        Me.cmdShowStuds.Name = "cmdShowStuds"
        Me.cmdShowStuds.Size = New System.Drawing.Size(211, 23)
        Me.cmdShowStuds.TabIndex = 39
        Me.cmdShowStuds.Text = "Show studs on steel beam"
        Me.cmdShowStuds.UseVisualStyleBackColor = True
        '
        'cmdShowStress
        '
        Me.cmdShowStress.Location = New System.Drawing.Point(15, 688)
        Me.cmdShowStress.Name = "cmdShowStress"
        Me.cmdShowStress.Size = New System.Drawing.Size(211, 23)
        Me.cmdShowStress.TabIndex = 39
        Me.cmdShowStress.Text = "Show stress distribution"
        Me.cmdShowStress.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(68, 6)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(155, 21)
        Me.ComboBox1.TabIndex = 40
        '
        'btnToNextThatFails
        '
        Me.btnToNextThatFails.Location = New System.Drawing.Point(229, 4)
        Me.btnToNextThatFails.Name = "btnToNextThatFails"
        Me.btnToNextThatFails.Size = New System.Drawing.Size(182, 23)
        Me.btnToNextThatFails.TabIndex = 41
        Me.btnToNextThatFails.Text = "Στην επόμενη δοκό που αστοχεί"
        Me.btnToNextThatFails.UseVisualStyleBackColor = True
        '
        'lblStudMsg
        '
        Me.lblStudMsg.Location = New System.Drawing.Point(500, 26)
        Me.lblStudMsg.Name = "lblStudMsg"
        Me.lblStudMsg.Size = New System.Drawing.Size(263, 30)
        Me.lblStudMsg.TabIndex = 42
        Me.lblStudMsg.Tag = "No"
        Me.lblStudMsg.Text = "Studs shear check is not satisfied!"
        Me.lblStudMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStudDims
        '
        Me.lblStudDims.AutoSize = True
        Me.lblStudDims.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblStudDims.Location = New System.Drawing.Point(103, 65)
        Me.lblStudDims.Name = "lblStudDims"
        Me.lblStudDims.Size = New System.Drawing.Size(96, 13)
        Me.lblStudDims.TabIndex = 41
        Me.lblStudDims.Tag = "No"
        Me.lblStudDims.Text = "Τοποθέτηση ήλων"
        '
        'frmCompBeamDesign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(776, 716)
        Me.Controls.Add(Me.lblStudMsg)
        Me.Controls.Add(Me.btnToNextThatFails)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.cmdShowStress)
        Me.Controls.Add(Me.cmdShowStuds)
        Me.Controls.Add(Me.grpVl)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.grpServiceCheck)
        Me.Controls.Add(Me.txtLamda)
        Me.Controls.Add(Me.lblBeam)
        Me.Controls.Add(Me.lblLamda)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCompBeamDesign"
        Me.ShowInTaskbar = False
        Me.Text = "BeamForm"
        Me.grpServiceCheck.ResumeLayout(False)
        Me.grpServiceCheck.PerformLayout()
        Me.grpVl.ResumeLayout(False)
        Me.grpVl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBeam As System.Windows.Forms.Label
    Friend WithEvents lblCamper As System.Windows.Forms.Label
    Friend WithEvents txtCamper As System.Windows.Forms.TextBox
    Friend WithEvents lblD2Ratio As System.Windows.Forms.Label
    Friend WithEvents txtD2Ratio As System.Windows.Forms.TextBox
    Friend WithEvents lblDmaxRatio As System.Windows.Forms.Label
    Friend WithEvents txtDmaxRatio As System.Windows.Forms.TextBox
    Friend WithEvents lblDStageRatio As System.Windows.Forms.Label
    Friend WithEvents txtDStageRatio As System.Windows.Forms.TextBox
    Friend WithEvents lblRmin As System.Windows.Forms.Label
    Friend WithEvents txtRmin As System.Windows.Forms.TextBox
    Friend WithEvents lblRRatio As System.Windows.Forms.Label
    Friend WithEvents txtRRatio As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxReinf As System.Windows.Forms.Label
    Friend WithEvents txtMaxReinf As System.Windows.Forms.TextBox
    Friend WithEvents lblLamda As System.Windows.Forms.Label
    Friend WithEvents txtLamda As System.Windows.Forms.TextBox
    Friend WithEvents grpServiceCheck As System.Windows.Forms.GroupBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents lblBeamSpace As System.Windows.Forms.Label
    Friend WithEvents cmbVl As System.Windows.Forms.ComboBox
    Friend WithEvents grpVl As System.Windows.Forms.GroupBox
    Friend WithEvents txtStudCols As System.Windows.Forms.TextBox
    Friend WithEvents txtStudRows As System.Windows.Forms.TextBox
    Friend WithEvents lblStudCols As System.Windows.Forms.Label
    Friend WithEvents lblStudRows As System.Windows.Forms.Label
    Friend WithEvents lblStudPlace As System.Windows.Forms.Label
    Friend WithEvents txtStudResTotal As System.Windows.Forms.TextBox
    Friend WithEvents txtStudFail As System.Windows.Forms.TextBox
    Friend WithEvents lblStudResTotal As System.Windows.Forms.Label
    Friend WithEvents lblStudFail As System.Windows.Forms.Label
    Friend WithEvents txtStudRes As System.Windows.Forms.TextBox
    Friend WithEvents lblStudRes As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtShearForce As System.Windows.Forms.TextBox
    Friend WithEvents lblShearForce As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdShowStuds As System.Windows.Forms.Button
    Friend WithEvents cmdShowStress As System.Windows.Forms.Button
    Friend WithEvents lblStudCover As System.Windows.Forms.Label
    Friend WithEvents txtStudCover As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnToNextThatFails As System.Windows.Forms.Button
    Friend WithEvents lblStudMsg As System.Windows.Forms.Label
    Friend WithEvents lblStudDims As System.Windows.Forms.Label
End Class
