Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports ModelDB
Imports Xunit

''' <summary>
''' The main window as the program starts it: its default instance (which the other forms read as
''' MainForm.X) on a thread of its own with a message loop. Without a licence it opens the demo
''' building. The tests click its menu items and tool buttons on that thread; a timer there answers
''' each modal dialog once, after its tick (so that a dialog the answer opens gets its own): message
''' boxes with OK or Yes, other dialogs with Answer.
''' </summary>
Public Class MainFormTests
    Implements IClassFixture(Of MainFormTests.Closing)
    Private Shared Answer As Action(Of Form)
    Private Shared ReadOnly Answered As New List(Of Form)
    Private Shared Running As Boolean
    Private Shared f As Global.MainForm.MainForm, ui As Thread

    ''' <summary>
    ''' Started at first use, not by a type initializer, which would hold back the dialog timer's
    ''' calls into this class while the start waits for the window.
    ''' </summary>
    Private Shared ReadOnly Property Main As Global.MainForm.MainForm
        Get
            If f Is Nothing Then Start()
            Return f
        End Get
    End Property

    Private Shared Sub Start()
        Dim ready As New ManualResetEvent(False)
        ui = New Thread(Sub()
                        Dim forms As Object = GetType(Global.MainForm.MainForm).Assembly.GetType("MainForm.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                        f = CType(forms.GetType().GetProperty("MainForm").GetValue(forms), Global.MainForm.MainForm)
                        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
                        AddHandler timer.Tick, AddressOf AnswerDialogs
                        timer.Start()
                        AddHandler f.Shown, Sub() ready.Set()
                        Application.Run(f)
                    End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        Assert.True(ready.WaitOne(120000), "The main window did not come up.")
    End Sub

    ''' <summary>
    ''' After the tests the window is closed as the user closes it (the question to save the changes
    ''' answered No), so that Mono's forms are let go while the display is there.
    ''' </summary>
    Public Class Closing
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
            If f Is Nothing Then Exit Sub
            f.Invoke(New MethodInvoker(AddressOf f.Close))
            ui.Join(60000)
        End Sub
    End Class

    Private Shared Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each d As Form In New ArrayList(Application.OpenForms)
            If Not d.Modal Or Answered.Contains(d) Then Continue For
            Dim reply As Action(Of Form) = Answer
            If d.GetType().Name = "MessageBoxForm" Then
                reply = Nothing
                For Each b As Button In d.Controls.OfType(Of Button)()
                    If b.Text = "OK" Or b.Text = If(Running, "Yes", "No") Then reply = Sub(box) b.PerformClick()
                Next
            End If
            If reply Is Nothing Then Continue For
            Answered.Add(d)
            d.BeginInvoke(New MethodInvoker(Sub() reply(d)))
        Next
    End Sub

    ''' <summary>
    ''' Runs the steps on the window's thread, as its message loop would run a click. Questions are
    ''' answered Yes here, and No otherwise: when the test program ends, to "save the changes?".
    ''' </summary>
    Private Shared Sub Run(ByVal steps As Action)
        Dim window As Global.MainForm.MainForm = Main
        Running = True
        Try
            window.Invoke(steps)
        Finally
            Running = False
            Answer = Nothing
        End Try
    End Sub

    Private Shared Function Member(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(owner)
    End Function

    Private Shared Function Item(ByVal name As String) As Object
        Return Member(Main, name)
    End Function

    Private Shared Sub Click(ByVal name As String)
        CType(Item(name), ToolStripItem).PerformClick()
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal d As Form, ByVal name As String) As T
        Return CType(d.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Without a licence the program opens the demo building and draws it in the 3D and Stories windows.
    ''' </summary>
    <Fact> Public Sub StartsOnTheDemoBuildingAndDrawsIt()
        Run(Sub()
                Assert.True(CBool(GetType(Global.MainForm.MainForm).GetMethod("DemoBuildingIsOpen", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, Nothing)))
                For Each window As String In {"Form1", "Form2"}
                    Assert.NotEmpty(CType(Member(Member(Item(window), "DrawControl1"), "OpenGLControlProfessional1"), CustomOpenGL.OpenGLControl).entities)
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' Design → Composite Beam Design on the demo building: the chosen (and long-term) load cases reach every
    ''' composite beam, each is checked and drawn red or green, the model is locked and the results
    ''' window lists the beams. Unlocking clears the results and draws the failed beams yellow. While it
    ''' runs, Cancel is in the window.
    ''' </summary>
    <Fact> Public Sub CompositeBeamDesignRunsAsTheMenuDrivesIt()
        Dim listed As Integer = -1, cancelShown As Boolean
        Answer = Sub(d)
                     If TypeOf d Is Global.MainForm.LoadCaseForm Then
                         Dim cancel As Button = CType(Item("cmdCancel"), Button)
                         cancelShown = cancel.Visible And Main.ClientRectangle.Contains(cancel.Bounds)
                         Dim cases As CheckedListBox = Find(Of CheckedListBox)(d, "CheckedListBox1")
                         For Each name As String In {"DEAD", "LIVE", "COMB1"}
                             cases.SetItemChecked(cases.Items.IndexOf(name), True)
                         Next
                         Find(Of CheckedListBox)(d, "CheckedListBox2").Items.Add("DEAD", True)
                         Find(Of Button)(d, "cmdOK").PerformClick()
                     ElseIf TypeOf d Is Global.MainForm.frmCompBeamDesign Then
                         listed = Find(Of ComboBox)(d, "ComboBox1").Items.Count
                         d.Close()
                     End If
                 End Sub
        Run(Sub()
                Click("tsbItemCompBeamDesign")
                Dim composite = Main.Model.LinearMemberList.Cast(Of LinearMember)().Where(Function(lm) lm.IsComposite).ToList()
                Assert.NotEmpty(composite)
                Assert.Equal(composite.Count, listed)
                Assert.True(cancelShown)
                Assert.Equal(composite.Count, Main.Model.DesignedCompositeBeams.Count)
                Assert.True(Main.Model.ModelLocked And CType(Item("tsbLockModel"), ToolStripButton).Checked)
                Assert.False(CType(Item("mnuAssign"), ToolStripMenuItem).Enabled)
                Dim failed = composite.Where(Function(lm) lm.CompositeBeam.Beam.HasFailed).ToList()
                For Each lm As LinearMember In composite
                    Assert.Equal(New ArrayList({"DEAD", "LIVE", "COMB1"}), lm.CompositeBeam.Beam.Loads)
                    Assert.Equal(New ArrayList({"DEAD"}), lm.CompositeBeam.Beam.LongTermLoads)
                    Dim bar As CustomOpenGL.Bar = Main.entities(Main.Model.Nodes.Count + Main.Model.LinearMemberList.IndexOf(lm))
                    Assert.Equal(If(failed.Contains(lm), Drawing.Color.Red, Drawing.Color.DarkGreen), bar.defaultColor)
                Next

                Click("tsbLockModel")
                Assert.False(Main.Model.ModelLocked Or Main.Model.CompositeBeamDesignComplete)
                For Each lm As LinearMember In failed
                    Assert.False(lm.CompositeBeam.Beam.HasFailed)
                    Assert.Equal(Drawing.Color.Yellow, CType(Main.entities(Main.Model.Nodes.Count + Main.Model.LinearMemberList.IndexOf(lm)), CustomOpenGL.Bar).defaultColor)
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' Select → Beams twice, Frame Section through frmSection, then the invert and clear buttons;
    ''' Select → All is drawn at once (dark violet on the screen).
    ''' </summary>
    <Fact> Public Sub SelectionCommandsSelectByTypeAndSection()
        Answer = Sub(d)
                     Dim sections As CheckedListBox = Find(Of CheckedListBox)(d, "chlSections")
                     sections.SetItemChecked(sections.Items.IndexOf("IPE400"), True)
                     Find(Of Button)(d, "cmdOK").PerformClick()
                 End Sub
        Run(Sub()
                Dim members = Main.Model.LinearMemberList.Cast(Of LinearMember)().ToList()
                Dim view As ArrayList = CType(Member(Member(Item("Form1"), "DrawControl1"), "OpenGLControlProfessional1"), CustomOpenGL.OpenGLControl).entities
                Click("mnuItemBeams")
                Assert.True(members.All(Function(lm) lm.IsSelected = (lm.Type = "Beam")))
                Click("mnuItemBeams")
                Assert.DoesNotContain(members, Function(lm) lm.IsSelected)
                Click("mnuItemFrameSection")
                Assert.True(members.All(Function(lm) lm.IsSelected = (lm.Section.Name = "IPE400")))
                Click("tsbInvertSelection")
                Assert.True(members.All(Function(lm) lm.IsSelected = (lm.Section.Name <> "IPE400")))
                Assert.True(members.All(Function(lm) CType(view(Main.Model.Nodes.Count + members.IndexOf(lm)), CustomOpenGL.CustomEntity).Selected = lm.IsSelected))
                Click("tsbClearSelection")
                Assert.DoesNotContain(members, Function(lm) lm.IsSelected)
                Assert.DoesNotContain(view.Cast(Of CustomOpenGL.CustomEntity)(), Function(en) en.Selected)
                Dim viewer As Control = CType(Member(Member(Item("Form1"), "DrawControl1"), "OpenGLControlProfessional1"), Control)
                viewer.Invalidate()
                Application.DoEvents()
                Click("mnuItemAll")
                Application.DoEvents()
                Dim shown As New Drawing.Bitmap(viewer.Width, viewer.Height)
                Drawing.Graphics.FromImage(shown).CopyFromScreen(viewer.PointToScreen(Drawing.Point.Empty), Drawing.Point.Empty, viewer.Size)
                Assert.Contains(Enumerable.Range(0, shown.Width * shown.Height).Select(Function(i) shown.GetPixel(i Mod shown.Width, i \ shown.Width)), Function(c) c.R > c.G + 30 And c.B > c.G + 50)
                Click("tsbClearSelection")
            End Sub)
    End Sub

    ''' <summary>
    ''' Select → Area Type → Deck, then Assign → Area Element: slab, and back to deck.
    ''' </summary>
    <Fact> Public Sub AreaElementAssignsTheSelectedAreasType()
        Dim areas = Main.Model.AreaElementList.Cast(Of AreaElement)().ToList()
        Dim assign = Sub(type As Integer)
                         Answer = Sub(d)
                                      Find(Of ComboBox)(d, "cmbSectionType").SelectedIndex = type - 1
                                      Find(Of Button)(d, "cmdOK").PerformClick()
                                  End Sub
                         Click("mnuItemAreaElement")
                     End Sub
        Run(Sub()
                Click("tsbClearSelection")
                Click("mnuItemDeck")
                Assert.True(areas.All(Function(a) a.IsSelected))
                assign(eAreaElementSectionType.Slab)
                Assert.True(areas.All(Function(a) a.SectionType = eAreaElementSectionType.Slab And a.DeckGeometry Is Nothing And Not a.SlabGeometry.CompositeSlab))
                assign(eAreaElementSectionType.Decking)
                Assert.True(areas.All(Function(a) a.SectionType = eAreaElementSectionType.Decking And a.DeckGeometry IsNot Nothing And a.SlabGeometry.CompositeSlab))
                Click("tsbClearSelection")
            End Sub)
    End Sub

    ''' <summary>
    ''' The lock button, and a project saved with beams selected opens with nothing selected.
    ''' </summary>
    <Fact> Public Sub LockButtonLocksAndUnlocksTheModel()
        Dim fileName As FieldInfo = GetType(Global.MainForm.MainForm).GetField("CurrentECPFileName", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim open = Sub(file As String) GetType(Global.MainForm.MainForm).GetMethod("OpenECPFile", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, {file})
        Run(Sub()
                Dim assignMenu As ToolStripMenuItem = CType(Item("mnuAssign"), ToolStripMenuItem)
                Click("tsbLockModel")
                Assert.True(Main.Model.ModelLocked)
                Assert.False(assignMenu.Enabled)
                Click("tsbLockModel")
                Assert.False(Main.Model.ModelLocked)
                Assert.True(assignMenu.Enabled)

                Dim demo As String = CStr(fileName.GetValue(Main)), saved As String = IO.Path.GetTempFileName()
                fileName.SetValue(Main, saved)
                Click("mnuItemBeams")
                CType(Main.Model.Nodes(0), Node).X = -0.4
                Click("mnuItemSave")
                Click("mnuItemBeams")
                open(saved)
                Assert.DoesNotContain(Main.Model.LinearMemberList.Cast(Of LinearMember)(), Function(lm) lm.IsSelected)
                ' With a joint moved to x = -0.4 the extent, 32.4 × 18 × 11, is measured as it is.
                Assert.Equal(Math.Sqrt(32.4 ^ 2 + 18 ^ 2 + 11 ^ 2), Model.MaxModelDistance, 6)
                ' A save that fails (here into a file, not a folder) keeps the changes marked.
                Dim changed As FieldInfo = GetType(Global.MainForm.MainForm).GetField("ECPFileChanged", BindingFlags.NonPublic Or BindingFlags.Instance)
                changed.SetValue(Main, True)
                fileName.SetValue(Main, IO.Path.Combine(saved, "x.ecp"))
                Click("mnuItemSave")
                Assert.True(CBool(changed.GetValue(Main)))
                open(demo)
                IO.File.Delete(saved)
            End Sub)
    End Sub

    ''' <summary>
    ''' A beam across a ramp that rises along Y, z = 3 + y/2, lies on it and is linked to it.
    ''' </summary>
    <Fact> Public Sub BeamOnAreaLinksABeamOnAnInclinedRamp()
        Dim p = Function(x As Double, y As Double, z As Double) New Node With {.X = x, .Y = y, .Z = z}
        Dim story As New Story({"STORY1", 4.0})
        Dim beam As New LinearMember With {.Type = "Beam", .Story = story, .INode = p(0, 2, 4), .JNode = p(5, 2, 4)}
        Dim ramp As New AreaElement With {.Story = "STORY1", .AreaType = "Ramp"}
        ramp.NodesList.AddRange({p(0, 0, 3), p(5, 0, 3), p(5, 4, 5), p(0, 4, 5)})
        Run(Sub()
                Dim demo As Model = Main.Model
                Main.Model = New Model With {.LinearMemberList = New ArrayList({beam}), .AreaElementList = New ArrayList({ramp})}
                Try
                    GetType(Global.MainForm.MainForm).GetMethod("BeamOnArea", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, Nothing)
                Finally
                    Main.Model = demo
                End Try
            End Sub)
        Assert.Equal({0, 0}, {beam.INode.Area, beam.JNode.Area})
        Assert.Equal(New ArrayList({0}), ramp.BeamList)
    End Sub
End Class
