' Drives the main window's lifecycle and menu commands: closing with a save prompt, startup,
' window layout, selection commands, manual links, language switching and steel connection design
' runs. Startup picks the UI language from the current culture, reads the library folder from
' saved settings and copies its solver DLLs next to the executable, then opens the two child views
' and any file named on the command line. The design commands share `params` and `Model` with
' `cmdCancel_Click`, which raises `StopAction` flags that the automatic run checks after each
' phase. `Option Compare Text` makes the `=` string tests here, such as label matching,
' case-insensitive.
Option Compare Text

Imports System.Data.OleDb

Imports ModelDB
Imports ModelGeometry
Imports ModelProperties
Imports EC3Lib
Imports openglFramework

Imports System.Globalization
Imports System.IO
Imports System.Resources

Imports CrystalDecisions.CrystalReports.Engine

Imports LicenseValidator

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Declared `WithEvents`, so assigning a new model re-targets any `Handles` clauses for its
    ''' events to the new instance.
    ''' </summary>
    Public WithEvents Model As ModelDB.Model

    Private WithEvents _Beam As ZalneLix.Beam

    ''' <summary>
    ''' Each design run assigns a fresh instance here; with `WithEvents` the old instance's handlers
    ''' are detached and the new one's attached.
    ''' </summary>
    Private WithEvents AutoAn As ECPraxis3JForEtabs.AutomaticAnalysis
    Private WithEvents SinAn As ECPraxis3JForEtabs.SingleAnalysis
#End Region

    ''' <summary>
    ''' With unsaved changes, asks the user whether to save: Yes saves and cancels the close if
    ''' saving failed, No closes without saving, Cancel keeps the form open. A file that has never
    ''' been named gets a different prompt from one that has.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim message As String
        If CurrentECPFileName = "" Then
            message = resMan.GetString("SaveNewFile", language)
        Else
            message = resMan.GetString("SaveChanges", language)
        End If
        Dim success As Boolean = True
        If ECPFileChanged Then
            Select Case MessageBox.Show(message, resMan.GetString("tsbSave", language), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    SaveECPFile(success)
                    e.Cancel = Not success
                Case DialogResult.No
                Case DialogResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the resource manager must exist before any localized string is read, and
    ''' `params` is created only later, so the language flag is written to it only when it already
    ''' exists.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        resMan = ResourceManager.CreateFileBasedResourceManager("Languages", My.Application.Info.DirectoryPath, Nothing)
        SwitchToGreek()
        ' A culture whose two-letter code is `el` selects Greek; every other culture falls back to
        ' English.
        If CultureInfo.CurrentCulture.TwoLetterISOLanguageName = "el" Then
            SwitchToGreek()
            language = el
            ZalneLix.Localization.language = el
        Else
            SwitchToEnglish()
            language = en
            ZalneLix.Localization.language = en
        End If
        ZalneLix.Localization.rm = ResourceManager.CreateFileBasedResourceManager("Properties", My.Application.Info.DirectoryPath, Nothing)
        ' The menu item for the active language is checked and disabled so it cannot be chosen
        ' again.
        If language Is en Then
            mnuItemEN.Checked = True
            mnuItemEN.Enabled = False
            If params IsNot Nothing Then
                params.LanguageIsGreek = False
            End If
        Else
            mnuItemEL.Checked = True
            mnuItemEL.Enabled = False
            If params IsNot Nothing Then
                params.LanguageIsGreek = True
            End If
        End If
        ' Sets the program mode now; `Timer1_Tick` switches it back to `False` once the timer
        ' first fires.
        SetProgramMode(True)
        Me.Form1.Enabled = False
        Me.Form2.Enabled = False
        Timer1.Start()
        Dim splash As New frmSplash()
        splash.ShowDialog()
        ' Reads the folder from the per-user Visual Basic settings store, defaulting to an empty
        ' string.
        ECPraxis3JFolder = GetSetting("ECPraxis3J", "Info", "IXLATOFolder", "")
        Dim versionStream As FileStream
        Dim versionReader As StreamReader
        ' The library counts as installed only if both the folder exists and the flag is already
        ' set. Any failure while reading the version file or copying the three DLLs clears the
        ' flag, and so does a missing folder.
        If Directory.Exists(ECPraxis3JFolder) And ECPraxis3JLibraryInstalled Then
            params = New ECPraxis3JForEtabs.DesignParameters()
            params.ECPraxis3JFolder = ECPraxis3JFolder
            Try
                versionStream = New FileStream(params.ECPraxis3JFolder & "\version.dat", FileMode.Open, FileAccess.Read)
                versionReader = New StreamReader(versionStream)
                ' The whole contents of `version.dat` become the version text, with a `v` prefix.
                params.ECPraxis3JVersion = "v" & versionReader.ReadToEnd()
                versionStream.Close()
                ' Each DLL copy overwrites any existing copy in the startup folder.
                File.Copy(params.ECPraxis3JFolder & "\Beam Column Plate\ECPraxis3JSolver.dll", Application.StartupPath & "\ECPraxis3JSolver.dll", True)
                File.Copy(params.ECPraxis3JFolder & "\Beam Column Plate\Biaxial.dll", Application.StartupPath & "\Biaxial.dll", True)
                File.Copy(params.ECPraxis3JFolder & "\Beam Column Plate\UILibrary.dll", Application.StartupPath & "\UILibrary.dll", True)
            Catch ex As Exception
                ECPraxis3JLibraryInstalled = False
            End Try
        Else
            ECPraxis3JLibraryInstalled = False
        End If
        ECPraxis3JLibrary()
        Dim fileName As String
        ' The About form reports each library and shows its version only when that library is
        ' installed.
        With Me.frmAbout
            .ECPraxis = True
            .ECPraxisVersion = ECPraxisVersion
            .ECPraxis4B = CompositeLibraryInstalled
            If CompositeLibraryInstalled Then
                .ECPraxis4BVersion = ZalneLix.AnalysisParameters.Version
            End If
            .ECPraxis3J = ECPraxis3JLibraryInstalled
            If ECPraxis3JLibraryInstalled Then
                .ECPraxis3JVersion = params.ECPraxis3JVersion
            End If
        End With
        Me.VerticalScroll.Enabled = False
        Me.HorizontalScroll.Enabled = False
        story = 0
        Me.Form1.MdiParent = Me
        Me.Form2.MdiParent = Me
        Me.Form1.Show()
        Me.Form2.Show()
        Me.Form1.Activate()
        tsbZoom.Checked = False
        Me.Form1.DrawControl1.Rotate()
        Form1Mode = ViewMode.ThreeD
        Form2Mode = ViewMode.Story
        Me.Form1.Text = "3D"
        Me.Form2.Text = resMan.GetString("Stories", language)
        ArrangeWindows(ClientSize.Width)
        ' Also routes plain `Resize` events to the re-layout routine, so layout also happens on
        ' resizes that raise no `ResizeEnd`, such as maximizing.
        AddHandler Me.Resize, AddressOf MainForm_ResizeEnd
        GetLocale()
        OutputLine(resMan.GetString("rtbReady", language))
        ECPraxis4BLibrary()
        ' `GetCommandLineArgs` puts the executable at index 0, so a length above 1 means a file
        ' argument. Only the first argument is opened, and only when neither demo flag is set.
        If Not (Demo_3J Or Demo_4B) Then
            fileName = ""
            If Environment.GetCommandLineArgs().GetLength(0) > 1 Then
                fileName = Environment.GetCommandLineArgs()(1)
                OpenECPFile(fileName)
            End If
        End If
        ' The demo building opens at startup only when both demo flags are set.
        If Demo_3J And Demo_4B Then
            OpenDemoBuilding()
        End If
    End Sub

    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Both drawing controls receive focus in turn; `Form2`'s control is focused last and keeps
        ' it.
        Me.Form1.DrawControl1.Focus()
        Me.Form2.DrawControl1.Focus()
    End Sub

    ''' <summary>
    ''' Re-lays out the two child windows for the new client width, then redraws and zooms each view
    ''' to fit.
    ''' </summary>
    Private Sub MainForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ArrangeWindows(ClientSize.Width)
        Me.Form1.DrawControl1.Refresh()
        Me.Form2.DrawControl1.Refresh()
        Me.Form1.DrawControl1.ZoomFit()
        Me.Form2.DrawControl1.ZoomFit()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        SetProgramMode(False)
    End Sub

    ''' <summary>
    ''' Only raises flags: long operations that poll `StopAction` stop on their own, as
    ''' `mnuItemAutoConnDesign_Click` does after each phase.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If params IsNot Nothing Then
            params.StopAction = True
        End If
        Model.StopAction = True
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' The handler is detached while the splitter is nudged one pixel and back, which forces a
    ''' relayout without this handler firing again on its own changes. The windows are arranged both
    ''' before and after the nudge.
    ''' </summary>
    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved
        ArrangeWindows(ClientSize.Width)
        RemoveHandler Splitter1.SplitterMoved, AddressOf Splitter1_SplitterMoved
        Splitter1.SplitPosition += 1
        Splitter1.SplitPosition -= 1
        AddHandler Splitter1.SplitterMoved, AddressOf Splitter1_SplitterMoved
        ArrangeWindows(ClientSize.Width)
    End Sub

    Private Sub ToolStrip1_Move(ByVal sender As Object, ByVal e As System.EventArgs)
        ArrangeWindows(ClientSize.Width)
    End Sub

    Private Sub ToolStrip2_Move(ByVal sender As Object, ByVal e As System.EventArgs)
        ArrangeWindows(ClientSize.Width)
    End Sub

    Private Sub mnuItemExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemExit.Click
        Close()
    End Sub

    Private Sub mnuItemAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemAll.Click
        ' Passing no index list selects every object, as the reported message states.
        SelectObjects(False, Nothing)
        Me.Form1.Refresh()
        Me.Form2.Refresh()
        OutputLine(resMan.GetString("SelectAll", language))
    End Sub

    Private Sub mnuReferenceComposite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReferenceComposite.Click
        ' Greek uses the base file name; every other language opens the variant with an `EN`
        ' suffix from the `Manuals` folder under the startup path.
        Dim manualPath As String = ""
        If language Is el Then
            manualPath = Application.StartupPath & "\Manuals\ECPraxis4BReference.pdf"
        Else
            manualPath = Application.StartupPath & "\Manuals\ECPraxis4BReferenceEN.pdf"
        End If
        Process.Start(manualPath)
    End Sub

    Private Sub mnuTechNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTechNotes.Click
        Dim manualPath As String = ""
        If language Is el Then
            manualPath = Application.StartupPath & "\Manuals\TechNotes.pdf"
        Else
            manualPath = Application.StartupPath & "\Manuals\TechNotesEN.pdf"
        End If
        Process.Start(manualPath)
    End Sub

    Private Sub mnuSteelConnectionDesignReference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSteelConnectionDesignReference.Click
        Dim manualPath As String = ""
        If language Is el Then
            manualPath = Application.StartupPath & "\Manuals\SteelConDesignReference.pdf"
        Else
            manualPath = Application.StartupPath & "\Manuals\SteelConDesignReferenceEN.pdf"
        End If
        Process.Start(manualPath)
    End Sub

    Private Sub mnuItemBraces_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemBraces.Click
        ' The menu check mark records the current state: when unchecked, all braces are selected;
        ' when checked, the second argument `True` unselects them, and the mark flips to match.
        If Not mnuItemBraces.Checked Then
            SelectLineByType("Brace", False)
            mnuItemBraces.Checked = True
            OutputLine(resMan.GetString("BracesSelected", language))
        Else
            SelectLineByType("Brace", True)
            mnuItemBraces.Checked = False
            OutputLine(resMan.GetString("BracesUnselected", language))
        End If
        Me.Form1.Refresh()
        Me.Form2.Refresh()
    End Sub

    Private Sub mnuItemColumns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemColumns.Click
        If Not mnuItemColumns.Checked Then
            SelectLineByType("Column", False)
            mnuItemColumns.Checked = True
            OutputLine(resMan.GetString("ColumnsSelected", language))
        Else
            SelectLineByType("Column", True)
            mnuItemColumns.Checked = False
            OutputLine(resMan.GetString("ColumnsUnselected", language))
        End If
        Me.Form1.Refresh()
        Me.Form2.Refresh()
    End Sub

    Private Sub mnuItemBeams_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemBeams.Click
        If Not mnuItemBeams.Checked Then
            SelectLineByType("Beam", False)
            mnuItemBeams.Checked = True
            OutputLine(resMan.GetString("BeamsSelected", language))
        Else
            SelectLineByType("Beam", True)
            mnuItemBeams.Checked = False
            OutputLine(resMan.GetString("BeamsUnselected", language))
        End If
        Me.Form1.Refresh()
        Me.Form2.Refresh()
    End Sub

    Private Sub mnuItemAreaSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemAreaSection.Click
        ' The dialog's `Type` restricts it to area or frame sections, and its `indexes` collection
        ' holds the objects to select. It is read after the modal dialog returns and before the
        ' form is closed.
        Dim sectionForm As New frmSection()
        sectionForm.Type = "Area"
        sectionForm.ShowDialog()
        For i As Integer = 0 To sectionForm.indexes.Count - 1
            SelectObjects(False, sectionForm.indexes)
        Next
        Me.Form1.Refresh()
        Me.Form2.Refresh()
        sectionForm.Close()
    End Sub

    Private Sub mnuItemFrameSection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemFrameSection.Click
        Dim sectionForm As New frmSection()
        sectionForm.Type = "Frame"
        sectionForm.ShowDialog()
        For i As Integer = 0 To sectionForm.indexes.Count - 1
            SelectObjects(False, sectionForm.indexes)
        Next
        Me.Form1.Refresh()
        Me.Form2.Refresh()
        sectionForm.Close()
    End Sub

    Private Sub mnuItemObjectLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemObjectLabel.Click
        Dim area As ModelDB.AreaElement
        Dim i As Integer
        Dim member As ModelDB.LinearMember
        Dim label As String
        Dim indexes As New ArrayList()
        ' An empty answer, which is also what Cancel returns, ends the command with nothing
        ' selected.
        label = InputBox(resMan.GetString("ObjectLabelInput", language), resMan.GetString("SelectByObjectLabel", language), "", -1, -1)
        If label = "" Then
            Return
        End If
        ' `StartsWith` is not governed by `Option Compare Text`, so the prefix test is
        ' case-sensitive while the label comparisons below are not.
        If label.StartsWith("B") Or label.StartsWith("C") Or label.StartsWith("D") Then
            For i = 0 To Model.LinearMemberList.Count - 1
                member = CType(Model.LinearMemberList(i), ModelDB.LinearMember)
                If label = member.Label Then
                    ' Selection indexes use one combined numbering: nodes first, then linear
                    ' members, then area elements. For example, with 10 nodes and 5 members,
                    ' member 2 maps to 12 and area element 0 maps to 15.
                    indexes.Add(i + Model.Nodes.Count)
                End If
            Next
        Else
            For i = 0 To Model.AreaElementList.Count - 1
                area = CType(Model.AreaElementList(i), ModelDB.AreaElement)
                If label = area.Area Then
                    indexes.Add(i + Model.Nodes.Count + Model.LinearMemberList.Count)
                End If
            Next
        End If
        SelectObjects(False, indexes)
        Me.Form1.Activate()
        Me.Form2.Activate()
    End Sub

    ''' <summary>
    ''' The output lines follow the switch, so they use whatever language the switch leaves set.
    ''' </summary>
    Private Sub mnuItemEN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemEN.Click
        SwitchToEnglish()
        OutputLine(resMan.GetString("LanguageChanged", language) & mnuItemEN.Text & ".")
        OutputLine(resMan.GetString("rtbReady", language))
    End Sub

    Private Sub mnuItemEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemEL.Click
        SwitchToGreek()
        OutputLine(resMan.GetString("LanguageChanged", language) & mnuItemEL.Text & ".")
        OutputLine(resMan.GetString("rtbReady", language))
    End Sub

    Private Sub mnuItemProjectInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemProjectInfo.Click
        Me.frmOptions.ShowDialog()
        ' The project is marked changed whenever the dialog closes, whether or not anything was
        ' edited.
        ECPFileChanged = True
    End Sub

    Private Sub mnuItemAutoConnDesign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemAutoConnDesign.Click, tsbAutoConnDesign.Click
        SetProgramMode(False)
        ' In demo mode, running on any model other than the demo building requires consent; the
        ' user either declines or the demo building is loaded first.
        If Demo_3J AndAlso Not DemoBuildingIsOpen() Then
            If MessageBox.Show(resMan.GetString("SteelConnectionDemoMode", language), resMan.GetString("Warning", language), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                Exit Sub
            End If
            OpenDemoBuilding()
        End If
        StatusProgress.Visible = True
        cmdCancel.Visible = True
        ' The progress counter restarts at zero for each run. `CountConnections` fills
        ' `params.count`, which becomes the progress bar maximum before `AutoSolve` starts.
        params.current = 0
        AutoAn = New ECPraxis3JForEtabs.AutomaticAnalysis(Model, params)
        OutputLine(resMan.GetString("AutoConnDesignStart", language))
        AutoAn.CountConnections()
        ' A cancel during counting discards the connections and clears `StopAction`, so the next
        ' run does not stop immediately. It also disables the results commands and unlocks the
        ' model.
        If params.StopAction Then
            OutputLine(resMan.GetString("AutoConnDesignCancel", language))
            StatusProgress.Value = 0
            StatusProgress.Visible = False
            cmdCancel.Visible = False
            params.Connections = Nothing
            params.StopAction = False
            mnuItemSteelConnAutoAnalysis.Enabled = False
            tsbPrint.Enabled = False
            tsbDesignResults.Enabled = False
            mnuItemDesignResults.Enabled = False
            Model.ModelLocked = False
            Return
        End If
        StatusProgress.Maximum = params.count
        AutoAn.AutoSolve()
        ' The same reset runs if the user cancels during solving.
        If params.StopAction Then
            OutputLine(resMan.GetString("AutoConnDesignCancel", language))
            StatusProgress.Value = 0
            StatusProgress.Visible = False
            cmdCancel.Visible = False
            params.Connections = Nothing
            params.StopAction = False
            mnuItemSteelConnAutoAnalysis.Enabled = False
            tsbPrint.Enabled = False
            tsbDesignResults.Enabled = False
            mnuItemDesignResults.Enabled = False
            Model.ModelLocked = False
            Return
        End If
        OutputLine(resMan.GetString("AutoConnDesignEnd", language))
        StatusProgress.Visible = False
        cmdCancel.Visible = False
        StatusProgress.Value = 0
        ' Printing is enabled on success, but design results are offered only when the library is
        ' installed. The model is then locked, the file marked changed and the selection cleared.
        mnuItemSteelConnAutoAnalysis.Enabled = True
        tsbPrint.Enabled = True
        tsbDesignResults.Enabled = ECPraxis3JLibraryInstalled
        mnuItemDesignResults.Enabled = ECPraxis3JLibraryInstalled
        LockModel()
        ECPFileChanged = True
        ClearSelection()
    End Sub

    Private Sub mnuItemSelectedConnDesign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuItemSelectedConnDesign.Click, tsbSelectedConnDesign.Click
        If Demo_3J AndAlso Not DemoBuildingIsOpen() Then
            If MessageBox.Show(resMan.GetString("SteelConnectionDemoMode", language), resMan.GetString("Warning", language), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                Exit Sub
            End If
            OpenDemoBuilding()
        End If
        ' At least one node must be selected; otherwise only an error line is written. The project
        ' is marked changed either way.
        If Model.GetSelectedNodes().Count = 0 Then
            OutputLine(resMan.GetString("SelectedConnDesignError", language))
        Else
            SinAn = New ECPraxis3JForEtabs.SingleAnalysis(Model, params)
            SinAn.ShowDialog()
        End If
        ECPFileChanged = True
    End Sub

End Class
