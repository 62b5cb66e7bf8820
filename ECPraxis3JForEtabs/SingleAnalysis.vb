' Reads the node and up to two beams, columns and braces selected in the Model, proposes a
' connection type for them, and on the button click passes the joint to one of several external
' executables. Load sets the captions from a file-based ResourceManager, stores the selection as
' label strings and LinearMember fields, then calls RefreshSelection, which asks DecideConnection
' for the type and checks the matching radio button. LaunchIXLATO takes whichever radio button is
' checked, collects load cases through LoadCaseForm and prepares Predesign. It then computes
' member forces with JointForces, calls the matching STLconnections method, and starts the
' executable for that type. The label fields and their LinearMember twins are shared by these
' steps, so Load must run before the button click.
Imports System.Resources
Imports System.Globalization

Imports ModelDB
Imports System.Windows.Forms.CheckBox
Imports ECPraxis3JForEtabs.Geometry
Imports ECPraxis3JForEtabs.Detailing
Imports System.IO
Public Class SingleAnalysis

    ''' <summary>
    ''' Source of the selection, members, load cases and forces; set once in the constructor.
    ''' </summary>
    Private Model As Model
    ''' <summary>
    ''' Shared with LoadCaseForm results, Predesign, JointForces and STLconnections, so values set
    ''' on it in LaunchIXLATO are seen by all of them.
    ''' </summary>
    Private Params As DesignParameters
    Dim resMan As ResourceManager
    ''' <summary>
    ''' Set in Load to "el" or "en" from Params.LanguageIsGreek and used for every resource lookup,
    ''' including the message boxes in LaunchIXLATO.
    ''' </summary>
    Public language As CultureInfo

    ''' <summary>
    ''' Both references are stored before InitializeComponent; Load later reads them to fill the
    ''' dialog.
    ''' </summary>
    Sub New(ByVal _model As Model, ByVal _params As DesignParameters)
        Model = _model
        Params = _params
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Labels and story names taken from the selection in Load. A label stays Nothing when fewer
    ''' members of that kind are selected, and LaunchIXLATO tests these labels, not the objects, to
    ''' decide which members exist.
    ''' </summary>
    Private Node As String
    Private beam1 As String
    Private beam2 As String
    Private column1 As String
    Private column2 As String
    Private brace1 As String
    Private brace2 As String
    Private NodeStory As String
    Private Beam1Story As String
    Private Beam2Story As String
    Private Column1Story As String
    Private Column2Story As String

    ''' <summary>
    ''' Member objects paired with the labels above. They are assigned only when the matching member
    ''' is selected, so each stays Nothing otherwise.
    ''' </summary>
    Private _beam1 As ModelDB.LinearMember
    Private _beam2 As ModelDB.LinearMember
    Private _column1 As ModelDB.LinearMember
    Private _column2 As ModelDB.LinearMember
    Private _brace1 As ModelDB.LinearMember
    Private _brace2 As ModelDB.LinearMember
    Private _nodestory As ModelDB.Story

    Private Sub SingleAnalysis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Looks for "Languages" resource files in the application folder and picks the
        ' culture-specific set for the culture passed to each GetString call.
        resMan = ResourceManager.CreateFileBasedResourceManager("Languages", My.Application.Info.DirectoryPath, Nothing)

        If Params.LanguageIsGreek Then
            language = New CultureInfo("el")
        Else
            language = New CultureInfo("en")
        End If

        ' Every caption is looked up by the control's Name. A name with no entry gives Nothing
        ' from GetString.
        Me.Text = resMan.GetString(Me.Name, language)
        cmdStartECPraxis3J.Text = resMan.GetString(cmdStartECPraxis3J.Name, language)
        For Each _control As Control In Me.Controls
            _control.Text = resMan.GetString(_control.Name, language)
            ' Only top-level controls and the labels and radio buttons directly inside a GroupBox
            ' are localized. The test compares the exact type name, so a control derived from
            ' GroupBox is not searched.
            If _control.GetType.Name = "GroupBox" Then
                For Each _child As Control In _control.Controls
                    If _child.GetType.Name = "Label" Or _child.GetType.Name = "RadioButton" Then
                        _child.Text = resMan.GetString(_child.Name, language)
                    End If
                Next
            End If
        Next

        ' Item(0) requires at least one selected node; with none, the ArrayList index throws
        ' before the dialog shows. Only the first selected node is used.
        Node = (CType(Model.GetSelectedNodes.Item(0), ModelDB.Node)).Label
        _nodestory = (CType(Model.GetSelectedNodes.Item(0), ModelDB.Node)).Story
        NodeStory = _nodestory.Name
        ' Only the first two beams, columns and braces are read; any further selected members are
        ' ignored.
        Dim beams As ArrayList = Model.GetSelectedBeams
        Dim columns As ArrayList = Model.GetSelectedColumns
        Dim braces As ArrayList = Model.GetSelectedBraces
        If beams.Count >= 1 Then
            beam1 = CType(beams.Item(0), LinearMember).Label
            _beam1 = CType(beams(0), LinearMember)
            Beam1Story = CType(beams.Item(0), LinearMember).Story.Name
        Else
            beam1 = Nothing
        End If
        If beams.Count >= 2 Then
            beam2 = CType(beams.Item(1), LinearMember).Label
            _beam2 = CType(beams(1), LinearMember)
            Beam2Story = CType(beams.Item(1), LinearMember).Story.Name
        Else
            beam2 = Nothing
        End If
        If columns.Count >= 1 Then
            column1 = CType(columns.Item(0), LinearMember).Label
            _column1 = CType(columns(0), LinearMember)
            Column1Story = CType(columns.Item(0), LinearMember).Story.Name
        Else
            column1 = Nothing
        End If
        If columns.Count >= 2 Then
            column2 = CType(columns.Item(1), LinearMember).Label
            _column2 = CType(columns(1), LinearMember)
            Column2Story = CType(columns.Item(1), LinearMember).Story.Name
        Else
            column2 = Nothing
        End If
        ' Unlike beams and columns, the brace labels have no Else branch, so they are left at
        ' their default of Nothing when absent.
        If braces.Count >= 1 Then
            brace1 = CType(braces.Item(0), LinearMember).Label
            _brace1 = CType(braces(0), LinearMember)
            Beam1Story = CType(braces.Item(0), LinearMember).Story.Name
        End If
        If braces.Count >= 2 Then
            brace2 = CType(braces.Item(1), LinearMember).Label
            _brace2 = CType(braces(1), LinearMember)
            Beam2Story = CType(braces.Item(1), LinearMember).Story.Name
        End If

        ' RefreshSelection clears all text boxes, so the boxes are filled only after it returns;
        ' filling them first would leave them blank.
        RefreshSelection()
        TextBox1.Text = Node & ", " & _nodestory.Name
        ' In Visual Basic a Nothing string compares equal to "", so these tests skip members that
        ' were not selected and never touch their Nothing objects.
        If column1 <> "" Then TextBox2.Text = column1 & ", " & _column1.Story.Name
        If column2 <> "" Then TextBox5.Text = column2 & ", " & _column2.Story.Name
        If beam1 <> "" Then TextBox3.Text = beam1 & ", " & _beam1.Story.Name
        If beam2 <> "" Then TextBox4.Text = beam2 & ", " & _beam2.Story.Name

        If brace1 <> "" Then TextBox6.Text = brace1 & ", " & _brace1.Story.Name
        If brace2 <> "" Then TextBox7.Text = brace2 & ", " & _brace2.Story.Name
    End Sub

    ''' <summary>
    ''' Resets the dialog and checks the radio button DecideConnection returns. On an unknown result
    ''' none stays checked, so LaunchIXLATO stops at its first check.
    ''' </summary>
    Private Sub RefreshSelection()
        ' Clearing every button first keeps a check from an earlier call from surviving when
        ' DecideConnection returns a different type.
        radColumnBasePlate.Checked = False
        radEndplateBeamColumn.Checked = False
        radCleatConn.Checked = False
        radElasmaKormoDokou.Checked = False
        radBeamOnBeam.Checked = False
        radApokatastasiElasmata.Checked = False
        radApokatastasiMetopikes.Checked = False
        radBracingConn.Checked = False

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""

        ' Labels and story names are passed for node, beams and columns, but the braces are passed
        ' as LinearMember objects.
        Select Case DecideConnection(Model, Node, beam1, beam2, column1, column2, _
                                   NodeStory, Beam1Story, Beam2Story, Column1Story, Column2Story, Params.UserOptions, _brace1, _brace2)
            Case Connection.BasePlate : radColumnBasePlate.Checked = True
            Case Connection.BeamColumnDoubleCleat : radCleatConn.Checked = True
            Case Connection.BeamColumnPlate : radElasmaKormoDokou.Checked = True
            Case Connection.BeamOnBeam : radBeamOnBeam.Checked = True
            Case Connection.EndPlateBeamColumn : radEndplateBeamColumn.Checked = True
            Case Connection.EndPlateSplices : radApokatastasiMetopikes.Checked = True
            Case Connection.FlangeWebPlatesSplices : radApokatastasiElasmata.Checked = True
            Case Connection.Bracing : radBracingConn.Checked = True
            Case Else
                radColumnBasePlate.Checked = False
                radEndplateBeamColumn.Checked = False
                radCleatConn.Checked = False
                radElasmaKormoDokou.Checked = False
                radBeamOnBeam.Checked = False
                radApokatastasiElasmata.Checked = False
                radApokatastasiMetopikes.Checked = False
                ' The dialog stays open after this warning, and the user can still check a type by
                ' hand before starting.
                MessageBox.Show(resMan.GetString("ConnectionTypeNotFound", language), resMan.GetString("Warning", language), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Sub

    Private Sub LaunchIXLATO()
        ' Set on the shared Params before JointForces is created below, so every GetForces call in
        ' this method runs with it False.
        Params.GetTotalForces = False

        'find if at least one radio button is checked
        If Not (radColumnBasePlate.Checked Or radEndplateBeamColumn.Checked _
            Or radCleatConn.Checked Or radElasmaKormoDokou.Checked _
            Or radBeamOnBeam.Checked Or radApokatastasiElasmata.Checked _
            Or radApokatastasiMetopikes.Checked Or radBracingConn.Checked) Then
            ' Stops before any dialog, folder or file work when no connection type is chosen.
            MessageBox.Show(resMan.GetString("ConnectionTypeNotSpecified", language), resMan.GetString("ConnectionType", language), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        'input loads to be exported in ECPraxis3J
        Dim Loads As New LoadCaseForm()
        ' ArrayList.Clone is a shallow copy, so adding or removing cases in the dialog leaves
        ' Model.Loads unchanged, though the case objects themselves are shared.
        Loads.LoadCases = CType(Model.Loads.Clone, ArrayList)
        Loads.LanguageIsGreek = Params.LanguageIsGreek

        If Params.LanguageIsGreek Then
            Loads.language = New CultureInfo("el")
        Else
            Loads.language = New CultureInfo("en")
        End If

        If Loads.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' An empty list only informs the user; execution continues with no load cases.
            ' Cancelling the dialog is the only exit here.
            If Loads.LoadCases.Count < 1 Then
                MessageBox.Show(resMan.GetString("LoadCasesNotFound", language), resMan.GetString("LoadCases", language), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            Return
        End If
        ' Params receives a copy of the dialog's list, not the list object the form holds.
        Params.LoadsMatrix = CType(Loads.LoadCases.Clone, ArrayList)

        Dim Predesign As New Predesign

        Predesign.Params = Params
        ' Both tables must be filled before IXLATO uses Predesign.
        Predesign.FillBoltsTypeAndQualitiesMatrix()
        Predesign.FillRowsAndColumnsMatrix()

        'create folders for mdb db and ECPraxis3J files
        If Not (Directory.Exists(Params.UserOptions.OutputFolder & "\" & "mdb")) Then
            ' Both subfolders of the output folder are created when missing. The launch step below
            ' builds its path under "ECPraxis3J files".
            Directory.CreateDirectory(Params.UserOptions.OutputFolder & "\" & "mdb")
        End If

        If Not (Directory.Exists(Params.UserOptions.OutputFolder & "\" & "ECPraxis3J files")) Then
            Directory.CreateDirectory(Params.UserOptions.OutputFolder & "\" & "ECPraxis3J files")
        End If

        ' Any exception from force extraction, the STLconnections calls or Shell lands in the
        ' single Catch, which shows one generic message and discards the exception details.
        Try
            Dim Forces As New JointForces(Model)
            Forces.Params = Params

            ' Starts as Nothing and is passed to the chosen STLconnections method. The launch path
            ' below uses whatever value it holds afterwards.
            Dim file As String
            Dim IXLATO As New STLconnections
            IXLATO.Model = Model
            IXLATO.Params = Params
            IXLATO.Predesign = Predesign
            Dim CurrType As Connection

            'for every case"if" launch relevant IXLATO
            If radColumnBasePlate.Checked Then
                CurrType = Connection.BasePlate

                ' The base plate takes its forces and story name from the column's I-node story,
                ' not from NodeStory.
                IXLATO.ColumnBasePlate(False, _column1, Forces.GetForces(_column1, Node, _column1.INode.Story), _
                                    _column1.INode.Story.Name, file)
            ElseIf radCleatConn.Checked Then
                CurrType = Connection.BeamColumnDoubleCleat

                IXLATO.BeamColumnDoubleCleat(False, _column1, _beam1, Forces.GetForces(_beam1, Node, _beam1.Story), NodeStory, file, False)

            ElseIf radElasmaKormoDokou.Checked Then
                CurrType = Connection.BeamColumnPlate

                IXLATO.BeamColumnPlate(False, _column1, _beam1, Forces.GetForces(_beam1, Node, _beam1.Story), NodeStory, file)

            ElseIf radBeamOnBeam.Checked Then
                CurrType = Connection.BeamOnBeam

                Dim mainbeam As LinearMember
                Dim secbeam As LinearMember
                ' When GetMainBeam returns Nothing for _beam1, _beam1 is treated as the main
                ' (supporting) beam and _beam2 as the secondary beam it carries. Otherwise the
                ' roles swap.
                If GetMainBeam(Model, _beam1, Node, _beam1.Story.Name, True) Is Nothing Then
                    mainbeam = _beam1
                    secbeam = _beam2
                Else
                    mainbeam = _beam2
                    secbeam = _beam1
                End If
                ' Forces come from the secondary beam, but the story argument is always
                ' _beam1.Story, whichever role _beam1 took.
                IXLATO.BeamOnBeam(False, mainbeam, secbeam, Forces.GetForces(secbeam, Node, _beam1.Story), NodeStory, file)

            ElseIf radEndplateBeamColumn.Checked Then
                CurrType = Connection.EndPlateBeamColumn

                ' Declared without a type, so these hold Object. With one column only forces_above
                ' is filled, from its J-node story, and forces_below stays Nothing.
                Dim forces_below = Nothing
                Dim forces_above = Nothing
                If column2 Is Nothing Then
                    Dim storya As ModelDB.Story
                    Dim storyb As ModelDB.Story
                    storya = _column1.INode.Story
                    storyb = _column1.JNode.Story
                    forces_above = Forces.GetForces(_column1, Node, storyb)
                Else
                    ' With two columns, the one whose Story compares greater supplies forces_above
                    ' at its J-node story and the other supplies forces_below at its I-node story.
                    If _column1.Story > _column2.Story Then
                        Dim storya As ModelDB.Story
                        Dim storyb As ModelDB.Story
                        storya = _column1.INode.Story
                        storyb = _column1.JNode.Story
                        forces_below = Forces.GetForces(_column1, Node, storya)
                        If Not column2 Is Nothing Then
                            storya = _column2.INode.Story
                            storyb = _column2.JNode.Story
                            forces_above = Forces.GetForces(_column2, Node, storyb)
                        End If
                    Else
                        If Not column2 Is Nothing Then
                            Dim storya As ModelDB.Story
                            Dim storyb As ModelDB.Story
                            storya = _column2.INode.Story
                            storyb = _column2.JNode.Story
                            forces_below = Forces.GetForces(_column2, Node, storya)
                        End If
                        Dim storyc As ModelDB.Story
                        Dim storyd As ModelDB.Story
                        storyc = _column1.INode.Story
                        storyd = _column1.JNode.Story
                        forces_above = Forces.GetForces(_column1, Node, storyd)
                    End If
                End If
                ' A missing second beam passes Nothing for its forces; _beam2 itself is also
                ' Nothing then.
                If Not beam2 Is Nothing Then
                    IXLATO.EndPlateBeamColumn(False, _column1, _beam1, _beam2, Forces.GetForces(_beam1, Node, _beam1.Story), Forces.GetForces(_beam2, Node, _beam2.Story), forces_below, forces_above, NodeStory, file, False)
                Else
                    IXLATO.EndPlateBeamColumn(False, _column1, _beam1, _beam2, Forces.GetForces(_beam1, Node, _beam1.Story), Nothing, forces_below, forces_above, NodeStory, file, False)
                End If

            ElseIf radApokatastasiMetopikes.Checked Then
                CurrType = Connection.EndPlateSplices

                IXLATO.EndPlateBeamSplices(False, _beam1, Forces.GetForces(_beam1, Node, _beam1.Story), NodeStory, file)

            ElseIf radApokatastasiElasmata.Checked Then
                CurrType = Connection.FlangeWebPlatesSplices

                IXLATO.WebFlangePlatesBeamsContinue(False, _beam1, Forces.GetForces(_beam1, Node, _beam1.Story), NodeStory, file)

            ElseIf radBracingConn.Checked Then
                CurrType = Connection.Bracing

                ' For each brace, the label of its end that is not the joint node.
                Dim sum1 As String = ""
                If brace1 IsNot Nothing Then
                    If _brace1.INode.Label = Node Then
                        sum1 = _brace1.JNode.Label
                    Else
                        sum1 = _brace1.INode.Label
                    End If
                End If
                Dim sum2 As String = ""
                If brace2 IsNot Nothing Then
                    If _brace2.INode.Label = Node Then
                        sum2 = _brace2.JNode.Label
                    Else
                        sum2 = _brace2.INode.Label
                    End If
                End If

                ' Becomes True only when both braces end at the same node away from the joint. For
                ' example, if both run from Node to N9, each otherlabel is "N9" and the test
                ' passes. If either is empty or they differ, it stays False.
                Dim IsTowerBracing1 As Boolean = False
                Dim otherlabel1 As String = ""
                Dim otherlabel2 As String = ""
                ' _brace1 is read without a Nothing check. With no brace selected this throws, and
                ' the Catch shows the predesign message.
                If _brace1.INode.Label = Node Then
                    otherlabel1 = _brace1.JNode.Label
                ElseIf _brace1.JNode.Label = Node Then
                    otherlabel1 = _brace1.INode.Label
                End If

                If _brace2 IsNot Nothing Then
                    If _brace2.INode.Label = Node Then
                        otherlabel2 = _brace2.JNode.Label
                    ElseIf _brace2.JNode.Label = Node Then
                        otherlabel2 = _brace2.INode.Label
                    End If
                End If

                If otherlabel1 = otherlabel2 And otherlabel1 <> "" Then
                    If IsTowerBracing1 = False Then IsTowerBracing1 = True
                End If

                ' Without a second selected brace, the first other "Brace" member in the model
                ' that shares _brace1's J-node label and J-node story becomes _brace2. Only the
                ' object is set; the brace2 label stays Nothing, so the flags below still treat
                ' the second brace as absent.
                If brace2 Is Nothing Then  'new version, accomodates no input of brace2
                    For Each linmemb As LinearMember In Model.LinearMemberList
                        If linmemb.Type = "Brace" And linmemb.JNode.Label = _brace1.JNode.Label And _
                            linmemb.JNode.Story = _brace1.JNode.Story And linmemb.Label <> _brace1.Label Then
                            _brace2 = linmemb
                            Exit For
                        End If
                    Next
                End If

                Dim isbracedcolumn As Boolean
                Dim isbeambracing As Boolean
                Dim isbracedtowercolumn As Boolean
                Dim isbracingonly As Boolean

                ' The first three flags come from which labels exist; isbracedcolumn is the
                ' fallback. For example, with no column, beam B1 and two braces meeting at the
                ' same far node, isbracingonly is False, while both isbeambracing and
                ' isbracedtowercolumn are True.
                isbracingonly = (column1 Is Nothing And beam1 Is Nothing And Not brace1 Is Nothing And Not brace2 Is Nothing)
                isbeambracing = Not isbracingonly And IsTowerBracing1
                isbracedtowercolumn = ((column1 Is Nothing And Not brace1 Is Nothing And Not brace2 Is Nothing) Or (column1 Is Nothing And Not beam1 Is Nothing And Not brace1 Is Nothing)) And Not isbracingonly
                isbracedcolumn = Not (isbeambracing Or isbracingonly Or isbracedtowercolumn)

                ' Only the label is copied, which affects the later label tests; _brace2 is not
                ' changed.
                If isbracedtowercolumn Then
                    If brace2 Is Nothing Then
                        brace2 = brace1
                    End If
                End If

                ' A braced-column result with no column switches to tower mode. For example, with
                ' only one brace selected and no beam or column, every other flag is False, so
                ' this branch sets isbracedtowercolumn.
                If isbracedcolumn And _column1 Is Nothing Then
                    isbracedcolumn = False
                    isbracedtowercolumn = True
                    brace2 = brace1
                End If

                ' The branches are tested in this order, so when isbeambracing and
                ' isbracedtowercolumn are both True, the "1b" call wins.
                If isbeambracing = True Then
                    ' Each mode string passed to IXLATO.Bracing must stay paired with its case.
                    IXLATO.Bracing(False, _column1, _beam1, _brace1, _brace2, Forces.GetForces(_brace1, Node, _nodestory), Forces.GetForces(_brace2, Node, _nodestory), NodeStory, "1b", file)
                ElseIf isbracedcolumn = True Then
                    ' Each brace is sent alone with its own beam: _brace1 with _beam1, then
                    ' _brace2 with _beam2. Both calls receive the same file variable, and the
                    ' launch below uses its value after the last call.
                    IXLATO.Bracing(False, _column1, _beam1, _brace1, Nothing, Forces.GetForces(_brace1, Node, _nodestory), Nothing, NodeStory, "1", file)
                    If brace2 IsNot Nothing Then
                        IXLATO.Bracing(False, _column1, _beam2, _brace2, Nothing, Forces.GetForces(_brace2, Node, _nodestory), Nothing, NodeStory, "1", file)
                    End If
                ElseIf isbracedtowercolumn = True Then
                    IXLATO.Bracing(False, _column1, _beam1, _brace1, _brace2, Forces.GetForces(_brace1, Node, _nodestory), Forces.GetForces(_brace2, Node, _nodestory), NodeStory, "2", file)
                ElseIf isbracingonly = True Then
                    IXLATO.Bracing(False, _column1, _beam1, _brace1, _brace2, Forces.GetForces(_brace1, Node, _nodestory), Forces.GetForces(_brace2, Node, _nodestory), NodeStory, "3", file)
                End If
            End If

            Dim ECPraxis3JFolder As String
            Dim ArgSuffix As String
            ECPraxis3JFolder = Params.ECPraxis3JFolder
            ArgSuffix = "##"
            ' Each type maps to its own extension and executable under Params.ECPraxis3JFolder.
            ' For example, with file "N5", the BasePlate case runs ColumnBase.exe with
            ' "-<OutputFolder>\ECPraxis3J files\N5.ecp3j07##". Shell returns without waiting for
            ' the program to finish.
            Select Case CurrType
                Case Connection.BeamColumnPlate
                    Dim Scfile As String
                    Scfile = Params.UserOptions.OutputFolder & "\" & "ECPraxis3J files" & "\" & file & ".ecp3j02"
                    Shell(ECPraxis3JFolder & "\Beam Column Plate\BeamColumnPlate.exe -" & Scfile & ArgSuffix)
                Case Connection.BeamColumnDoubleCleat
                    Dim Scfile As String
                    Scfile = Params.UserOptions.OutputFolder & "\" & "ECPraxis3J files" & "\" & file & ".ecp3j03"
                    Shell(ECPraxis3JFolder & "\Beam Column with double cleat\DoubleCleat.exe -" & Scfile & ArgSuffix)
                Case Connection.BeamOnBeam
                    Dim Scfile As String
                    Scfile = Params.UserOptions.OutputFolder & "\" & "ECPraxis3J files" & "\" & file & ".ecp3j04"
                    Shell(ECPraxis3JFolder & "\Beam on Beam\BeamOnBeam.exe -" & Scfile & ArgSuffix)
                Case Connection.BasePlate
                    Dim Scfile As String
                    Scfile = Params.UserOptions.OutputFolder & "\" & "ECPraxis3J files" & "\" & file & ".ecp3j07"
                    Shell(ECPraxis3JFolder & "\Column Base Plate\ColumnBase.exe -" & Scfile & ArgSuffix)
                Case Connection.EndPlateBeamColumn
                    Dim Scfile As String
                    Scfile = Params.UserOptions.OutputFolder & "\" & "ECPraxis3J files" & "\" & file & ".ecp3j06"
                    Shell(ECPraxis3JFolder & "\Endplate Beam Column\EndPlateBeamColumn.exe -" & Scfile & ArgSuffix)
                Case Connection.EndPlateSplices
                    Dim Scfile As String
                    Scfile = Params.UserOptions.OutputFolder & "\" & "ECPraxis3J files" & "\" & file & ".ecp3j01"
                    Shell(ECPraxis3JFolder & "\Endplate Beam Splices\EndplateBeamSplices.exe -" & Scfile & ArgSuffix)
                Case Connection.FlangeWebPlatesSplices
                    Dim Scfile As String
                    Scfile = Params.UserOptions.OutputFolder & "\" & "ECPraxis3J files" & "\" & file & ".ecp3j05"
                    Shell(ECPraxis3JFolder & "\Flange Web plates beams connection\FlangeWebPlateBeamSplices.exe -" & Scfile & ArgSuffix)
                Case Connection.Bracing
                    Dim Scfile As String
                    Scfile = Params.UserOptions.OutputFolder & "\" & "ECPraxis3J files" & "\" & file & ".ecp3j08"
                    Shell(ECPraxis3JFolder & "\Bracing\Bracing.exe -" & Scfile & ArgSuffix)
            End Select

        Catch
            MessageBox.Show(resMan.GetString("ConnectionPredesignProblem", language), resMan.GetString("ErrorEncountered", language), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Handles cmdStartECPraxis3J despite its name.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartECPraxis3J.Click
        LaunchIXLATO()
        ' The dialog closes after every outcome of LaunchIXLATO, including its early returns.
        Me.Close()
    End Sub

    Public Event ShowText(ByVal msg As String)
End Class
