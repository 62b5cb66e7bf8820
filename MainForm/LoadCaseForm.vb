' A dialog where the user ticks load cases from a list the caller puts in LoadCases, then ticks
' which of those are long-term. Load copies the incoming list to AllLoadCases, fills the first
' list box and empties LoadCases, so that OK can refill it with only the selection. The second
' list box shows the ticked entries of the first and is rebuilt after each mouse or space release.
' Closing is refused while no case is selected, unless Cancel was pressed.
Option Compare Text
Imports System.Resources
Public Class LoadCaseForm
    Public LoadCases As ArrayList
    Dim AllLoadCases As ArrayList
    Public LongTermCases As New ArrayList
    Dim Oktoclose As Boolean = True
    Dim resMan As ResourceManager
    Dim cancel As Boolean = False
    Private Sub LoadCaseForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancel skips the selection check, so the form closes even with LoadCases empty.
        If cancel Then
            MainForm.cmdCancel.Visible = False
            Exit Sub
        End If
        ' LoadCases was emptied on Load, so closing by any route other than a successful OK or
        ' Cancel lands here and is refused.
        If LoadCases.Count = 0 Then
            Oktoclose = False
            MessageBox.Show(resMan.GetString("SelectedLoads", MainForm.language), resMan.GetString("Warning", MainForm.language), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Oktoclose = True
        End If
        e.Cancel = Not Oktoclose
    End Sub
    Private Sub LoadCaseForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If resMan IsNot Nothing Then resMan.ReleaseAllResources()
    End Sub
    Private Sub LoadCaseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ctr As Control
        Dim textname As String
        resMan = ResourceManager.CreateFileBasedResourceManager("Languages", My.Application.Info.DirectoryPath, Nothing)
        Me.Text = resMan.GetString(Me.Name, MainForm.language)
        For Each ctr In Me.Controls
            If ctr.GetType().Name = "Button" Or ctr.GetType().Name = "Label" Then ctr.Text = resMan.GetString(ctr.Name, MainForm.language)
        Next
        ' The copy keeps the same order as the list box items, so index i in CheckedListBox1 and
        ' in AllLoadCases name the same case.
        AllLoadCases = LoadCases.Clone
        For Each textname In LoadCases
            CheckedListBox1.Items.Add(textname)
        Next textname
        LoadCases.Clear()
    End Sub


    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Dim i As Integer
        CheckedListBox2.Items.Clear()
        For i = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, True)
            ' Select all rebuilds the long-term list with every case, each unticked.
            CheckedListBox2.Items.Add(CheckedListBox1.Items(i), False)
        Next

    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Dim i As Integer
        For i = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, False)
        Next
        CheckedListBox2.Items.Clear()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim i As Integer
        For i = 0 To CheckedListBox1.Items.Count - 1
            ' Selection goes by position: with three cases and items 0 and 2 ticked, LoadCases
            ' receives AllLoadCases(0) and AllLoadCases(2).
            If CheckedListBox1.CheckedIndices.IndexOf(i) >= 0 Then LoadCases.Add(CStr(AllLoadCases(i)))
            ' Long-term cases are matched by their text against the ticked items of the second
            ' list, which only ever holds entries copied from ticked items of the first.
            If CheckedListBox2.CheckedItems.Contains(CStr(AllLoadCases(i))) Then LongTermCases.Add(CStr(AllLoadCases(i)))
        Next
        ' The dialog result is set once the lists are filled: Mono runs FormClosing, which checks
        ' LoadCases, as soon as a button's DialogResult is set, before the button's Click.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Set before Close so FormClosing takes the early exit.
        cancel = True
        Me.Close()
    End Sub


    ''' <summary>
    ''' CheckedListBox2 is rebuilt on mouse or space release, after the item has been toggled. The
    ''' rebuild clears any long-term ticks.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckedListBox1.MouseUp
        Dim i As Integer
        CheckedListBox2.Items.Clear()
        For i = 0 To CheckedListBox1.Items.Count - 1
            ' Rebuilding from scratch keeps the second list in the first list's order.
            If CheckedListBox1.CheckedIndices.IndexOf(i) >= 0 Then CheckedListBox2.Items.Add(AllLoadCases(i))
        Next i
    End Sub

    Private Sub CheckedListBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CheckedListBox1.KeyUp
        ' Passing Nothing works because the mouse handler never reads its event arguments.
        If e.KeyCode = Keys.Space Then CheckedListBox1_SelectedValueChanged(sender, Nothing)
    End Sub
End Class
