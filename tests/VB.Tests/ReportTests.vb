Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Resources
Imports System.Windows.Forms
Imports CrystalDecisions.Windows.Forms
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' The report jobs, each from its handler in the program's main window to what its viewer shows.
''' </summary>
Public Class ReportTests
    ''' <summary>
    ''' The main window as the program's dialogs read it (its default instance), in English.
    ''' </summary>
    Private Shared Function MainWindow() As Global.MainForm.MainForm
        Dim myProject As Type = GetType(Global.MainForm.MainForm).Assembly.GetType("MainForm.My.MyProject")
        Dim forms As Object = myProject.GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim mf As Global.MainForm.MainForm = forms.GetType().GetProperty("MainForm").GetValue(forms)
        ' Loaded from the Languages resource files next to the program; it is set before any
        ' handler runs because the dialogs look up their texts through this instance.
        mf.resMan = ResourceManager.CreateFileBasedResourceManager("Languages", Application.StartupPath, Nothing)
        mf.language = New CultureInfo("en")
        Return mf
    End Function

    Private Shared Sub Run(ByVal mf As Global.MainForm.MainForm, ByVal handler As String)
        ' Handlers are private, so they are called by reflection with no sender. The call is
        ' synchronous: a modal dialog opened inside it blocks here, which is why OnceShown and the
        ' warning timer must be started before Run.
        GetType(Global.MainForm.MainForm).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mf, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Acts on the dialog of type T as soon as it shows (the handler waits on it).
    ''' </summary>
    Private Shared Sub OnceShown(Of T As Form)(ByVal act As Action(Of T))
        ' A Windows Forms timer ticks on the UI thread through the message loop, and a modal
        ' dialog's own loop pumps it, so the tick fires while the handler is still waiting on the
        ' dialog.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   ' Returning keeps the timer polling every 50 ms until the
                                   ' dialog opens.
                                   If f Is Nothing Then Return
                                   ' The timer stops before act, so a dialog that act itself
                                   ' opens, such as a preview, cannot make the tick fire again and
                                   ' re-enter act.
                                   timer.Stop()
                                   act(f)
                               End Sub
        timer.Start()
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        ' Searches nested containers too; indexing the first match throws when no control has that
        ' name, so a renamed control fails the test here instead of giving Nothing.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' A value of a table's first row in a report shown as text by the report stand-in's viewer.
    ''' </summary>
    Private Shared Function Cell(ByVal f As Form, ByVal table As String, ByVal column As String) As String
        ' Carriage returns are dropped so that splitting on line feeds leaves header lines that
        ' compare exactly with "[table]".
        Dim lines As String() = f.Controls.OfType(Of CrystalReportViewer)().Single().Text.Replace(vbCr, "").Split(CChar(vbLf))
        Dim at As Integer = Array.IndexOf(lines, "[" & table & "]")
        ' Layout is "[table]", then a tab-separated line of column names, then the first row.
        ' Example: lines "[Loads]", "N<tab>M", "12.5<tab>3" give Cell(f, "Loads", "N") = "12.5".
        Return lines(at + 2).Split(CChar(vbTab))(Array.IndexOf(lines(at + 1).Split(CChar(vbTab)), column))
    End Function

    <Fact> Public Sub EC3DesignReportsTheSelectedMember()
        Dim mf As Global.MainForm.MainForm = MainWindow()
        ' Assigns the model directly; no database is opened, since the design handler works on the
        ' selected members of the imported model.
        mf.Model = TestModel.Import()
        Dim c2 As ModelDB.LinearMember = TestModel.Member(mf.Model, "STORY1", "C2")
        c2.IsSelected = True
        Run(mf, "mnuItemEC3Design_Click")
        ' Single also asserts that the handler left exactly one report open, shown modeless since
        ' Run has returned.
        Dim report As EC3Lib.FormReport = Application.OpenForms.OfType(Of EC3Lib.FormReport)().Single()
        Try
            ' The HEB 240 in S275, 3.5 m long, in mm and N/mm², under the compression of its last station.
            Assert.Equal(c2.Section.I22 * 1000000000000.0, CDbl(Cell(report, "Inertia", "Iz")), 3)
            Assert.Equal({"275", "3500"}, {Cell(report, "StressParams", "fy"), Cell(report, "ResistanceBuckling", "Length")})
            ' The model's axial force P is negative in compression and in kN, while the report
            ' shows N positive in newtons, hence the negation and factor 1000.
            Assert.Equal(-CType(c2.Forces(c2.Forces.Count - 1), ModelDB.Force).P * 1000.0, CDbl(Cell(report, "Loads", "N")), 6)
        Finally
            ' Closing in Finally keeps this form out of Application.OpenForms, where later tests
            ' look up their forms with Single.
            report.Close()
        End Try
    End Sub

    <Fact> Public Sub CompositePrintPreviewsTheExportedBeams()
        Dim mf As Global.MainForm.MainForm = MainWindow()
        mf.Model = TestModel.Import()
        mf.Model.ModelOptions.ProjectName = "Two-story frame"
        Dim beam As ZalneLix.Beam = ZalneLixTests.NewBeam("C25", True)
        ' The beam is checked here so that the report has results to print.
        beam.CheckBeam()
        mf.Model.DesignedCompositeBeams = New ArrayList({beam})
        Dim first As String = Nothing
        ' Registered before Run because the composite report dialog is modal and Run only returns
        ' after f.Close below.
        OnceShown(Of Global.MainForm.frmCompositeReport)(Sub(f)
                                                            Find(Of Button)(f, "btnCompositeBeamResults").PerformClick()
                                                            ' A second request after an edit shows the edit, not the first one's row.
                                                            Dim firstPreview As Form = Application.OpenForms.OfType(Of Global.MainForm.frmCompositeReportPreview)().Single()
                                                            ' Read before TextBox1 is edited, so the assertion
                                                            ' below can tell the two requests apart.
                                                            first = Cell(firstPreview, "PrintData", "ProjectName")
                                                            firstPreview.Close()
                                                            Find(Of TextBox)(f, "TextBox1").Text = "Renamed frame"
                                                            Find(Of Button)(f, "btnCompositeBeamResults").PerformClick()
                                                            f.Close()
                                                        End Sub)
        Run(mf, "tsbCompBeamPrint_Click")
        ' The preview still open is the one from the second click; the first was closed inside the
        ' callback.
        Dim preview As Global.MainForm.frmCompositeReportPreview = Application.OpenForms.OfType(Of Global.MainForm.frmCompositeReportPreview)().Single()
        Try
            Assert.Equal({"B1", "STORY1", "False"}, {Cell(preview, "Beam", "Label"), Cell(preview, "Beam", "Story"), Cell(preview, "Results_beam", "HasFailed")})
            ' The governing moment: mid-span, 300 cm from the start.
            Assert.Equal({"COMB1", "300"}, {Cell(preview, "MomentChecking", "Load"), Cell(preview, "MomentChecking", "Loc")})
            Assert.Equal({"Two-story frame", "Renamed frame", "True"}, {first, Cell(preview, "PrintData", "ProjectName"), Cell(preview, "PrintData", "PrintAnalysisResults")})
        Finally
            preview.Close()
        End Try
    End Sub

    <Fact> Public Sub CalculationReportShowsTheChosenTablesOfTheModel()
        Dim mf As Global.MainForm.MainForm = MainWindow()
        mf.Model = New ModelDB.Model
        mf.dbPath = TestModel.CreateDatabase()
        ' First without the model's EC3 design tables: the warning is answered and the dialog closes.
        Dim warning As New Timer With {.Interval = 50}, box As Form = Nothing
        AddHandler warning.Tick, Sub()
                                     box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = "Warning")
                                     If box Is Nothing Then Return
                                     warning.Stop()
                                     box.Controls.OfType(Of Button)().Single().PerformClick()
                                 End Sub
        warning.Start()
        ' The first run is expected to refuse: the database still lacks the EC3 design tables.
        Run(mf, "mnuItemCalculationReport_Click")
        ' Mono's message box stays owned by the dialog; disposed here, it is not finalized at exit.
        box.Dispose()
        ' The report needs the model's EC3 design tables.
        Using cn As New SqliteConnection("Data Source=" & mf.dbPath)
            cn.Open()
            ' Only the existence of the two tables matters to the report dialog; they are created
            ' empty.
            Call New SqliteCommand("CREATE TABLE [Steel Material Property and Design Data - EUROCODE 3-1993] (Material TEXT); CREATE TABLE [Preferences - Steel Frame Design - EUROCODE 3-1993] (Item TEXT)", cn).ExecuteNonQuery()
        End Using
        Dim offered As String() = Nothing
        OnceShown(Of Global.MainForm.frmReport)(Sub(f)
                                                   Dim list As CheckedListBox = Find(Of CheckedListBox)(f, "chlTables")
                                                   offered = list.Items.Cast(Of String)().ToArray()
                                                   ' Leaves only "Story Data" and "Material Properties"
                                                   ' checked, so the data set should hold just those
                                                   ' plus the custom data.
                                                   For i As Integer = 0 To list.Items.Count - 1
                                                       list.SetItemChecked(i, offered(i) = "Story Data" Or offered(i) = "Material Properties")
                                                   Next
                                                   Find(Of TextBox)(f, "txtProject").Text = "Two-story frame"
                                                   Find(Of Button)(f, "cmdOK").PerformClick()
                                               End Sub)
        ' The second run, after the tables exist, is expected to pass on to the report dialog and
        ' then the viewer.
        Run(mf, "mnuItemCalculationReport_Click")
        Dim viewer As Global.MainForm.frmReportViewer = Application.OpenForms.OfType(Of Global.MainForm.frmReportViewer)().Single()
        Try
            ' The template's tables that the model holds too, each once.
            Assert.Equal(13, offered.Length)
            ' The design data table's own name is not among the tables offered.
            Assert.DoesNotContain("Steel Material Property and Design Data", offered)
            Dim data As DataSet = Find(Of DataGrid)(viewer, "grdReport").DataSource
            Assert.Equal({"Material Properties", "Story Data", "Custom Data"}, data.Tables.Cast(Of DataTable)().Select(Function(t) t.TableName))
            ' Story rows come top-down, the reverse of the BASE-first way a model is built.
            Assert.Equal({"STORY2", "STORY1", "BASE"}, data.Tables("Story Data").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Story"))))
            Assert.Equal("Two-story frame", data.Tables("Custom Data").Rows(0)("Project"))
        Finally
            viewer.Close()
        End Try
    End Sub

    <Fact> Public Sub UpdateChangesMarksTheConnectionsThatFail()
        ' A unique output folder; its "mdb" subfolder holds one database per connection, named
        ' after the connection.
        Dim out As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(out, "mdb"))
        ' The database of one connection as its design program leaves it: combination 2 fails.
        Dim db As String = Path.Combine(out, "mdb", "N5 [BeamColumnPlate].mdb")
        ' The template is reached by climbing from the test assembly's folder to the repository
        ' root.
        File.Copy(Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(ReportTests).Assembly.Location), "..", "..", "..", "..", "..", "stubs", "ECPraxis3J", "bin", "install", "mdb_templates", "BeamColumnPlate.mdb")), db)
        Using cn As New SqliteConnection("Data Source=" & db)
            cn.Open()
            ' Two result rows: combination 1 passes and combination 2 fails.
            Call New SqliteCommand("INSERT INTO Results (Combination, Fails) VALUES ('1', 0), ('2', 1)", cn).ExecuteNonQuery()
        End Using
        Dim params As New ECPraxis3JForEtabs.DesignParameters With {.LanguageIsGreek = False}
        ' Column 2 of each row holds the connection's status; N6 starts at "-1" and has no
        ' database in the folder.
        params.Connections = New String(,) {{"N5 [BeamColumnPlate]", "BeamColumnPlate", "", "", ""}, {"N6 [BeamColumnPlate]", "BeamColumnPlate", "-1", "", ""}}
        params.UserOptions.OutputFolder = out
        Dim mf As Global.MainForm.MainForm = MainWindow()
        ' The results handler reads this private field, so the parameters are injected by
        ' reflection instead of running a design.
        GetType(Global.MainForm.MainForm).GetField("params", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(mf, params)
        Run(mf, "mnuItemDesignResults_Click")
        Dim results As ECPraxis3JForEtabs.Results = Application.OpenForms.OfType(Of ECPraxis3JForEtabs.Results)().Single()
        Try
            ' Rereads each connection's database and rewrites its status in params.Connections and
            ' the list colours.
            Find(Of Button)(results, "cmdUpdateChanges").PerformClick()
            ' N6 has no database, so nothing of it fails any more; the program's table holds it.
            Assert.Equal({"-2", ""}, {params.Connections(0, 2), params.Connections(1, 2)})
            ' The item colours follow the list order: red for the failing N5, green for N6.
            Assert.Equal({Color.Red, Color.Green}, Find(Of ListView)(results, "ListView1").Items.Cast(Of ListViewItem)().Select(Function(i) i.ForeColor))
        Finally
            ' Closed in Finally so that the dialog does not stay among the open forms other tests
            ' search.
            results.Close()
        End Try
    End Sub
End Class
