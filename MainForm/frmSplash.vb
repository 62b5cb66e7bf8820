''' <summary>
''' The start-up screen, shown modally by MainForm_Load: the program's title and what it does. It
''' closes itself after a moment, or on a click.
''' </summary>
Public Class frmSplash

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitle.Text = MainForm.Text
        lblAboutProgram.Text = MainForm.resMan.GetString(lblAboutProgram.Name, MainForm.language)
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        Close()
    End Sub

    Private Sub frmSplash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click, lblTitle.Click, lblAboutProgram.Click
        Close()
    End Sub
End Class
