Option Compare Text
Imports ModelDB

''' <summary>
''' Select by section: lists the sections the frames (Type "Frame") or the areas (Type "Area") use;
''' OK puts the selection indexes (nodes first, then members, then areas) of every object with a
''' ticked section in indexes, which MainForm selects. Cancel leaves indexes empty.
''' </summary>
Public Class frmSection
    Public Type As String
    Public indexes As New ArrayList

    Private Sub frmSection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = MainForm.resMan.GetString(Me.Name, MainForm.language)
        For Each c As Control In Me.Controls
            If c.GetType.Name = "Label" Or c.GetType.Name = "Button" Then c.Text = MainForm.resMan.GetString(c.Name, MainForm.language)
        Next
        Dim names As New ArrayList
        For i As Integer = 0 To Count() - 1
            If Not names.Contains(SectionOf(i)) Then names.Add(SectionOf(i))
        Next
        names.Sort()
        For Each name As String In names
            chlSections.Items.Add(name)
        Next
    End Sub

    Private Function Count() As Integer
        If Type = "Frame" Then Return MainForm.Model.LinearMemberList.Count
        Return MainForm.Model.AreaElementList.Count
    End Function

    Private Function SectionOf(ByVal i As Integer) As String
        If Type = "Frame" Then Return CType(MainForm.Model.LinearMemberList(i), LinearMember).Section.Name
        Return CType(MainForm.Model.AreaElementList(i), AreaElement).Section
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Members follow the nodes in the entity list, and areas follow the members.
        Dim offset As Integer = MainForm.Model.Nodes.Count
        If Type <> "Frame" Then offset += MainForm.Model.LinearMemberList.Count
        For i As Integer = 0 To Count() - 1
            If chlSections.CheckedItems.Contains(SectionOf(i)) Then indexes.Add(i + offset)
        Next
    End Sub
End Class
