Option Strict Off
Option Explicit On

Public Class frmWaitForm
    Public LanguageisGreek As Boolean
    Public Sub New(ByVal _LanguageisGreek As Boolean)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        LanguageisGreek = _LanguageisGreek
    End Sub
    Private Sub WaitForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This replaces the designer's label text with the resource string for the current
        ' language.
        Label1.Text = MainForm.resMan.GetString("WaitForm", MainForm.language)
    End Sub

End Class
