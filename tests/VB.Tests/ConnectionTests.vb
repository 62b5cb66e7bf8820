Imports System.IO
Imports System.Windows.Forms
Imports ECPraxis3JForEtabs
Imports ModelDB
Imports Xunit

''' <summary>
''' The connection jobs of ECPraxis3JForEtabs on the test model, with the connection library's stand-in
''' install folder (stubs/ECPraxis3J/bin/install).
''' </summary>
Public Class ConnectionTests
    Private Shared ReadOnly Install As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(ConnectionTests).Assembly.Location), "..", "..", "..", "..", "..", "stubs", "ECPraxis3J", "bin", "install"))

    ''' <summary>
    ''' Design parameters as MainForm sets them up, writing to a new output folder. The forms read
    ''' the Languages resources from the program's folder; an empty neutral file is put there when
    ''' there is none (every text then stays blank).
    ''' </summary>
    Private Shared Function NewParams() As DesignParameters
        Dim dir As String = New Microsoft.VisualBasic.ApplicationServices.ApplicationBase().Info.DirectoryPath
        If Not File.Exists(Path.Combine(dir, "Languages.resources")) Then
            Using w As New Resources.ResourceWriter(Path.Combine(dir, "Languages.resources"))
            End Using
        End If
        Dim params As New DesignParameters()
        params.LanguageIsGreek = False
        params.ECPraxis3JFolder = Install
        params.UserOptions.OutputFolder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Return params
    End Function

    ''' <summary>
    ''' Answers the dialogs as a user would: the load cases with the given buttons (by default
    ''' every one chosen, then OK); the selected connection's design program started; a message
    ''' closed and counted in the timer's Tag.
    ''' </summary>
    Private Shared Function AnswerDialogs(ByVal ParamArray loadCaseButtons As String()) As Timer
        If loadCaseButtons.Length = 0 Then loadCaseButtons = {"cmdSelectAll", "cmdOK"}
        Dim answered As New List(Of Form)
        Dim t As New Timer With {.Interval = 50, .Tag = 0}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If answered.Contains(f) Then Continue For
                                   answered.Add(f)
                                   ' Clicked from the form's message loop, so that a dialog it opens is
                                   ' answered by a later tick.
                                   If TypeOf f Is LoadCaseForm Then
                                       f.BeginInvoke(Sub() Click(f, loadCaseButtons))
                                   ElseIf TypeOf f Is SingleAnalysis Then
                                       f.BeginInvoke(Sub() Click(f, "cmdStartECPraxis3J"))
                                   ElseIf f.Modal Then
                                       t.Tag += 1
                                       f.BeginInvoke(Sub() f.Close())
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Shared Sub Click(ByVal f As Form, ByVal ParamArray buttons As String())
        For Each b As String In buttons
            CType(f.Controls.Find(b, True)(0), Button).PerformClick()
        Next
    End Sub

    <Fact> Public Sub AutomaticDesignGivesARowPerJointWithTypeBoltsAndCheck()
        Dim m As Model = TestModel.Import()
        Dim params As DesignParameters = NewParams()
        params.current = 0
        Dim auto As New AutomaticAnalysis(m, params)
        auto.CountConnections()
        Assert.Equal(13, params.count)

        Dim t As Timer = AnswerDialogs()
        auto.AutoSolve()
        t.Stop()
        auto.ResultsForm.Close()

        Dim rows As New List(Of String)
        For i As Integer = 0 To params.count - 1
            rows.Add(params.Connections(i, 0) & " | " & params.Connections(i, 1))
            Assert.True(File.Exists(Path.Combine(params.UserOptions.OutputFolder, "mdb", params.Connections(i, 0) & ".mdb")))
            Assert.True(CInt(params.Connections(i, 4)) >= 0)
        Next
        rows.Sort(StringComparer.Ordinal)
        Assert.Equal(New String() {
            "HEB240 - IPE300 - IPE300 [endplate beam column] | EndPlateBeamColumn",
            "HEB240 - IPE300 - L80X8 [bracing 1] | Bracing",
            "HEB240 - IPE300 - SHS120X6 [bracing 1] | Bracing",
            "HEB240 - IPE300 [double cleat] | BeamColumnDoubleCleat",
            "HEB240 - IPE300 [endplate beam column top] | EndPlateBeamColumn",
            "HEB240 - IPE300 [endplate beam column] | EndPlateBeamColumn",
            "HEB240 - IPE400 [double cleat] | BeamColumnDoubleCleat",
            "HEB240 - IPE400 [endplate beam column top] | EndPlateBeamColumn",
            "HEB240 - IPE400 [endplate beam column] | EndPlateBeamColumn",
            "HEB240 - SHS120X6 [bracing 1 base] | Bracing",
            "HEB240 [base] | BasePlate",
            "IPE300 [beam splices] | BeamsCont",
            "IPE300-IPE400 [beam on beam] | BeamOnBeam"}, rows.ToArray())

        ' The check passes or fails each load case: the double cleat of the IPE300 beams fails
        ' under the combination only, the end plate of two beams passes all.
        Dim row = Function(name As String) Enumerable.Range(0, params.count).First(Function(i) params.Connections(i, 0) = name)
        Dim cleat As Integer = row("HEB240 - IPE300 [double cleat]"), endplate As Integer = row("HEB240 - IPE300 - IPE300 [endplate beam column]")
        Assert.Equal({"-3. COMB1-6. COMB1-9. COMB1", "6"}, {params.Connections(cleat, 2), params.Connections(cleat, 4)})
        Assert.Equal({"", "12"}, {params.Connections(endplate, 2), params.Connections(endplate, 4)})
        ' The splice's flange plate is predesigned with one M12 bolt across 40: it takes a second row
        ' on 1.5 · 40 = 60, and edge distances of 1.3 · d0 = 16.9.
        Dim splice = params.ConnectionTable.OfType(Of ECPraxis3JSolver.FlangeWebPlatesBeamsConnection).Single()
        Assert.Equal(60.0, splice.Data.FlangePlate.height)
        Assert.Equal(16.9, splice.Data.FlangePlate.e2, 6)
    End Sub

    <Fact> Public Sub CancellingTheLoadCasesStopsTheDesign()
        Dim params As DesignParameters = NewParams()
        Dim auto As New AutomaticAnalysis(TestModel.Import(), params)
        auto.CountConnections()
        Dim t As Timer = AnswerDialogs("cmdSelectAll", "cmdCancel")
        auto.AutoSolve()
        t.Stop()
        Assert.True(params.StopAction)
        Assert.Null(params.Connections)
        Assert.Equal(0, t.Tag)
    End Sub

    <Fact> Public Sub SingleAnalysisWritesTheConnectionAndStartsItsProgram()
        Dim m As Model = TestModel.Import()
        Dim params As DesignParameters = NewParams()
        m.Nodes.Cast(Of Node).First(Function(n) n.Label = "1" And n.Story.Name = "STORY1").IsSelected = True
        TestModel.Member(m, "STORY1", "C1").IsSelected = True
        TestModel.Member(m, "STORY1", "B1").IsSelected = True
        Dim log As String = Path.Combine(Install, "Beam Column with double cleat", "DoubleCleat.log")
        File.Delete(log)

        Dim t As Timer = AnswerDialogs()
        Dim dialog As New SingleAnalysis(m, params)
        dialog.ShowDialog()
        t.Stop()

        Dim name As String = "HEB240 - IPE300 [double cleat]"
        Dim input As String = Path.Combine(params.UserOptions.OutputFolder, "ECPraxis3J files", name & ".ecp3j03")
        Assert.Contains("ConnectionName = " & name, File.ReadAllText(input))
        Assert.True(File.Exists(Path.Combine(params.UserOptions.OutputFolder, "mdb", name & ".mdb")))
        For i As Integer = 1 To 100
            If File.Exists(log) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("-" & params.UserOptions.OutputFolder & "\ECPraxis3J files\" & name & ".ecp3j03##", File.ReadAllText(log).Trim())
    End Sub

    <Fact> Public Sub DecideConnectionByTheMembersAtTheNode()
        Dim m As Model = TestModel.Import()
        Dim o As New ECPraxis3JForEtabs.Options
        ' C1 is turned 90 degrees. A continuous beam along its local axis (B9, in Y) gets an end
        ' plate; one across it (B1, in X) a double cleat.
        Assert.Equal(Connection.EndPlateBeamColumn, Geometry.DecideConnection(m, "1", "B9", "", "C1", "", "STORY1", "STORY1", "", "STORY1", "", o, Nothing, Nothing))
        Assert.Equal(Connection.BeamColumnDoubleCleat, Geometry.DecideConnection(m, "1", "B1", "", "C1", "", "STORY1", "STORY1", "", "STORY1", "", o, Nothing, Nothing))
        ' A lone beam ending on another beam; two collinear beams of one section; a lone column.
        Assert.Equal(Connection.BeamOnBeam, Geometry.DecideConnection(m, "7", "B12", "", "", "", "STORY1", "STORY1", "", "", "", o, Nothing, Nothing))
        Assert.Equal(Connection.FlangeWebPlatesSplices, Geometry.DecideConnection(m, "7", "B1", "B2", "", "", "STORY1", "STORY1", "STORY1", "", "", o, Nothing, Nothing))
        Assert.Equal(Connection.BasePlate, Geometry.DecideConnection(m, "1", "", "", "C1", "", "BASE", "", "", "STORY1", "", o, Nothing, Nothing))
        ' A beam and a column given in the second slots alone, with their stories, count as the first.
        Assert.Equal(Connection.EndPlateBeamColumn, Geometry.DecideConnection(m, "1", "", "B9", "", "C1", "STORY1", "", "STORY1", "", "STORY1", o, Nothing, Nothing))
        Assert.Equal(Connection.BeamOnBeam, Geometry.DecideConnection(m, "7", "", "B12", "", "", "STORY1", "", "STORY1", "", "", o, Nothing, Nothing))
    End Sub
End Class
