' Loads the fields of an Options object into check boxes, radio buttons, a text box, a label and a
' combo box, translates the captions into Greek or English, and writes the controls back into the
' same Options when the form closes with an OK result. Options and LanguageIsGreek must be set
' before the form is shown, because the Load handler reads both. The folder button writes its
' chosen path into Options at once, whatever result the form later closes with.
Imports System.Resources
Public Class OptionsForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The form does not create this object. The caller must assign it before Load runs, since Load
    ''' reads every setting from it.
    ''' </summary>
    Public Options As ECPraxis3JForEtabs.Options
    Private resMan As ResourceManager
    ''' <summary>
    ''' True selects the culture "el" for caption lookups; False selects "en".
    ''' </summary>
    Public LanguageIsGreek As Boolean
    Public language As System.Globalization.CultureInfo

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub OptionsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = Me.Options.OutputFolder
        chkWeldedConn.Checked = Me.Options.WeldsOnBeamAngle
        chkWeldedConnOneSide.Checked = Me.Options.LeftWelds
        chkUseHaunch.Checked = Me.Options.UseHaunch
        chkBasePlateConn.Checked = Me.Options.UseBeamStiffeners
        chkTransverseColumn.Checked = Me.Options.UseColumnStiffeners
        chkLateralBraced.Checked = Me.Options.BracedFrame
        chkUseStiffeners.Checked = Me.Options.UseStiffenersBase

        chkAnchorages.Checked = Me.Options.HighBondAnchorage
        radMeansDoubleCleat.Checked = Me.Options.DefaultShearIsDoubleCleat
        radMeansPlateBolted.Checked = Me.Options.DefaultShearIsPlate
        TextBox1.Text = CStr(Me.Options.GapBetweenMembers)
        chkColumnWebPlates.Checked = Me.Options.ColumnWebPlates
        chkColumnBackingPlates.Checked = Me.Options.BackingPlates

        chkRotationalCapacity.Checked = Me.Options.CheckRotCapacity_Endplate
        chkIpostirigmaDokou.Checked = Me.Options.EndplateSplices_haunch
        chkElasmaDokou.Checked = Me.Options.EndplateSplices_beamstiff
        chkDuctility.Checked = Me.Options.DuctilityDesign_Braces
        chkWeldsBetween.Checked = Me.Options.Welds_Braces

        ' Finds .resources files with the base name Languages in the application's folder. Passing
        ' Nothing uses the default resource set type.
        resMan = System.Resources.ResourceManager.CreateFileBasedResourceManager("Languages", My.Application.Info.DirectoryPath, Nothing)
        'Here we set the language either Greek or English
        If LanguageIsGreek Then
            language = New System.Globalization.CultureInfo("el")
        Else
            language = New System.Globalization.CultureInfo("en")
        End If
        ' The form caption is keyed by the form's Name, just as each control below is keyed by its
        ' own Name.
        Me.Text = resMan.GetString(Me.Name, language)

        Dim ctrl As System.Windows.Forms.Control
        Dim ctrl2 As Windows.Forms.Control
        For Each ctrl In Controls
            ctrl.Text = resMan.GetString(ctrl.Name, language)
            If ctrl.GetType.Name = "GroupBox" Then
                For Each ctrl2 In ctrl.Controls
                    ' And binds tighter than Or, so this reads as (Label and not Label1) or
                    ' CheckBox or RadioButton. Label1 is left out because it shows the output
                    ' folder path, not a caption. The test compares exact type names, so a
                    ' subclass with another type name is not translated.
                    If ctrl2.GetType.Name = "Label" And Not ctrl2.Name = "Label1" Or ctrl2.GetType.Name = "CheckBox" Or ctrl2.GetType.Name = "RadioButton" Then
                        ctrl2.Text = resMan.GetString(ctrl2.Name, language)
                    End If
                Next
            End If
            If ctrl.GetType.Name = "Button" Then
                ctrl.Text = resMan.GetString(ctrl.Name, language)
            End If
            cmdChange.Text = resMan.GetString("cmdChange", language)
        Next
        ' Frees the open resource sets once every caption has been read.
        resMan.ReleaseAllResources()

        ' Selects the combo item by position, so the item order in the combo box must match these
        ' indexes and the ones in the Closing handler. For example, "C25/30" selects index 3. A
        ' grade that is not listed leaves the selection unchanged.
        Select Case Me.Options.ConcreteGrade
            Case Is = "C12/15"
                ConcretegradeComboBox.SelectedIndex = 0
            Case Is = "C16/20"
                ConcretegradeComboBox.SelectedIndex = 1
            Case Is = "C20/25"
                ConcretegradeComboBox.SelectedIndex = 2
            Case Is = "C25/30"
                ConcretegradeComboBox.SelectedIndex = 3
            Case Is = "C30/37"
                ConcretegradeComboBox.SelectedIndex = 4
            Case Is = "C35/45"
                ConcretegradeComboBox.SelectedIndex = 5
            Case Is = "C40/50"
                ConcretegradeComboBox.SelectedIndex = 6
            Case Is = "C45/55"
                ConcretegradeComboBox.SelectedIndex = 7
            Case Is = "C50/60"
                ConcretegradeComboBox.SelectedIndex = 8

        End Select
    End Sub

    ''' <summary>
    ''' Stores the path in Options straight away, so a folder picked here stays set even if the form
    ''' is then cancelled. If the dialog is dismissed, the label and Options keep their old values.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChange.Click
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Label1.Text = FolderBrowserDialog1.SelectedPath
            Me.Options.OutputFolder = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Only an OK result copies the controls back. Any other close leaves Options as it was, except
    ''' for a folder already chosen through cmdChange.
    ''' </summary>
    Private Sub OptionsForm_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            Me.Options.OutputFolder = Label1.Text
            Me.Options.WeldsOnBeamAngle = chkWeldedConn.Checked
            Me.Options.LeftWelds = chkWeldedConnOneSide.Checked
            Me.Options.UseHaunch = chkUseHaunch.Checked
            Me.Options.UseBeamStiffeners = chkBasePlateConn.Checked
            Me.Options.UseColumnStiffeners = chkTransverseColumn.Checked
            Me.Options.BracedFrame = chkLateralBraced.Checked
            Me.Options.UseStiffenersBase = chkUseStiffeners.Checked

            Me.Options.HighBondAnchorage = chkAnchorages.Checked
            Me.Options.DefaultShearIsDoubleCleat = radMeansDoubleCleat.Checked
            Me.Options.DefaultShearIsPlate = radMeansPlateBolted.Checked
            Me.Options.ColumnWebPlates = chkColumnWebPlates.Checked
            Me.Options.BackingPlates = chkColumnBackingPlates.Checked

            Me.Options.CheckRotCapacity_Endplate = chkRotationalCapacity.Checked
            Me.Options.EndplateSplices_haunch = chkIpostirigmaDokou.Checked
            Me.Options.EndplateSplices_beamstiff = chkElasmaDokou.Checked
            Me.Options.DuctilityDesign_Braces = chkDuctility.Checked
            Me.Options.Welds_Braces = chkWeldsBetween.Checked

            ' Text that is not numeric leaves the previous gap in place. For example, "12.5"
            ' stores 12.5, while "abc" changes nothing.
            If IsNumeric(TextBox1.Text) Then
                Me.Options.GapBetweenMembers = CDbl(TextBox1.Text)
            End If

            ' This is the reverse of the mapping in Load. An index of -1 (no selection) matches no
            ' case, so the stored grade is kept.
            Select Case ConcretegradeComboBox.SelectedIndex
                Case 0
                    Me.Options.ConcreteGrade = "C12/15"
                Case 1
                    Me.Options.ConcreteGrade = "C16/20"
                Case 2
                    Me.Options.ConcreteGrade = "C20/25"
                Case 3
                    Me.Options.ConcreteGrade = "C25/30"
                Case 4
                    Me.Options.ConcreteGrade = "C30/37"
                Case 5
                    Me.Options.ConcreteGrade = "C35/45"
                Case 6
                    Me.Options.ConcreteGrade = "C40/50"
                Case 7
                    Me.Options.ConcreteGrade = "C45/55"
                Case 8
                    Me.Options.ConcreteGrade = "C50/60"
            End Select


            Try
            Catch ex As Exception
            End Try
        End If
    End Sub
End Class
