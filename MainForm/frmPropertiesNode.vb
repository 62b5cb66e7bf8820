' Fills a node properties dialog. On load, label captions are translated. The caller then sets
' SelectedObject and calls SetData, which copies the node's story, label, coordinates and six
' restraint flags into the controls.
Option Compare Text
Public Class frmPropertiesNode
    Public SelectedObject As Object
    Dim currentNode As ModelDB.Node
    Private Sub frmPropertiesNode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetLocale()
    End Sub
    Private Sub GetLocale()
        Me.Text = MainForm.resMan.GetString("ObjectProperties", MainForm.language)
        For Each ctrl As Control In Me.Controls
            ' Option Compare Text makes both tests case-insensitive. Labels tagged "No" keep their
            ' designer text, and only top-level controls are visited.
            If ctrl.GetType().Name = "Label" And Not (ctrl.Tag = "No") Then
                ctrl.Text = MainForm.resMan.GetString(ctrl.Name, MainForm.language)
            End If
        Next
    End Sub
    Public Sub SetData()
        ' SelectedObject must already hold a ModelDB.Node, or this conversion fails.
        currentNode = SelectedObject
        txtStory.Text = currentNode.Story.Name
        txtLabel.Text = currentNode.Label
        ' Coordinates show three decimals, so an X of 1.23456 displays as 1.235.
        txtIX.Text = Math.Round(currentNode.X, 3)
        txtIY.Text = Math.Round(currentNode.Y, 3)
        txtIZ.Text = Math.Round(currentNode.Z, 3)
        chkIRX.Checked = currentNode.NodeRestraints.RX
        chkIRY.Checked = currentNode.NodeRestraints.RY
        chkIRZ.Checked = currentNode.NodeRestraints.RZ
        chkIUX.Checked = currentNode.NodeRestraints.UX
        chkIUY.Checked = currentNode.NodeRestraints.UY
        chkIUZ.Checked = currentNode.NodeRestraints.UZ
    End Sub
End Class
