' Shows the design check results of composite beams, one beam at a time, picked by ID from a combo
' box. The caller fills CompositeLinearMembers, and may set ShowCompositeBeamID, before the form
' loads. Loading translates the captions, fills the combo box and selects the matching beam. Each
' selection sets lm and rebuilds the summary fields and the formatted per-load, per-station
' report, then fills the stud-zone list, whose selection fills the stud shear fields. The buttons
' open stud and stress views for lm or jump to the next failing beam in list order, and Option
' Compare Text makes the ID and Tag comparisons case-insensitive.
Option Compare Text

Imports System.Drawing.Printing
Imports System.Resources
Imports openglFramework

Public Class frmCompBeamDesign

    ''' <summary>
    ''' Members to choose from, each needing a CompositeBeam with a Beam. A member's index here
    ''' equals its combo-box index, because the IDs are added in list order; btnToNextThatFails
    ''' relies on this.
    ''' </summary>
    Public CompositeLinearMembers As ArrayList
    ''' <summary>
    ''' Member on display. Only ComboBox1_SelectedIndexChanged sets it, and every display and button
    ''' handler reads it, so it is meaningful only after the first selection.
    ''' </summary>
    Dim lm As ModelDB.LinearMember
    ''' <summary>
    ''' ID to select whenever the list is refreshed; an ID that matches no beam leaves the first
    ''' beam selected.
    ''' </summary>
    Public ShowCompositeBeamID As String = ""
    ''' <summary>
    ''' Captions are translated before the list is filled, and filling it triggers the first
    ''' selection, which sets lm and draws the results.
    ''' </summary>
    Private Sub BeamForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.GetLocale()
        Me.ComboBox1.Items.Clear()
        RefreshSelection(True)
    End Sub

    ''' <summary>
    ''' Finds the position of the beam whose ID equals ShowCompositeBeamID and adds every ID to the
    ''' combo box first when add is True. If several members share that ID, the last one wins; if
    ''' none matches, index 0 is used. An empty member list makes the assignment of index 0 throw,
    ''' so at least one member is required.
    ''' </summary>
    Private Sub RefreshSelection(ByVal add As Boolean)
        Dim counter As Integer = 0
        Dim showIndex As Integer = 0
        ' The loop variable is a local, not the lm field, so this method never changes the member
        ' on display.
        For Each member As ModelDB.LinearMember In CompositeLinearMembers
            If add Then ComboBox1.Items.Add(member.CompositeBeam.Beam.ID)
            If member.CompositeBeam.Beam.ID = ShowCompositeBeamID Then showIndex = counter
            counter += 1
        Next
        ' Assigning a new index fires ComboBox1_SelectedIndexChanged, which sets lm and redraws;
        ' assigning the index already selected fires nothing.
        ComboBox1.SelectedIndex = showIndex
    End Sub

    ''' <summary>
    ''' Fills every result control from lm. The report is built by appending a run of text and
    ''' styling it at once, with counter holding the character offset where the next run starts.
    ''' </summary>
    Private Sub ShowSelectedBeamResults()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim counter As Integer
        Dim starting As Double
        Dim ending As Double
        Dim inter As String
        ' Clearing the zone list drops the previous beam's zones and resets its index to -1, which
        ' the assignment of index 0 near the end relies on.
        Me.cmbVl.Items.Clear()
        Me.lblStudDims.Text = "[D= " & lm.CompositeBeam.Beam.Stud.ds & " cm, " & "fy= " & lm.CompositeBeam.Beam.Stud.fy & " kN/cm2]"
        Dim studOk As Boolean = True
        ' A single stud ratio above 1 marks the studs as not OK, and an empty ratio array leaves
        ' them OK. k runs from 1 and reads k - 1, so indices 0 to Length - 1 are covered.
        For k = 1 To lm.CompositeBeam.Beam.StudsRatios.GetLength(0)
            If lm.CompositeBeam.Beam.StudsRatios(k - 1) > 1 Then
                studOk = False
                Exit For
            End If
        Next
        If studOk Then
            Me.lblStudMsg.ForeColor = Color.Green
            Me.lblStudMsg.Text = MainForm.resMan.GetString("StudsOk", MainForm.language)
        Else
            Me.lblStudMsg.ForeColor = Color.Red
            Me.lblStudMsg.Text = MainForm.resMan.GetString("StudsNotOk", MainForm.language)
        End If
        If lm.CompositeBeam.Beam.d2_ratio > 1 Then Me.txtD2Ratio.ForeColor = Color.Red
        If lm.CompositeBeam.Beam.dmax_ratio > 1 Then Me.txtDmaxRatio.ForeColor = Color.Red
        If lm.CompositeBeam.Beam.d_construction_stage_ratio > 1 Then Me.txtDStageRatio.ForeColor = Color.Red
        If lm.CompositeBeam.Beam.r_ratio > 1 Then Me.txtRRatio.ForeColor = Color.Red
        ' Each value is rounded to three decimals and turned into text by implicit conversion, so
        ' the decimal separator follows the current culture.
        Me.txtCamper.Text = Math.Round(lm.CompositeBeam.Beam.Antivelos, 3)
        Me.txtD2Ratio.Text = Math.Round(lm.CompositeBeam.Beam.d2_ratio, 3)
        Me.txtDmaxRatio.Text = Math.Round(lm.CompositeBeam.Beam.dmax_ratio, 3)
        Me.txtDStageRatio.Text = Math.Round(lm.CompositeBeam.Beam.d_construction_stage_ratio, 3)
        Me.txtLamda.Text = Math.Round(lm.CompositeBeam.Beam.lamda, 3)
        Me.txtMaxReinf.Text = Math.Round(lm.CompositeBeam.Beam.MaximumReinforcementDistance, 3)
        ' rmin is rounded before it is scaled by 100, e.g. 0.01234 becomes 0.012 and then 1.2.
        Me.txtRmin.Text = Math.Round(lm.CompositeBeam.Beam.rmin, 3) * 100
        Me.txtRRatio.Text = Math.Round(lm.CompositeBeam.Beam.r_ratio, 3)
        Me.RichTextBox1.Clear()
        Me.RichTextBox1.Text = ""
        ' Base font for the report; each run below also sets its own font and colour through the
        ' selection.
        Me.RichTextBox1.Font = New Font("Tahoma", 10, FontStyle.Bold)
        Dim iload As String
        ' Offsets start at 0 because the box was just cleared. Example: if the "Load" text is
        ' "Load " and the load name is "G", offsets 0 to 5 get the bold label, 5 to 6 the regular
        ' name, and counter becomes 6.
        counter = 0
        ' One report block per load. j is the first index of the force, moment, resistance and
        ' class arrays, and i below is the station.
        For j = 0 To lm.CompositeBeam.Beam.Loads.Count - 1
            iload = lm.CompositeBeam.Beam.Loads(j)
            With RichTextBox1
                inter = MainForm.resMan.GetString("Load", MainForm.language) & iload
                .AppendText(inter)
                ' The length of the "Load" resource text marks where the bold label ends and the
                ' regular load name begins; both are violet.
                .Select(counter, MainForm.resMan.GetString("Load", MainForm.language).Length)
                .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                .SelectionColor = Color.DarkViolet
                .Select(counter + MainForm.resMan.GetString("Load", MainForm.language).Length, iload.Length)
                .SelectionFont = New Font("Tahoma", 10, FontStyle.Regular)
                .SelectionColor = Color.DarkViolet
                counter += inter.Length

                .AppendText(vbLf & vbLf)
                ' A line break counts as one character each, so it is appended as a single LF
                ' (Mono's RichTextBox keeps a CRLF as two). Counting it as two would shift every
                ' later selection.
                counter += 2
                inter = vbTab _
                            & MainForm.resMan.GetString("TorsionalnonConstructionStage", MainForm.language)
                .AppendText(inter)
                .Select(counter, inter.Length)
                .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                .SelectionColor = Color.Green
                counter += inter.Length
                ' The non-construction-stage torsional value is read per load, and a value above 1
                ' is shown in red.
                inter = Math.Round(lm.CompositeBeam.Beam.TorsionalBucklingCapacity_negativeMoment_nonConstructionStage(j), 3)
                .AppendText(inter)
                .Select(counter, inter.Length)
                .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                If lm.CompositeBeam.Beam.TorsionalBucklingCapacity_negativeMoment_nonConstructionStage(j) > 1 Then
                    .SelectionColor = Color.Red
                Else
                    .SelectionColor = Color.Black
                End If
                counter += inter.Length
                .AppendText(vbLf)
                counter += 1
                inter = vbTab _
                            & MainForm.resMan.GetString("TorsionalConstructionStage", MainForm.language)
                .AppendText(inter)
                .Select(counter, inter.Length)
                .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                .SelectionColor = Color.Green
                counter += inter.Length
                ' This construction-stage value has no load index, so every load block prints the
                ' same number.
                inter = Math.Round(lm.CompositeBeam.Beam.TorsionalBucklingCapacity_negativeMoment_ConstructionStage, 3)
                .AppendText(inter)
                .Select(counter, inter.Length)
                .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                If lm.CompositeBeam.Beam.TorsionalBucklingCapacity_negativeMoment_ConstructionStage > 1 Then
                    .SelectionColor = Color.Red
                Else
                    .SelectionColor = Color.Black
                End If
                counter += inter.Length

                .AppendText(vbLf & vbLf)
                counter += 2
                ' The location restarts at StartingLoc for each load. Example: StartingLoc 0,
                ' StationLengths {100, 150} and three stations print 0, 100 and 250 cm.
                starting = lm.CompositeBeam.Beam.StartingLoc
                For i = 0 To lm.CompositeBeam.Beam.Stations - 1

                    inter = vbTab & MainForm.resMan.GetString("Loc", MainForm.language)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Blue
                    counter += inter.Length
                    ' Locations are rounded to one decimal place.
                    inter = (Math.Round(starting, 1)).ToString + " cm"
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Regular)
                    .SelectionColor = Color.Blue
                    counter += inter.Length

                    .AppendText(vbLf)
                    counter += 1
                    inter = vbTab & "N = "
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Green
                    counter += inter.Length
                    ' Forces and moments are indexed (load, station) and printed rounded to three
                    ' decimals with their unit.
                    inter = Math.Round(lm.CompositeBeam.Beam.AxialForces(j, i), 3) & " kN"
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Black
                    counter += inter.Length

                    .AppendText(vbLf)
                    counter += 1
                    inter = vbTab & "V = "
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Green
                    counter += inter.Length
                    inter = Math.Round(lm.CompositeBeam.Beam.ShearForces(j, i), 3) & " kN"
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Black
                    counter += inter.Length

                    .AppendText(vbLf)
                    counter += 1
                    inter = vbTab & "M = "
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Green
                    counter += inter.Length
                    inter = Math.Round(lm.CompositeBeam.Beam.Moments(j, i), 3) & " kNcm"
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Black
                    counter += inter.Length

                    .AppendText(vbLf & vbLf)
                    counter += 2
                    inter = vbTab & MainForm.resMan.GetString("beff", MainForm.language)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Green
                    counter += inter.Length
                    ' The effective width depends only on the station, so each load block repeats
                    ' it, rounded to whole centimetres.
                    inter = Math.Round(lm.CompositeBeam.Beam.beff(i), 0) & " cm"
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Black
                    counter += inter.Length

                    .AppendText(vbLf & vbLf)
                    counter += 2
                    inter = vbTab & MainForm.resMan.GetString("SectionClassification", MainForm.language)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Blue
                    counter += inter.Length

                    .AppendText(vbLf)
                    counter += 1
                    inter = vbTab & MainForm.resMan.GetString("FlangeClass", MainForm.language)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Green
                    counter += inter.Length
                    ' Class values are rounded and printed without sign.
                    inter = Math.Abs(Math.Round(lm.CompositeBeam.Beam.Class_flange(j, i), 0))
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Black
                    counter += inter.Length

                    .AppendText(vbLf)
                    counter += 1
                    inter = vbTab & MainForm.resMan.GetString("WebClass", MainForm.language)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Green
                    counter += inter.Length
                    inter = Math.Abs(Math.Round(lm.CompositeBeam.Beam.Class_web(j, i), 0))
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Black
                    counter += inter.Length

                    .AppendText(vbLf)
                    counter += 1
                    inter = vbTab & MainForm.resMan.GetString("SectionClass", MainForm.language)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Green
                    counter += inter.Length
                    ' The section class is the larger raw value of web and flange, then rounded
                    ' and made positive; e.g. web 1 and flange 3 give 3.
                    inter = Math.Abs(Math.Round(Math.Max(lm.CompositeBeam.Beam.Class_web(j, i), lm.CompositeBeam.Beam.Class_flange(j, i)), 0))
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Black
                    counter += inter.Length

                    .AppendText(vbLf & vbLf)
                    counter += 2
                    inter = vbTab & MainForm.resMan.GetString("BeamResults", MainForm.language)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Blue
                    counter += inter.Length

                    .AppendText(vbLf)
                    counter += 1
                    inter = vbTab & MainForm.resMan.GetString("MomRes", MainForm.language)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Green
                    counter += inter.Length
                    ' The resistance is printed without sign, while the ratio below divides the
                    ' signed values.
                    inter = Math.Abs(Math.Round(lm.CompositeBeam.Beam.MomentResistances(j, i), 3)) & " kNcm"
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Black
                    counter += inter.Length

                    .AppendText(vbLf)
                    counter += 1
                    inter = vbTab & MainForm.resMan.GetString("BendingCapacityRatio", MainForm.language)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Green
                    counter += inter.Length
                    ' Example: moment 12000 and resistance 10000 give 1.2, shown in red; any ratio
                    ' up to 1 stays black.
                    inter = Math.Round(lm.CompositeBeam.Beam.Moments(j, i) / lm.CompositeBeam.Beam.MomentResistances(j, i), 3)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    If lm.CompositeBeam.Beam.Moments(j, i) / lm.CompositeBeam.Beam.MomentResistances(j, i) > 1 Then
                        .SelectionColor = Color.Red
                    Else
                        .SelectionColor = Color.Black
                    End If
                    counter += inter.Length

                    .AppendText(vbLf)
                    counter += 1
                    inter = vbTab & MainForm.resMan.GetString("ShearRes", MainForm.language)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Green
                    counter += inter.Length
                    inter = Math.Round(lm.CompositeBeam.Beam.ShearResistances(j, i), 3) & " kN"
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Black
                    counter += inter.Length

                    .AppendText(vbLf)
                    counter += 1
                    inter = vbTab & MainForm.resMan.GetString("ShearMomentInter", MainForm.language)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    .SelectionColor = Color.Green
                    counter += inter.Length
                    ' The interaction value is printed as stored, in red above 1.
                    inter = Math.Round(lm.CompositeBeam.Beam.ShearMomentInteractionCapacity(j, i), 3)
                    .AppendText(inter)
                    .Select(counter, inter.Length)
                    .SelectionFont = New Font("Tahoma", 10, FontStyle.Bold)
                    If lm.CompositeBeam.Beam.ShearMomentInteractionCapacity(j, i) > 1 Then
                        .SelectionColor = Color.Red
                    Else
                        .SelectionColor = Color.Black
                    End If
                    counter += inter.Length

                    .AppendText(vbLf)
                    counter += 1
                    ' The location only advances while StationLengths has an entry for i, so the
                    ' last station never reads past the end of that array.
                    If i < lm.CompositeBeam.Beam.StationLengths.GetLength(0) Then
                        starting = starting + lm.CompositeBeam.Beam.StationLengths(i)
                    End If
                Next
                ' A line of 90 underscores closes each load block, and counter moves past it so
                ' the next block's offsets line up.
                .AppendText(New String("_", 90))
                counter += 90
                .Select(counter, 90)
                .SelectionColor = Color.Black
                .AppendText(vbLf & vbLf)
                counter += 2
            End With
        Next
        ' One stud zone per gap between consecutive stations, Stations - 1 entries in all.
        ' Example: StartingLoc 0 and StationLengths {100, 150} give "0 cm - 100 cm" and "100 cm -
        ' 250 cm".
        For i = 0 To lm.CompositeBeam.Beam.Stations - 2
            If i = 0 Then
                starting = lm.CompositeBeam.Beam.StartingLoc
                ending = starting + lm.CompositeBeam.Beam.StationLengths(0)
            Else
                starting = ending
                ' Without a length for index i the end stays put, so that zone shows equal start
                ' and end.
                If (i < lm.CompositeBeam.Beam.StationLengths.Length) Then ending = ending + lm.CompositeBeam.Beam.StationLengths(i)
            End If
            Me.cmbVl.Items.Add(Math.Round(starting, 0) & " cm" & " - " & Math.Round(ending, 0) & " cm")
        Next
        ' The index always goes from -1 to 0 here, so cmbVl_SelectedIndexChanged fills the stud
        ' fields for each beam. This needs at least two stations, since an empty list rejects
        ' index 0.
        Me.cmbVl.SelectedIndex = 0
        If lm.CompositeBeam.Beam.StudHeightCheckOK Then
            Me.txtStudCover.Text = MainForm.resMan.GetString("Yes", MainForm.language)
            Me.txtStudCover.ForeColor = Color.Black
        Else
            Me.txtStudCover.Text = MainForm.resMan.GetString("NO", MainForm.language)
            Me.txtStudCover.ForeColor = Color.Red
        End If
    End Sub


    ''' <summary>
    ''' Shows the shear force, stud layout and stud utilisation for the chosen zone; the zone index
    ''' picks the same position in Vl, StudRows and StudColumns.
    ''' </summary>
    Private Sub cmbVl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVl.SelectedIndexChanged
        Dim index As Object
        Dim stud_fail As Double
        index = Me.cmbVl.SelectedIndex
        With lm.CompositeBeam.Beam
            Me.txtShearForce.Text = Math.Abs(Math.Round(lm.CompositeBeam.Beam.Vl(index), 3))
            Me.txtStudRows.Text = Math.Round(.StudRows(index), 3)
            Me.txtStudCols.Text = Math.Round(.StudColumns(index), 3)
            ' Rows and columns are read back from the text boxes just filled, so the utilisation
            ' uses their three-decimal values. Example: Vl 300, 2 rows, 3 columns and resistance
            ' 60 give 300 / 360 = 0.833, shown in black; above 1 it turns red.
            stud_fail = Math.Abs(Math.Round(.Vl(index) / (Me.txtStudRows.Text * Me.txtStudCols.Text * .Stud.Resistance), 3))
            Me.txtStudFail.Text = Math.Round(stud_fail, 3).ToString
            If stud_fail > 1 Then
                Me.txtStudFail.ForeColor = Color.Red
            Else
                Me.txtStudFail.ForeColor = Color.Black
            End If
            Me.txtStudRes.Text = Math.Round(.Stud.Resistance, 3)
            ' Total stud resistance of the zone is rows times columns times one stud's resistance,
            ' e.g. 2 x 3 x 60 = 360.
            Me.txtStudResTotal.Text = Math.Round(Me.txtStudRows.Text * Me.txtStudCols.Text * .Stud.Resistance, 3)
        End With
    End Sub

    ''' <summary>
    ''' Looks up captions by control name in MainForm.resMan for MainForm.language: the form title,
    ''' top-level labels and buttons, group-box titles and labels directly inside group boxes. Types
    ''' are matched by exact type name, so subclasses and deeper nesting keep their designer text.
    ''' </summary>
    Private Sub GetLocale()
        Dim cont As Control
        Dim cont2 As Control
        Me.Text = MainForm.resMan.GetString(Me.Name, MainForm.language)
        For Each cont In Me.Controls
            ' A Tag of "No" keeps a label's or button's designer text; group-box titles are
            ' translated whatever their Tag.
            If (cont.GetType().Name = "Label" Or cont.GetType().Name = "Button") And cont.Tag <> "No" Then
                cont.Text = MainForm.resMan.GetString(cont.Name, MainForm.language)
            ElseIf cont.GetType().Name = "GroupBox" Then
                cont.Text = MainForm.resMan.GetString(cont.Name, MainForm.language)
                For Each cont2 In DirectCast(cont, GroupBox).Controls
                    If cont2.GetType().Name = "Label" And cont2.Tag <> "No" Then
                        cont2.Text = MainForm.resMan.GetString(cont2.Name, MainForm.language)
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub cmdShowStuds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowStuds.Click
        ' Opens a modeless window for the displayed beam, so each click opens another window and
        ' this form stays usable.
        Dim frmShearStuds As New CompositeForm(lm.CompositeBeam.Beam)
        With frmShearStuds
            .Text = MainForm.resMan.GetString("StudPlacementForm", MainForm.language)
            .Show()
        End With
    End Sub

    Private Sub cmdShowStress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowStress.Click
        ' The stress view receives the whole member, not only its Beam, and opens modally, so this
        ' form waits until it closes.
        Dim stressfrm As New frmStressDist
        stressfrm.beam = lm
        stressfrm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sets lm to the first member whose ID equals the combo text and redraws. If none matches, lm
    ''' keeps its previous member and that one is drawn again.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim comboSelection As String = ComboBox1.Text
        For Each member As ModelDB.LinearMember In CompositeLinearMembers
            If member.CompositeBeam.Beam.ID = comboSelection Then
                lm = member
                Exit For
            End If
        Next
        Me.ShowSelectedBeamResults()
    End Sub

    ''' <summary>
    ''' Searches forward from the current entry for the next member whose beam has failed, without
    ''' wrapping to the start; if none follows, nothing changes.
    ''' </summary>
    Private Sub btnToNextThatFails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToNextThatFails.Click
        Dim index As Integer = ComboBox1.SelectedIndex
        Dim mem As ModelDB.LinearMember
        For i As Integer = index + 1 To ComboBox1.Items.Count - 1
            ' Combo position i indexes CompositeLinearMembers directly, which holds because the
            ' IDs were added in list order.
            mem = CompositeLinearMembers(i)
            If mem.CompositeBeam.Beam.HasFailed Then
                ShowCompositeBeamID = mem.CompositeBeam.Beam.ID
                ' Passing False reselects without adding the IDs again. If several members share
                ' the found ID, RefreshSelection picks the last of them, which may not be member
                ' i.
                RefreshSelection(False)
                Exit For
            End If
        Next
    End Sub

End Class
