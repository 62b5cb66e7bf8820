Option Compare Text
Imports ModelDB
Imports ZalneLix

''' <summary>
''' Assigns the selected areas (indexes in Model.AreaElementList) a section type, deck, slab or
''' wall, and the deck and slab geometry edited in the grid. The grid starts from the first area's
''' values and edits copies, so Cancel changes nothing.
''' </summary>
Public Class frmAssignArea
    Public indexes As ArrayList
    Private deck As New DeckSectionGeometry(11.6, 1.2, 13.8, 5, 10, DeckType.Floor)
    Private slab As New SlabSectionGeometry

    Private Sub frmAssignArea_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = MainForm.resMan.GetString(Me.Name, MainForm.language)
        For Each c As Control In Me.Controls
            If c.GetType.Name = "Label" Or c.GetType.Name = "Button" Then c.Text = MainForm.resMan.GetString(c.Name, MainForm.language)
        Next
        ' The items follow eAreaElementSectionType: deck 1, slab 2, wall 3.
        cmbSectionType.Items.Add(MainForm.resMan.GetString("mnuItemDeck", MainForm.language))
        cmbSectionType.Items.Add(MainForm.resMan.GetString("mnuItemSlab", MainForm.language))
        cmbSectionType.Items.Add(MainForm.resMan.GetString("mnuItemWall", MainForm.language))
        If indexes.Count > 0 Then
            Dim ae As AreaElement = MainForm.Model.AreaElementList(indexes(0))
            cmbSectionType.SelectedIndex = ae.SectionType - 1
            If ae.DeckGeometry IsNot Nothing Then deck = New DeckSectionGeometry(ae.DeckGeometry.bo, ae.DeckGeometry.bf, ae.DeckGeometry.bb, ae.DeckGeometry.hp, ae.DeckGeometry.t, ae.DeckGeometry.Type)
            slab.d = ae.SlabGeometry.d
        End If
        NewPropertyDescriptor.PropIsReadOnly = False
        Threading.Thread.CurrentThread.CurrentUICulture = MainForm.language
        pgdSection.SelectedObject = New Decking(deck, slab)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If cmbSectionType.SelectedIndex < 0 Then Exit Sub
        For Each i As Integer In indexes
            Dim ae As AreaElement = MainForm.Model.AreaElementList(i)
            ae.SectionType = cmbSectionType.SelectedIndex + 1
            ' As the import does: a deck carries its geometry and a composite slab, a slab neither.
            ae.SlabGeometry.d = slab.d
            ae.SlabGeometry.CompositeSlab = ae.SectionType = eAreaElementSectionType.Decking
            If ae.SectionType = eAreaElementSectionType.Decking Then
                ae.DeckGeometry = New DeckSectionGeometry(deck.bo, deck.bf, deck.bb, deck.hp, deck.t, deck.Type)
            Else
                ae.DeckGeometry = Nothing
            End If
        Next
    End Sub
End Class
