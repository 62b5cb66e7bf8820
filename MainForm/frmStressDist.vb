''' <summary>
''' Shows the stress distribution of a composite beam section for a chosen load case and station.
''' `beam` must be set before the form loads. Load fills the load list from the beam's loads and the
''' station list with cumulative station positions, and Shown selects the first entry of each. Each
''' selection change calls Draw, which binds the BeamSectionResults1 control to the composite beam,
''' picks that load and station's plot points and redraws. Paint redraws with CurrentBeff set to the
''' selected station, then sets it back to 0.
''' </summary>
Public Class frmStressDist
    Dim sectionResults As ZalneLix.BeamSectionResults
    Public beam As ModelDB.LinearMember

    ''' <summary>
    ''' Nothing is drawn until Draw or closing the station list has set sectionResults. Any paint
    ''' before that does nothing.
    ''' </summary>
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Not sectionResults Is Nothing Then
            ' An unselected station falls back to the first one, so CurrentBeff and the plot index
            ' below get a valid index.
            If cmbStation.SelectedIndex = -1 Then cmbStation.SelectedIndex = 0
            sectionResults.CurrentBeff = cmbStation.SelectedIndex
            sectionResults.Draw("Holorib")
            If cmbLoad.SelectedIndex >= 0 And cmbStation.SelectedIndex >= 0 Then
                Dim pd As ZalneLix.PlotData
                ' PlotDataList is flat and grouped by load, then by station; with 5 stations, load
                ' 2 and station 3 give entry 2*5+3 = 13.
                pd = beam.CompositeBeam.Beam.PlotDataList(cmbLoad.SelectedIndex * beam.CompositeBeam.Beam.Stations + cmbStation.SelectedIndex)
                sectionResults.CreateGraph(pd.Points)
            End If
            ' CurrentBeff follows the station only during this paint and goes back to 0 after it.
            sectionResults.CurrentBeff = 0
        End If
    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the results control 20 pixels narrower than the form.
        BeamSectionResults1.Width = Me.Width - 20
    End Sub

    Private Sub frmStressDist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'add data to cmbStations 
        Dim i As Integer
        Dim name As String


        For i = 0 To beam.CompositeBeam.Beam.Loads.Count - 1
            name = beam.CompositeBeam.Beam.Loads(i)
            cmbLoad.Items.Add(name)
        Next

        Dim Location As Double
        If Not (beam Is Nothing) Then
            Location = beam.CompositeBeam.Beam.StartingLoc
            ' Each label adds the lengths of all earlier stations to StartingLoc; a start of 0
            ' with lengths 150 and 150 gives 0 cm, 150 cm and 300 cm. The last station adds no
            ' length.
            For i = 1 To beam.CompositeBeam.Beam.Stations
                cmbStation.Items.Add(Math.Round(Location, 3) & " " & "cm")
                If i < beam.CompositeBeam.Beam.Stations Then
                    Location += beam.CompositeBeam.Beam.StationLengths(i - 1)
                End If
            Next

            GetLocale()
        End If
    End Sub

    Private Sub cmbLoad_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLoad.DropDownClosed
        Dim stationIndex As Integer
        stationIndex = cmbStation.SelectedIndex
        ' Clearing and restoring the index raises SelectedIndexChanged twice, so Draw runs even
        ' when the station is unchanged.
        cmbStation.SelectedIndex = -1
        cmbStation.SelectedIndex = stationIndex
        BeamSectionResults1.Focus()
    End Sub

    Private Sub cmbLoad_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLoad.SelectedIndexChanged
        ' If the station was already 0, setting it raises no event, so the explicit Draw below is
        ' still needed.
        If (cmbStation.Items.Count > 0) Then cmbStation.SelectedIndex = 0
        Draw()
    End Sub

    Private Sub cmbStation_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbStation.DropDownClosed
        sectionResults = BeamSectionResults1
        sectionResults.beam = beam.CompositeBeam
        sectionResults.Draw("Holorib")
        BeamSectionResults1.Focus()
    End Sub

    Private Sub cmbStation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbStation.SelectedIndexChanged
        Draw()
    End Sub

    Private Sub Draw()
        sectionResults = BeamSectionResults1
        sectionResults.beam = beam.CompositeBeam
        If cmbLoad.SelectedIndex >= 0 And cmbStation.SelectedIndex >= 0 Then
            Dim pd As ZalneLix.PlotData
            pd = beam.CompositeBeam.Beam.PlotDataList(cmbLoad.SelectedIndex * beam.CompositeBeam.Beam.Stations + cmbStation.SelectedIndex)
            sectionResults.CreateGraph(pd.Points)
        End If
        sectionResults.Draw("Holorib")
        sectionResults.Refresh()
    End Sub

    Private Sub GetLocale()
        ' The form title is looked up by the form's name and the load label by its control name.
        Me.Text = MainForm.resMan.GetString(Me.Name, MainForm.language)

        lblLoad.Text = MainForm.resMan.GetString(lblLoad.Name, MainForm.language)
        lblStation.Text = MainForm.resMan.GetString("lblStation", MainForm.language)
    End Sub

    Private Sub frmStressDist_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If cmbLoad.Items.Count > 0 Then
            ' Selecting here raises SelectedIndexChanged, which produces the form's first Draw.
            cmbLoad.SelectedIndex = 0
        End If

        If cmbStation.Items.Count > 0 Then
            cmbStation.SelectedIndex = 0
        End If
    End Sub
End Class
