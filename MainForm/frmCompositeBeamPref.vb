' Edits composite beam design preferences through a property grid and spreads them across the
' model. At load, the grid object is built from the first linear member's analysis parameters,
' safety factors and material. On close, whatever that member then holds is assigned to every
' other linear member.
Option Compare Text

Public Class frmCompositeBeamPref
    Private lm As ModelDB.LinearMember
    Dim i As Integer
    Private Sub frmCompositeBeamPref_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears the shared read-only flag before the grid is filled.
        ZalneLix.NewPropertyDescriptor.PropIsReadOnly = False
        Text = My.Forms.MainForm.resMan.GetString(Me.Name, My.Forms.MainForm.language)
        Threading.Thread.CurrentThread().CurrentUICulture = My.Forms.MainForm.language

        ' Item(0) requires the model to hold at least one linear member.
        lm = My.Forms.MainForm.Model.LinearMemberList.Item(0)
        pgdCompositeBeam.SelectedObject = New ZalneLix.CompDesignPref _
        (lm.CompositeBeam.Beam.AnalysisParams, lm.CompositeBeam.Beam.Saf_factors, lm.CompositeBeam.Beam.mat)

    End Sub

    Private Sub frmCompositeBeamPref_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Starts at 1 because member 0 is the source; with a single member the loop body never
        ' runs.
        For i = 1 To My.Forms.MainForm.Model.LinearMemberList.Count - 1
            Dim lm2 As ModelDB.LinearMember
            lm2 = My.Forms.MainForm.Model.LinearMemberList.Item(i)

            lm2.CompositeBeam.Beam.AnalysisParams = lm.CompositeBeam.Beam.AnalysisParams
            lm2.CompositeBeam.Beam.Saf_factors = lm.CompositeBeam.Beam.Saf_factors
            lm2.CompositeBeam.Beam.mat = lm.CompositeBeam.Beam.mat

        Next
    End Sub
End Class
