''' <summary>
''' On load, connects the embedded DrawControl's dispatcher to its viewer and sets a gradient
''' background with a black bottom.
''' </summary>
Public Class Form1

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Each DrawControl command forwards to this dispatcher, so this gives those commands this
        ' form's viewer to act on.
        DrawControl1.ActionDispatcher.OpenGLControlProfessional1 = DrawControl1.OpenGLControlProfessional1
        DrawControl1.OpenGLControlProfessional1.BackgroundMode = CustomOpenGL.OpenGLControl.backgroundType.BackgroundGradient
        DrawControl1.OpenGLControlProfessional1.BackgroundBottomColor = Color.Black
    End Sub
End Class
