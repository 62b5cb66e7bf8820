''' <summary>
''' The stud placement window: the steel beam of a composite beam with its shear studs, drawn in 3D
''' by the CompositeForm project (CompositeForm.DrawForm). Each window keeps the beam it was opened with.
''' </summary>
Public Class CompositeForm
    Private beam As ZalneLix.Beam

    Public Sub New(ByVal beam As ZalneLix.Beam)
        InitializeComponent()
        Me.beam = beam
    End Sub

    Private Sub CompositeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Inside this class the name CompositeForm is the form itself, so the CompositeForm project's namespace is
        ' reached through Global.
        Global.CompositeForm.DrawForm.JetComposite(OpenGLControlStandard1, beam)
        OpenGLControlStandard1.LoadTextures()
        OpenGLControlStandard1.UpdateRefinement()
        OpenGLControlStandard1.UpdateModelSize()
        OpenGLControlStandard1.IsoView()
        OpenGLControlStandard1.ZoomFit()
    End Sub
End Class
