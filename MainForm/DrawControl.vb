''' <summary>
''' Exposes viewer commands (views, zoom and pan, render modes, projection and selection) to the
''' hosting forms, and forwards each one unchanged to a single ActionDispatcher instance. The
''' hosting forms point that dispatcher at this control's OpenGLControlProfessional1 on Load. The
''' control also re-raises the viewer's mouse-down as its own event and passes its own invalidations
''' on to the viewer. cngColor uses that invalidation path to flash an entity.
''' </summary>
Public Class DrawControl
    ''' <summary>
    ''' Created together with the control and exposed publicly, so each hosting form can assign the
    ''' viewer to it before any forwarded command is used.
    ''' </summary>
    Public ActionDispatcher As New ActionDispatcher

    Public Sub InvertSelection()
        ActionDispatcher.InvertSelection()
    End Sub
    Private Sub SynchronizeProperties(ByVal count As Integer)
        ActionDispatcher.SynchronizeProperties(count)
    End Sub
    Public Sub ZoomFit()
        ActionDispatcher.ZoomFit()
    End Sub
    Public Sub IsoView()
        ActionDispatcher.IsoView()
    End Sub
    Public Sub Origin()
        ActionDispatcher.Origin()
    End Sub
    Public Sub Box()
        ActionDispatcher.Box()
    End Sub
    Public Sub FrontView()
        ActionDispatcher.FrontView()
    End Sub
    Public Sub SideView()
        ActionDispatcher.SideView()
    End Sub
    Public Sub TopView()
        ActionDispatcher.TopView()
    End Sub
    Public Sub Zoom()
        ActionDispatcher.Zoom()
    End Sub
    Public Sub Pan()
        ActionDispatcher.Pan()
    End Sub
    Public Sub Rotate()
        ActionDispatcher.Rotate()
    End Sub
    Public Sub ZoomWindow()
        ActionDispatcher.ZoomWindow()
    End Sub
    Public Sub Wireframe()
        ActionDispatcher.Wireframe()
    End Sub
    Public Sub Shaded()
        ActionDispatcher.Shaded()
    End Sub
    Public Sub ShadedAndEdges()
        ActionDispatcher.ShadedAndEdges()
    End Sub
    Public Sub Parallel()
        ActionDispatcher.Parallel()
    End Sub
    Public Sub Perspective()
        ActionDispatcher.Perspective()
    End Sub
    Public Sub selectVisibleByPick()
        ActionDispatcher.selectVisibleByPick()
    End Sub
    Public Sub SelectVisibleByBox()
        ActionDispatcher.SelectVisibleByBox()
    End Sub
    Public Sub selectByPick()
        ActionDispatcher.selectByPick()
    End Sub
    Public Sub SelectByBox()
        ActionDispatcher.SelectByBox()
    End Sub
    Public Sub ClearSelection()
        ActionDispatcher.ClearSelection()
    End Sub
    Public Sub StopSelection()
        ActionDispatcher.StopSelection()
    End Sub
    Public Sub StopTrans()
        ActionDispatcher.StopTrans()
    End Sub
    Public Sub reload(ByVal ActiveFormMode As Integer, ByVal OtherFormMode As Integer)
        ActionDispatcher.reload(ActiveFormMode, OtherFormMode)
    End Sub
    ''' <summary>
    ''' OnMouseDown raises this control's MouseDown event with the viewer's arguments, so handlers
    ''' attached to DrawControl also receive clicks made on the embedded viewer.
    ''' </summary>
    Private Sub OpenGLControlProfessional1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OpenGLControlProfessional1.MouseDown
        MyBase.OnMouseDown(e)
    End Sub
    ''' <summary>
    ''' Passes an invalidation on to the viewer, which Mono's Refresh of the hosting form does not reach.
    ''' </summary>
    Private Sub DrawControl_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated
        OpenGLControlProfessional1.Invalidate()
    End Sub

    ''' <summary>
    ''' Flashes entity number item: it saves the color, paints the entity magenta and refreshes so
    ''' the magenta is drawn, then puts the saved color back and refreshes again. Each Refresh
    ''' raises Invalidated, which reaches the viewer through the handler above.
    ''' </summary>
    Sub cngColor(ByVal item As Integer)
        Dim oldColor As Color
        Dim tmpEntity As CustomOpenGL.CustomEntity
        ' CType throws InvalidCastException if the item at this index is not a CustomEntity.
        tmpEntity = CType(OpenGLControlProfessional1.entities.Item(item), CustomOpenGL.CustomEntity)
        oldColor = tmpEntity.Color
        tmpEntity.ChangeColor(Color.Magenta)
        Me.Refresh()
        tmpEntity = CType(OpenGLControlProfessional1.entities.Item(item), CustomOpenGL.CustomEntity)
        tmpEntity.ChangeColor(oldColor)
        Me.Refresh()
    End Sub
End Class
