Option Compare Text
Imports ModelDB
''' <summary>
''' Μια Windows Form όπου ο χρήστης ορίζει τα σημεία ολοκήρωσης για ένα συγκεκριμένο γραμμικό μέλος της κατασκευής
''' </summary>
Public Class frmIntegrationPoints
    ''' <summary>
    ''' This must be assigned before the form is shown, because Load reads it.
    ''' </summary>
    Public lm As LinearMember
    Private Sub GetLocale()
        Me.Text = MainForm.resMan.GetString(Me.Name, MainForm.language)
        For Each c As Control In Me.Controls
            ' Buttons are also translated here, so the OK and Cancel captions follow the language.
            If c.GetType.Name = "Label" Or c.GetType.Name = "Button" Then
                c.Text = MainForm.resMan.GetString(c.Name, MainForm.language)
            End If
        Next
    End Sub
    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetLocale()
        TextBox1.Text = lm.Label & "/" & lm.Story.Name

        For Each loc As Double In lm.Locs
            'για κάθε στοιχείο εντός της λίστας lm.Locs προσθέτεται στο checklistbox
            'για κάθε στοιχείο εντός της λίστας lm.LocsToDesign αν το loc υπάρχει στη λίστα προσθέτεται στο λίστα - listbox
            'διαβάζοντας τις λίστες Locs και LocsToDesign είναι δυνατό να αποδοθεί στο πεδίο Checked του checklist box μία κατάσταση
            CheckedListBox1.Items.Add(loc, lm.LocsToDesign.Contains(loc))
            ' The match is by exact Double equality, so a location is shown as selected only if it
            ' is stored with the identical value.
            If lm.LocsToDesign.Contains(loc) Then
                ListBox1.Items.Add(loc)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Item i of CheckedListBox1 is taken as lm.Locs(i), so Locs must not change while the dialog
    ''' is open. Cancel has no handler, so it leaves LocsToDesign untouched.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        lm.LocsToDesign.Clear()
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1

            If CheckedListBox1.CheckedIndices.IndexOf(i) >= 0 Then
                'αν το στοιχείο της λίστας είναι επιλεγμένο προστίθεται στη λίστα
                lm.LocsToDesign.Add(lm.Locs(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' This runs on MouseUp because CheckOnClick has already applied the new check state by then.
    ''' ItemCheck fires before the state changes.
    ''' </summary>
    Private Sub CheckedListBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckedListBox1.MouseUp
        'Διαγραφή των στοιχείων από τη λίστα
        ListBox1.Items.Clear()
        For i As Integer = 0 To CheckedListBox1.Items.Count - 1
            If CheckedListBox1.CheckedIndices.IndexOf(i) >= 0 Then
                'αν το στοιχείο της λίστας είναι επιλεγμένο προστίθεται στη λίστα
                ListBox1.Items.Add(lm.Locs(i))
            End If
        Next
    End Sub

End Class
