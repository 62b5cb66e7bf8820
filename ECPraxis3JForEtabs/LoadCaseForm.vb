' Shows the caller's load case names as a checklist and returns the checked ones in the same
' LoadCases list, so LoadCases must be assigned before the form loads. On load it fills the list
' box and empties LoadCases, and OK adds the checked names back. Closing is refused while
' LoadCases is empty, unless the Cancel button set the cancel flag. Titles and button captions
' come from file-based "Languages" resources in Greek or English.
Imports System.Resources
Imports System.Globalization

Public Class LoadCaseForm

    Public LoadCases As ArrayList
    ''' <summary>
    ''' Set by FormClosing and used there to cancel the close.
    ''' </summary>
    Private Oktoclose As Boolean = True
    Private resMan As ResourceManager
    Public LanguageIsGreek As Boolean
    Public language As CultureInfo

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub LoadCaseForm_FormClosing(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        ' The Cancel button skips the selection check, so the form can close with nothing chosen.
        If cancel Then
            Exit Sub
        End If

        ' LoadCases was emptied on load, so zero here means OK added no checked name; the close is
        ' blocked with a warning.
        If LoadCases.Count = 0 Then
            '--- No at least 1 load case selected
            Oktoclose = False
            MessageBox.Show(resMan.GetString("SelectedLoads", language), resMan.GetString("Warning", language), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Oktoclose = True
        End If

        e.Cancel = Not Oktoclose

    End Sub

    Private Sub LoadCaseForm_Load(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CurrentControl As Control = New Control

        '--- Load the language resource file
        resMan = ResourceManager.CreateFileBasedResourceManager("Languages", My.Application.Info.DirectoryPath, Nothing)
        If LanguageIsGreek Then
            language = New CultureInfo("el")
        Else
            language = New CultureInfo("en")
        End If

        Me.Text = resMan.GetString(Me.Name, language)

        ' Only top-level Buttons are translated, each by its control name as the resource key;
        ' other controls keep their designer text.
        For Each CurrentControl In Me.Controls
            If CurrentControl.GetType.Name = "Button" Then
                CurrentControl.Text = resMan.GetString(CurrentControl.Name, language)
            End If
        Next CurrentControl

        ' Once copied into the list box, LoadCases is cleared so it can hold only the names
        ' checked at OK.
        For Each str As String In LoadCases
            CheckedListBox1.Items.Add(str)
        Next


        '--- Clear given arraylist
        LoadCases.Clear()

    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click

        Dim count As Integer

        For count = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(count, True)

        Next

    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click

        Dim count As Integer

        For count = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(count, False)

        Next

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim count As Integer

        For count = 0 To CheckedListBox1.Items.Count - 1
            ' IndexOf gives -1 for an index that is not checked.
            If CheckedListBox1.CheckedIndices.IndexOf(count) >= 0 Then
                LoadCases.Add(CheckedListBox1.Items(count).ToString)
            End If
        Next
        ' Set here, after the list is filled: Mono closes a dialog as soon as its DialogResult is set.
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Set only by the Cancel button and read in FormClosing.
    ''' </summary>
    Private cancel As Boolean = False

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        cancel = True
        Me.Close()

    End Sub


End Class
