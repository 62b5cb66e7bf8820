Option Compare Text
Imports ModelDB

''' <summary>
''' Edits the composite section data (BeamSectionGeometry) of the selected composite members
''' (indexes in Model.LinearMemberList) in one grid: a value set there is set on every member.
''' </summary>
Public Class frmBeamSectionGeometry
    Public indexes As ArrayList

    Private Sub frmBeamSectionGeometry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = MainForm.resMan.GetString(Me.Name, MainForm.language)
        ZalneLix.NewPropertyDescriptor.PropIsReadOnly = False
        Threading.Thread.CurrentThread.CurrentUICulture = MainForm.language
        Dim sections As New ArrayList
        For Each i As Integer In indexes
            sections.Add(CType(MainForm.Model.LinearMemberList(i), LinearMember).CompositeBeam.BeamSectionGeometry)
        Next
        pgdSection.SelectedObjects = sections.ToArray()
    End Sub
End Class
