' A Windows form that fills its fields from MainForm.Model.ModelOptions when it loads and writes
' the edited name, date and comments back there when it closes.
Option Compare Text
Imports System.Data.OleDb
''' <summary>
''' Μια Windows Form όπου ο χρήστης καταχωρεί το όνομα του έργου, την ημερομηνία και σχόλια
''' </summary>
Public Class frmOptions

    Private Sub frmOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'τα στοιχεία αυτά είναι πεδία της κλάσης Model
        MainForm.Model.ModelOptions.ProjectName = txtProjectName.Text
        MainForm.Model.ModelOptions.ProjectDate = dtpDate.Value
        MainForm.Model.ModelOptions.Comments = txtComments.Text
    End Sub

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetLocale()
        txtProjectName.Text = MainForm.Model.ModelOptions.ProjectName
        txtComments.Text = MainForm.Model.ModelOptions.Comments
        ' A DateTime compared with Nothing equals its default value, so an unset date shows
        ' today's date, which is then saved on closing.
        If MainForm.Model.ModelOptions.ProjectDate = Nothing Then
            dtpDate.Value = DateTime.Now
        Else
            dtpDate.Value = MainForm.Model.ModelOptions.ProjectDate
        End If
    End Sub

    ''' <summary>
    ''' Takes the title and the text of each top-level Label from the resource manager, keyed by
    ''' control name and MainForm.language.
    ''' </summary>
    Private Sub GetLocale()
        Me.Text = MainForm.resMan.GetString(Me.Name, MainForm.language)
        For Each c As Control In Me.Controls
            If c.GetType.Name = "Label" Then
                c.Text = MainForm.resMan.GetString(c.Name, MainForm.language)
            End If
        Next
    End Sub
End Class
