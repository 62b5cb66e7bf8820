' Applies one user-entered integration-point count to every member in LinearMemberList, which the
' caller must set before OK; on load the title, labels and buttons are localised.
Option Compare Text

Public Class frmGlobalIntegrationPoints
    Dim lm As ModelDB.LinearMember
    Public LinearMemberList As ArrayList
    Private Sub GetLocale()
        Me.Text = My.Forms.MainForm.resMan.GetString(Me.Name, My.Forms.MainForm.language)
        Dim ctr As Control
        For Each ctr In Me.Controls
            ' Only Labels and Buttons placed directly on the form are translated, each looked up
            ' by its control name.
            If ctr.GetType().Name = "Label" Or ctr.GetType().Name = "Button" Then ctr.Text = My.Forms.MainForm.resMan.GetString(ctr.Name, My.Forms.MainForm.language)
        Next
    End Sub
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        ' Non-numeric or below-3 entries become 3, e.g. "1" becomes "3".
        If IsNumeric(TextBox1.Text) = False Then TextBox1.Text = "3"
        If CInt(TextBox1.Text) < 3 Then TextBox1.Text = "3"
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        For Each lm In Me.LinearMemberList
            lm.SetLocsToDesign(CInt(TextBox1.Text))
        Next
    End Sub

    Private Sub frmGlobalIntegrationPoints_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetLocale()
    End Sub
End Class
