' Designs steel connections automatically for a whole model. SolveWholeStructure visits each node,
' sorts the steel members meeting there into columns, beams and braces, and passes each joint it
' recognises to STLconnections with forces from JointForces. AutoSolve wraps that pass: it
' collects load cases, prepares folders and tables, runs the pass, and merges connections that
' compare equal so each is designed once with every gathered force set. It then designs them and
' shows the results. CountConnections follows the same path with Params.counting set, which skips
' dialogs and stops once the number of distinct connections is known. Progress events from
' STLconnections are forwarded to callers.
Imports System.IO
Imports System.Resources

''' <summary>
''' One instance serves one model and one parameter set. The Predesign, STLconnections and
''' JointForces objects it holds all receive the Params given to the constructor, and
''' CountConnections hands Params to them again around its pass.
''' </summary>
Public Class AutomaticAnalysis
    Private Model As ModelDB.Model
    ''' <summary>
    ''' The New object is replaced by the value passed to the constructor before any method can read
    ''' it.
    ''' </summary>
    Private Params As New DesignParameters
    ''' <summary>
    ''' Declared WithEvents so that RefreshProgressSub, bound by its Handles clause, receives this
    ''' object's RefreshProgress events; assigning a new instance to the field rebinds the handler
    ''' to it.
    ''' </summary>
    Private WithEvents STLconnections As STLconnections
    Private Predesign As Predesign
    ''' <summary>
    ''' Rebuilt from Model at the start of every SolveWholeStructure call and used there to fetch
    ''' the forces a member carries at a node for a given story.
    ''' </summary>
    Private JointForces As JointForces


    ''' <summary>
    ''' File-based resources looked up by key together with language; SolveWholeStructure reads its
    ''' warning texts from here.
    ''' </summary>
    Private resMan As ResourceManager
    Private en As New System.Globalization.CultureInfo("en")
    Private el As New System.Globalization.CultureInfo("el")
    ''' <summary>
    ''' Culture passed to every resource lookup. It is set once in the constructor from
    ''' Params.LanguageIsGreek, so changing that flag later does not switch the messages of this
    ''' instance.
    ''' </summary>
    Dim language As System.Globalization.CultureInfo
    ''' <summary>
    ''' Created with the instance, but only filled and shown at the end of a full AutoSolve run;
    ''' counting runs and stopped runs never show it.
    ''' </summary>
    Public WithEvents ResultsForm As New Results
    ''' <summary>
    ''' Stores the model and parameters, picks the message culture, and builds the Predesign and
    ''' STLconnections helpers wired to the same model and parameters. Nothing is analysed until
    ''' AutoSolve or CountConnections is called.
    ''' </summary>
    Public Sub New(ByVal _Model As ModelDB.Model, ByVal _params As DesignParameters)
        Model = _Model
        Params = _params

        ' Resources named Languages are read from files in the application's own folder; passing
        ' Nothing as the resource set type makes the manager use the default ResourceSet.
        resMan = ResourceManager.CreateFileBasedResourceManager("Languages", My.Application.Info.DirectoryPath, Nothing)
        If Params.LanguageIsGreek = True Then
            language = el
        Else
            language = en
        End If

        ' Predesign is built first because the same instance is handed to STLconnections below.
        Predesign = New Predesign
        Predesign.Params = Params

        STLconnections = New STLconnections
        ' STLconnections gets the same model, parameters and Predesign. Its connection collections
        ' are the ones AutoSolve later clears, groups and designs.
        STLconnections.Model = Model
        STLconnections.Params = Params
        STLconnections.Predesign = Predesign
    End Sub

    ''' <summary>
    ''' Finds how many distinct connections a full run would design, without asking the user
    ''' anything and without designing them. With counting set, AutoSolve skips the load-case dialog
    ''' and returns right after totalling the deduplicated lists into Params.count, and
    ''' SolveWholeStructure skips the non-steel warning. SolveWholeStructure runs once here and once
    ''' more inside AutoSolve, and only the pass inside AutoSolve clears the connection collections
    ''' first.
    ''' </summary>
    Public Sub CountConnections()
        ' Both counters start from zero so the result reflects only this pass.
        Params.TimesAskingForForces = 0
        Params.count = 0
        ' Must be set before either solve call, because both read it to decide whether to show
        ' dialogs or stop early.
        Params.counting = True
        Predesign.Params = Params
        STLconnections.Params = Params
        ' This first pass runs with counting set, but without the collection clearing and the
        ' GetTotalForces flag that AutoSolve applies around its own pass.
        Me.SolveWholeStructure()
        Me.AutoSolve()
        ' Params is handed to Predesign and STLconnections again after the pass, so they hold it
        ' with count filled in.
        Predesign.Params = Params
        STLconnections.Params = Params
        ' Cleared last so a later AutoSolve call behaves as a full, interactive run. If AutoSolve
        ' returned early because no output folder is set, Params.count keeps whatever value the
        ' first SolveWholeStructure pass left in it.
        Params.counting = False
    End Sub

    ''' <summary>
    ''' Full design run in four stages. It collects load cases and prepares folders and tables, then
    ''' runs SolveWholeStructure with GetTotalForces set so the connection collections are filled.
    ''' Next it merges equal connections within each collection, and finally it designs each
    ''' distinct connection and shows the results. Any stage can end the run through
    ''' Params.StopAction or an empty output folder; in counting mode the run ends after the merge
    ''' stage.
    ''' </summary>
    Public Sub AutoSolve()
        'Ask for load cases
        Dim lc As New LoadCaseForm
        ' The dialog gets its own culture object, built from the same flag as the class's language
        ' field.
        lc.LanguageIsGreek = Params.LanguageIsGreek
        If Params.LanguageIsGreek = True Then
            lc.language = New System.Globalization.CultureInfo("el")
        Else
            lc.language = New System.Globalization.CultureInfo("en")
        End If
        ' The dialog edits the result of Clone rather than Model.Loads itself, so choices made
        ' there end up only in Params.LoadsMatrix.
        lc.LoadCases = Model.Loads.Clone

        ' In counting mode the dialog is skipped and the unedited load cases are used. Otherwise
        ' Cancel marks the run as stopped and returns before any folder or table is touched.
        If Params.counting = False Then
            If lc.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Params.StopAction = True
                Exit Sub
            End If
        End If

        Params.LoadsMatrix = New ArrayList
        ' Whatever the dialog left in LoadCases, cloned again, becomes the load set for this run.
        Params.LoadsMatrix = lc.LoadCases.Clone

        ' Reset here because a previous cancelled or stopped run may have left it True, and every
        ' later stage exits as soon as it sees True.
        Params.StopAction = False

        'Reset ConnectionTable
        Params.ConnectionTable = New ArrayList
        ' With no output folder configured, the run ends here, before any table is prepared,
        ' collection cleared or connection counted.
        If Params.UserOptions.OutputFolder = "" Then Exit Sub
        ' Three subfolders of the output folder are created if missing; existing folders and their
        ' contents are left alone.
        If Not Directory.Exists(Params.UserOptions.OutputFolder & "\mdb") Then Directory.CreateDirectory(Params.UserOptions.OutputFolder & "\mdb")
        If Not Directory.Exists(Params.UserOptions.OutputFolder & "\ECPraxis3J files") Then Directory.CreateDirectory(Params.UserOptions.OutputFolder & "\ECPraxis3J files")
        If Not Directory.Exists(Params.UserOptions.OutputFolder & "\doc") Then Directory.CreateDirectory(Params.UserOptions.OutputFolder & "\doc")

        'prepare Bolts table
        Predesign.FillBoltsTypeAndQualitiesMatrix()
        'prepare Table with rows & columns from predesign table
        Predesign.FillRowsAndColumnsMatrix()

        'Clear connections collections
        STLconnections.BeamColumnPlate_collection.Clear()
        STLconnections.BeamColumnDoubleCleat_collection.Clear()
        STLconnections.BeamOnBeam_collection.Clear()
        STLconnections.EndPlateBeamColumn_collection.Clear()
        STLconnections.ColumnBasePlate_collection.Clear()
        STLconnections.EndPlateBeamSplices_collection.Clear()
        STLconnections.Bracing_collection.Clear()
        STLconnections.WebFlangePlatesBeamsContinue_collection.Clear()

        ' GetTotalForces is True only for the duration of this pass. The collections were just
        ' cleared, so whatever they hold when the grouping loops below run comes from this pass
        ' alone.
        Params.GetTotalForces = True
        Me.SolveWholeStructure()
        Params.GetTotalForces = False

        ' Set during the pass when the user declines to continue past the non-steel warning, or by
        ' anything that ran during its DoEvents calls.
        If Params.StopAction = True Then Exit Sub


        'Check For Different Connection Types

        '
        'BeamColumnDoubleCleat connections
        '
        Dim NoHaveToRunBeamColumnDoubleCleat As New ArrayList
        ' existingIndexes is the 1-based position of the outer connection and existingSecIndexes
        ' that of the inner one. FoundIndexes holds the 0-based positions of every connection
        ' already placed in a group of equal connections. The same variables are reset and reused
        ' for each connection type below.
        Dim existingIndexes As Integer = 0
        Dim existingSecIndexes As Integer = 0
        Dim FoundIndexes As New ArrayList
        Dim SecondEnumerator As IEnumerator

        'Collect FORCES for each beam
        For Each FirstBeamColumnDoubleCleat As BeamColumnDoubleCleat In STLconnections.BeamColumnDoubleCleat_collection
            ' Becomes True only if this connection absorbs at least one later equal connection
            ' during its pass.
            Dim HaveAlready As Boolean = False
            existingIndexes = existingIndexes + 1
            existingSecIndexes = 0
            'Compare only with the following connections
            SecondEnumerator = STLconnections.BeamColumnDoubleCleat_collection.GetEnumerator
            ' Advancing the fresh enumerator existingIndexes times leaves it on the outer
            ' connection itself, so the While loop below sees only connections after it. Each pair
            ' is therefore compared once, in list order.
            For k As Integer = 1 To existingIndexes
                SecondEnumerator.MoveNext()
                existingSecIndexes = existingSecIndexes + 1
            Next
            ' Each step reads the next connection after the outer one and keeps existingSecIndexes
            ' equal to its 1-based position.
            While SecondEnumerator.MoveNext
                Dim SecondBeamColumnDoubleCleat As BeamColumnDoubleCleat = SecondEnumerator.Current
                existingSecIndexes = existingSecIndexes + 1
                ' Equality is decided by the connection type's own Equals, so what counts as the
                ' same connection is defined there, not here.
                If FirstBeamColumnDoubleCleat.Equals(SecondBeamColumnDoubleCleat) = True Then
                    'Compare only Else Ok!
                    If existingIndexes <> existingSecIndexes Then
                        'If they are the same
                        If FoundIndexes.Contains(existingSecIndexes - 1) = False Then
                            'And you haven't already found the same (from before) 
                            If FoundIndexes.Contains(existingIndexes - 1) = False Then
                                'Add first with index (existingIndexes-1)
                                FoundIndexes.Add(existingIndexes - 1)
                            End If
                            ' The later connection's 0-based position is recorded so later checks
                            ' treat it as already grouped. It cannot be absorbed a second time,
                            ' and when its own outer pass comes it is kept only if it absorbs a
                            ' later connection itself.
                            FoundIndexes.Add(existingSecIndexes - 1)
                            'Now find forces
                            HaveAlready = True
                            ' Appends the later connection's forces to the end of the first one's
                            ' list, so the head of the group ends up carrying the force sets of
                            ' every group member in list order.
                            FirstBeamColumnDoubleCleat.Forces.InsertRange(FirstBeamColumnDoubleCleat.Forces.Count, SecondBeamColumnDoubleCleat.Forces)
                        End If
                    End If
                End If
            End While
            ' A connection is kept if it heads a group or was never matched. Example with A, B,
            ' A2, A3, where A2 and A3 equal A: A's pass records 0, 2 and 3 and takes both of their
            ' force lists. B matches nothing and is kept. A2 and A3 find their positions already
            ' recorded and are dropped. The run list is A, B.
            If HaveAlready = True Or FoundIndexes.Contains(existingIndexes - 1) = False Then
                NoHaveToRunBeamColumnDoubleCleat.Add(FirstBeamColumnDoubleCleat)
            End If
        Next

        '
        'ColumnBasePlate connections
        '
        Dim NoHaveToRunColumnBasePlate As New ArrayList
        ' Same grouping scheme as above, restarted from zero for column base plates.
        existingIndexes = 0
        existingSecIndexes = 0
        FoundIndexes = New ArrayList

        'Collect FORCES for each beam
        For Each FirstColumnBasePlate As ColumnBasePlate In STLconnections.ColumnBasePlate_collection
            Dim HaveAlready As Boolean = False
            existingIndexes = existingIndexes + 1
            existingSecIndexes = 0
            'Compare only with the following connections
            SecondEnumerator = STLconnections.ColumnBasePlate_collection.GetEnumerator
            For k As Integer = 1 To existingIndexes
                SecondEnumerator.MoveNext()
                existingSecIndexes = existingSecIndexes + 1
            Next
            While SecondEnumerator.MoveNext
                Dim SecondColumnBasePlate As ColumnBasePlate = SecondEnumerator.Current
                existingSecIndexes = existingSecIndexes + 1
                If FirstColumnBasePlate.Equals(SecondColumnBasePlate) = True Then
                    'Compare only Else Ok!
                    If existingIndexes <> existingSecIndexes Then
                        'If they are the same
                        If FoundIndexes.Contains(existingSecIndexes - 1) = False Then
                            'And you haven't already found the same (from before) 
                            If FoundIndexes.Contains(existingIndexes - 1) = False Then
                                'Add first with index (existingIndexes-1)
                                FoundIndexes.Add(existingIndexes - 1)
                            End If
                            FoundIndexes.Add(existingSecIndexes - 1)
                            'Now find forces
                            HaveAlready = True
                            FirstColumnBasePlate.Forces.InsertRange(FirstColumnBasePlate.Forces.Count, SecondColumnBasePlate.Forces)
                        End If
                    End If
                End If
            End While
            If HaveAlready = True Or FoundIndexes.Contains(existingIndexes - 1) = False Then
                NoHaveToRunColumnBasePlate.Add(FirstColumnBasePlate)
            End If
        Next

        '
        'EndPlateBeamColumn connections
        '
        Dim NoHaveToRunEndPlateBeamColumn As New ArrayList
        existingIndexes = 0
        existingSecIndexes = 0
        FoundIndexes = New ArrayList

        'Collect FORCES for each beam
        For Each FirstEndPlateBeamColumn As EndPlateBeamColumn In STLconnections.EndPlateBeamColumn_collection
            Dim HaveAlready As Boolean = False
            existingIndexes = existingIndexes + 1
            existingSecIndexes = 0
            'Compare only with the following connections
            SecondEnumerator = STLconnections.EndPlateBeamColumn_collection.GetEnumerator
            For k As Integer = 1 To existingIndexes
                SecondEnumerator.MoveNext()
                existingSecIndexes = existingSecIndexes + 1
            Next
            While SecondEnumerator.MoveNext
                Dim SecondEndPlateBeamColumn As EndPlateBeamColumn = SecondEnumerator.Current
                existingSecIndexes = existingSecIndexes + 1
                If FirstEndPlateBeamColumn.Equals(SecondEndPlateBeamColumn) = True Then
                    'Compare only Else Ok!
                    If existingIndexes <> existingSecIndexes Then
                        'If they are the same
                        If FoundIndexes.Contains(existingSecIndexes - 1) = False Then
                            'And you haven't already found the same (from before) 
                            If FoundIndexes.Contains(existingIndexes - 1) = False Then
                                'Add first with index (existingIndexes-1)
                                FoundIndexes.Add(existingIndexes - 1)
                            End If
                            FoundIndexes.Add(existingSecIndexes - 1)
                            'Now find forces
                            HaveAlready = True
                            ' This type carries four force lists. All four are appended together
                            ' so their entries stay aligned by position across the merged
                            ' connections.
                            FirstEndPlateBeamColumn.Forces1.InsertRange(FirstEndPlateBeamColumn.Forces1.Count, SecondEndPlateBeamColumn.Forces1)
                            FirstEndPlateBeamColumn.Forces2.InsertRange(FirstEndPlateBeamColumn.Forces2.Count, SecondEndPlateBeamColumn.Forces2)
                            FirstEndPlateBeamColumn.Forces_up.InsertRange(FirstEndPlateBeamColumn.Forces_up.Count, SecondEndPlateBeamColumn.Forces_up)
                            FirstEndPlateBeamColumn.Forces_down.InsertRange(FirstEndPlateBeamColumn.Forces_down.Count, SecondEndPlateBeamColumn.Forces_down)
                        End If
                    End If
                End If
            End While
            If HaveAlready = True Or FoundIndexes.Contains(existingIndexes - 1) = False Then
                NoHaveToRunEndPlateBeamColumn.Add(FirstEndPlateBeamColumn)
            End If
        Next

        '
        'BeamOnBeam connections
        '
        Dim NoHaveToRunBeamOnBeam As New ArrayList
        existingIndexes = 0
        existingSecIndexes = 0
        FoundIndexes = New ArrayList

        'Collect FORCES for each beam
        For Each FirstBeamOnBeam As BeamOnBeam In STLconnections.BeamOnBeam_collection
            Dim HaveAlready As Boolean = False
            existingIndexes = existingIndexes + 1
            existingSecIndexes = 0
            'Compare only with the following connections
            SecondEnumerator = STLconnections.BeamOnBeam_collection.GetEnumerator
            For k As Integer = 1 To existingIndexes
                SecondEnumerator.MoveNext()
                existingSecIndexes = existingSecIndexes + 1
            Next
            While SecondEnumerator.MoveNext
                Dim SecondBeamOnBeam As BeamOnBeam = SecondEnumerator.Current
                existingSecIndexes = existingSecIndexes + 1
                If FirstBeamOnBeam.Equals(SecondBeamOnBeam) = True Then
                    'Compare only Else Ok!
                    If existingIndexes <> existingSecIndexes Then
                        'If they are the same
                        If FoundIndexes.Contains(existingSecIndexes - 1) = False Then
                            'And you haven't already found the same (from before) 
                            If FoundIndexes.Contains(existingIndexes - 1) = False Then
                                'Add first with index (existingIndexes-1)
                                FoundIndexes.Add(existingIndexes - 1)
                            End If
                            FoundIndexes.Add(existingSecIndexes - 1)
                            'Now find forces
                            HaveAlready = True
                            FirstBeamOnBeam.Forces.InsertRange(FirstBeamOnBeam.Forces.Count, SecondBeamOnBeam.Forces)
                        End If
                    End If
                End If
            End While
            If HaveAlready = True Or FoundIndexes.Contains(existingIndexes - 1) = False Then
                NoHaveToRunBeamOnBeam.Add(FirstBeamOnBeam)
            End If
        Next

        'Check For Different Connection Types

        '
        'WebFlangePlatesBeamsContinue connections
        '
        Dim NoHaveToRunWebFlangePlatesBeamsContinue As New ArrayList
        existingIndexes = 0
        existingSecIndexes = 0
        FoundIndexes = New ArrayList

        'Collect FORCES for each beam
        For Each FirstWebFlangePlatesBeamsContinue As WebFlangePlatesBeamsContinue In STLconnections.WebFlangePlatesBeamsContinue_collection
            Dim HaveAlready As Boolean = False
            existingIndexes = existingIndexes + 1
            existingSecIndexes = 0
            'Compare only with the following connections
            SecondEnumerator = STLconnections.WebFlangePlatesBeamsContinue_collection.GetEnumerator
            For k As Integer = 1 To existingIndexes
                SecondEnumerator.MoveNext()
                existingSecIndexes = existingSecIndexes + 1
            Next
            While SecondEnumerator.MoveNext
                Dim SecondWebFlangePlatesBeamsContinue As WebFlangePlatesBeamsContinue = SecondEnumerator.Current
                existingSecIndexes = existingSecIndexes + 1
                If FirstWebFlangePlatesBeamsContinue.Equals(SecondWebFlangePlatesBeamsContinue) = True Then
                    'Compare only Else Ok!
                    If existingIndexes <> existingSecIndexes Then
                        'If they are the same
                        If FoundIndexes.Contains(existingSecIndexes - 1) = False Then
                            'And you haven't already found the same (from before) 
                            If FoundIndexes.Contains(existingIndexes - 1) = False Then
                                'Add first with index (existingIndexes-1)
                                FoundIndexes.Add(existingIndexes - 1)
                            End If
                            FoundIndexes.Add(existingSecIndexes - 1)
                            'Now find forces
                            HaveAlready = True
                            FirstWebFlangePlatesBeamsContinue.Forces.InsertRange(FirstWebFlangePlatesBeamsContinue.Forces.Count, SecondWebFlangePlatesBeamsContinue.Forces)
                        End If
                    End If
                End If
            End While
            If HaveAlready = True Or FoundIndexes.Contains(existingIndexes - 1) = False Then
                NoHaveToRunWebFlangePlatesBeamsContinue.Add(FirstWebFlangePlatesBeamsContinue)
            End If
        Next

        '
        'Bracing connections
        '
        Dim NoHaveToRunBracing As New ArrayList
        existingIndexes = 0
        existingSecIndexes = 0
        FoundIndexes = New ArrayList

        'Collect FORCES for each beam
        For Each FirstBracing As Bracing In STLconnections.Bracing_collection
            Dim HaveAlready As Boolean = False
            existingIndexes = existingIndexes + 1
            existingSecIndexes = 0
            'Compare only with the following connections
            SecondEnumerator = STLconnections.Bracing_collection.GetEnumerator
            For k As Integer = 1 To existingIndexes
                SecondEnumerator.MoveNext()
                existingSecIndexes = existingSecIndexes + 1
            Next
            While SecondEnumerator.MoveNext
                Dim SecondBracing As Bracing = SecondEnumerator.Current
                existingSecIndexes = existingSecIndexes + 1
                If FirstBracing.Equals(SecondBracing) = True Then
                    'Compare only Else Ok!
                    If existingIndexes <> existingSecIndexes Then
                        'If they are the same
                        If FoundIndexes.Contains(existingSecIndexes - 1) = False Then
                            'And you haven't already found the same (from before) 
                            If FoundIndexes.Contains(existingIndexes - 1) = False Then
                                'Add first with index (existingIndexes-1)
                                FoundIndexes.Add(existingIndexes - 1)
                            End If
                            FoundIndexes.Add(existingSecIndexes - 1)
                            'Now find forces
                            HaveAlready = True
                            ' Both brace force lists are appended in step, so entry n of each
                            ' still comes from the same merged connection.
                            FirstBracing.Forces1.InsertRange(FirstBracing.Forces1.Count, SecondBracing.Forces1)
                            FirstBracing.Forces2.InsertRange(FirstBracing.Forces2.Count, SecondBracing.Forces2)
                        End If
                    End If
                End If
            End While
            If HaveAlready = True Or FoundIndexes.Contains(existingIndexes - 1) = False Then
                NoHaveToRunBracing.Add(FirstBracing)
            End If
        Next

        '
        'EndPlateBeamSplices connections
        '
        Dim NoHaveToRunEndPlateBeamSplices As New ArrayList
        existingIndexes = 0
        existingSecIndexes = 0
        FoundIndexes = New ArrayList

        'Collect FORCES for each beam
        For Each FirstEndPlateBeamSplices As EndPlateBeamSplices In STLconnections.EndPlateBeamSplices_collection
            Dim HaveAlready As Boolean = False
            existingIndexes = existingIndexes + 1
            existingSecIndexes = 0
            'Compare only with the following connections
            SecondEnumerator = STLconnections.EndPlateBeamSplices_collection.GetEnumerator
            For k As Integer = 1 To existingIndexes
                SecondEnumerator.MoveNext()
                existingSecIndexes = existingSecIndexes + 1
            Next
            While SecondEnumerator.MoveNext
                Dim SecondEndPlateBeamSplices As EndPlateBeamSplices = SecondEnumerator.Current
                existingSecIndexes = existingSecIndexes + 1
                If FirstEndPlateBeamSplices.Equals(SecondEndPlateBeamSplices) = True Then
                    'Compare only Else Ok!
                    If existingIndexes <> existingSecIndexes Then
                        'If they are the same
                        If FoundIndexes.Contains(existingSecIndexes - 1) = False Then
                            'And you haven't already found the same (from before) 
                            If FoundIndexes.Contains(existingIndexes - 1) = False Then
                                'Add first with index (existingIndexes-1)
                                FoundIndexes.Add(existingIndexes - 1)
                            End If
                            FoundIndexes.Add(existingSecIndexes - 1)
                            'Now find forces
                            HaveAlready = True
                            FirstEndPlateBeamSplices.Forces.InsertRange(FirstEndPlateBeamSplices.Forces.Count, SecondEndPlateBeamSplices.Forces)
                        End If
                    End If
                End If
            End While
            If HaveAlready = True Or FoundIndexes.Contains(existingIndexes - 1) = False Then
                NoHaveToRunEndPlateBeamSplices.Add(FirstEndPlateBeamSplices)
            End If
        Next

        '
        'BeamColumnPlate connections
        '
        Dim NoHaveToRunBeamColumPlate As New ArrayList
        existingIndexes = 0
        existingSecIndexes = 0
        FoundIndexes = New ArrayList

        'Collect FORCES for each beam
        For Each FirstBeamColumnPlate As BeamColumnPlate In STLconnections.BeamColumnPlate_collection
            Dim HaveAlready As Boolean = False
            existingIndexes = existingIndexes + 1
            existingSecIndexes = 0
            'Compare only with the following connections
            SecondEnumerator = STLconnections.BeamColumnPlate_collection.GetEnumerator
            For k As Integer = 1 To existingIndexes
                SecondEnumerator.MoveNext()
                existingSecIndexes = existingSecIndexes + 1
            Next
            While SecondEnumerator.MoveNext
                Dim SecondBeamColumnPlate As BeamColumnPlate = SecondEnumerator.Current
                existingSecIndexes = existingSecIndexes + 1
                If FirstBeamColumnPlate.Equals(SecondBeamColumnPlate) = True Then
                    'Compare only Else Ok!
                    If existingIndexes <> existingSecIndexes Then
                        'If they are the same
                        If FoundIndexes.Contains(existingSecIndexes - 1) = False Then
                            'And you haven't already found the same (from before) 
                            If FoundIndexes.Contains(existingIndexes - 1) = False Then
                                'Add first with index (existingIndexes-1)
                                FoundIndexes.Add(existingIndexes - 1)
                            End If
                            FoundIndexes.Add(existingSecIndexes - 1)
                            'Now find forces
                            HaveAlready = True
                            FirstBeamColumnPlate.Forces.InsertRange(FirstBeamColumnPlate.Forces.Count, SecondBeamColumnPlate.Forces)
                        End If
                    End If
                End If
            End While
            If HaveAlready = True Or FoundIndexes.Contains(existingIndexes - 1) = False Then
                NoHaveToRunBeamColumPlate.Add(FirstBeamColumnPlate)
            End If
        Next

        'Update  connections counter and Stop if counting only him
        Params.count = 0
        ' The total is the number of distinct connections that will be designed, summed over all
        ' eight run lists; any earlier value of count is discarded.
        Params.count = Params.count + NoHaveToRunBeamColumPlate.Count
        Params.count = Params.count + NoHaveToRunBeamColumnDoubleCleat.Count
        Params.count = Params.count + NoHaveToRunBeamOnBeam.Count
        Params.count = Params.count + NoHaveToRunEndPlateBeamColumn.Count
        Params.count = Params.count + NoHaveToRunColumnBasePlate.Count
        Params.count = Params.count + NoHaveToRunEndPlateBeamSplices.Count
        Params.count = Params.count + NoHaveToRunBracing.Count
        Params.count = Params.count + NoHaveToRunWebFlangePlatesBeamsContinue.Count
        ' Counting mode stops here, leaving count as the only result; no array is sized and
        ' nothing is designed.
        If Params.counting = True Then Exit Sub


        'Make and Solve connections
        Params.Connections = New String(Params.count - 1, 4) {}
        ' Design order is fixed: beam-column plates, double cleats, beam-on-beam, end-plate
        ' beam-column, base plates, end-plate splices, bracing, then web and flange plate splices.
        For Each BCPlates As BeamColumnPlate In NoHaveToRunBeamColumPlate
            ' DoEvents lets pending window messages run between connections. The StopAction check
            ' right after it lets any of them that set the flag end the run before the next
            ' connection, and then the results form is not shown.
            Application.DoEvents()
            If Params.StopAction = True Then Exit Sub
            Dim b, c As ModelDB.LinearMember
            'Find Column Section
            c = Geometry.FindAMember(Model, "Column", BCPlates.ColumnSection, False)
            'Find Beam Section
            b = Geometry.FindAMember(Model, "Beam", BCPlates.BeamSection, True)
            ' The members are looked up again by section from the model, and the group's merged
            ' force list is passed, so one design covers every location that shares this
            ' connection. The story argument is an empty string here.
            STLconnections.BeamColumnPlate(True, c, b, BCPlates.Forces, "", Nothing)
        Next
        For Each BCDoubleCl As BeamColumnDoubleCleat In NoHaveToRunBeamColumnDoubleCleat
            Application.DoEvents()
            If Params.StopAction = True Then Exit Sub
            Dim b, c As ModelDB.LinearMember
            'Find Column Section
            c = Geometry.FindAMember(Model, "Column", BCDoubleCl.ColumnSection, False)
            'Find Beam Section
            b = Geometry.FindAMember(Model, "Beam", BCDoubleCl.BeamSection, True)
            ' ConnectionOnFlange is taken from the head of the group, so that one connection
            ' decides it for the whole group.
            STLconnections.BeamColumnDoubleCleat(True, c, b, BCDoubleCl.Forces, "", Nothing, BCDoubleCl.ConnectionOnFlange)
        Next
        For Each BeamOnBeams As BeamOnBeam In NoHaveToRunBeamOnBeam
            Application.DoEvents()
            If Params.StopAction = True Then Exit Sub
            Dim b1, b2 As ModelDB.LinearMember
            ' Both beams of a beam-on-beam connection are looked up with the Beam type, one by the
            ' main beam's section and one by the secondary beam's.
            b1 = Geometry.FindAMember(Model, "Beam", BeamOnBeams.MainBeamSection, True)
            b2 = Geometry.FindAMember(Model, "Beam", BeamOnBeams.SecBeamSection, True)
            STLconnections.BeamOnBeam(True, b1, b2, BeamOnBeams.Forces, "", Nothing)
        Next
        For Each EndPlateBCs As EndPlateBeamColumn In NoHaveToRunEndPlateBeamColumn
            Application.DoEvents()
            If Params.StopAction = True Then Exit Sub
            Dim c, b1, b2 As ModelDB.LinearMember
            'Find Beam1 Section
            b1 = Geometry.FindAMember(Model, "Beam", EndPlateBCs.Beam1Section, True)
            'Find Beam2 Section
            b2 = Geometry.FindAMember(Model, "Beam", EndPlateBCs.Beam2Section, True)
            'Find Column Section
            c = Geometry.FindAMember(Model, "Column", EndPlateBCs.ColumnSection, False)
            ' Argument order is column, beam 1, beam 2, then Forces1, Forces2, Forces_up and
            ' Forces_down, matching the order SolveWholeStructure uses; TopStory comes from the
            ' head of the group.
            STLconnections.EndPlateBeamColumn(True, c, b1, b2, EndPlateBCs.Forces1, EndPlateBCs.Forces2, EndPlateBCs.Forces_up, EndPlateBCs.Forces_down, "", Nothing, EndPlateBCs.TopStory)
        Next
        For Each ColumnBPlates As ColumnBasePlate In NoHaveToRunColumnBasePlate
            Application.DoEvents()
            If Params.StopAction = True Then Exit Sub
            Dim c As ModelDB.LinearMember
            ' Base plates carry only a column, found by the recorded section.
            c = Geometry.FindAMember(Model, "Column", ColumnBPlates.Section, False)
            STLconnections.ColumnBasePlate(True, c, ColumnBPlates.Forces, "", Nothing)
        Next
        For Each EndPlateBeamSplice As EndPlateBeamSplices In NoHaveToRunEndPlateBeamSplices
            Application.DoEvents()
            If Params.StopAction = True Then Exit Sub
            Dim b As ModelDB.LinearMember
            'Find Split Section
            b = Geometry.FindAMember(Model, "Beam", EndPlateBeamSplice.Section, True)
            ' A splice section is first searched among beams. When none is found, the same section
            ' is searched among columns, so splices in either member type can be designed.
            If b Is Nothing Then
                b = Geometry.FindAMember(Model, "Column", EndPlateBeamSplice.Section, False)
            End If
            STLconnections.EndPlateBeamSplices(True, b, EndPlateBeamSplice.Forces, "", Nothing)
        Next
        For Each Braces As Bracing In NoHaveToRunBracing
            Application.DoEvents()
            If Params.StopAction = True Then Exit Sub
            Dim c, b, br1, br2 As ModelDB.LinearMember
            br1 = Geometry.FindAMember(Model, "Brace", Braces.Brace1Section, False)
            ' A type 1b bracing with no second brace section reuses the first brace for both brace
            ' slots instead of searching for a missing section.
            If Braces.Type = "1b" And Braces.Brace2Section Is Nothing Then
                br2 = br1
            Else
                br2 = Geometry.FindAMember(Model, "Brace", Braces.Brace2Section, False)
            End If
            c = Geometry.FindAMember(Model, "Column", Braces.ColumnSection, False)
            b = Geometry.FindAMember(Model, "Beam", Braces.BeamSection, True)
            ' The type string recorded on the head of the group is passed on unchanged, so the
            ' type chosen in SolveWholeStructure drives the design.
            STLconnections.Bracing(True, c, b, br1, br2, Braces.Forces1, Braces.Forces2, "", Braces.Type, Nothing)
        Next
        For Each WebFlangePlatesBeamsContin As WebFlangePlatesBeamsContinue In NoHaveToRunWebFlangePlatesBeamsContinue
            Application.DoEvents()
            If Params.StopAction = True Then Exit Sub
            Dim b As ModelDB.LinearMember
            'Find Beam Section
            b = Geometry.FindAMember(Model, "Beam", WebFlangePlatesBeamsContin.Section, True)
            If b Is Nothing Then
                b = Geometry.FindAMember(Model, "Column", WebFlangePlatesBeamsContin.Section, False)
            End If
            STLconnections.WebFlangePlatesBeamsContinue(True, b, WebFlangePlatesBeamsContin.Forces, "", Nothing)
        Next

        'Send Data to Results Form
        ResultsForm.Connections = Params.Connections
        ResultsForm.UserOptions = Params.UserOptions
        ResultsForm.LanguageIsGreek = Params.LanguageIsGreek
        ResultsForm.ECPraxis3JFolder = Params.ECPraxis3JFolder
        ResultsForm.Show()

    End Sub


    ''' <summary>
    ''' Visits every node once and groups the steel members meeting there into up to two columns,
    ''' four braces and four beams. It pairs beams that run nearly in line and braces that share a
    ''' far end. For each joint it recognises, it calls the matching STLconnections routine with the
    ''' forces JointForces reports for that member, node and story. Geometry.DecideConnection
    ''' chooses the connection type for beams; the bracing cases are chosen here from which members
    ''' are present.
    ''' </summary>
    Private Sub SolveWholeStructure()

        ' A new JointForces is built from the current Model on every call, so forces always come
        ' from the model as it is now.
        JointForces = New JointForces(Model)
        JointForces.Params = Params
        '
        'Find Non Steel Members
        '
        Dim NonSteelBeamMembersList As New ArrayList
        ' Holds one list per node, in the same order as Model.Nodes. The loop further down relies
        ' on that order by pairing list n with Model.Nodes.Item(n).
        Dim NodeLinearMembers As New ArrayList
        For Each Node As ModelDB.Node In Model.Nodes
            'Find members for joint
            Dim jointBeamsList As New ArrayList
            For Each Member As ModelDB.LinearMember In Model.LinearMemberList
                ' Only members with a positive SteelFy are treated as steel. A steel member joins
                ' the list of each of its two end nodes. A member with SteelFy of zero or less
                ' never joins any node list and is recorded for the warning instead. This pass
                ' costs nodes times members comparisons.
                If Member.Material.SteelFy > 0 Then
                    'Beam's either I-Node or J-Node equals current beam
                    If Member.INode.Equals(Node) Then
                        jointBeamsList.Add(Member)
                    ElseIf Member.JNode.Equals(Node) Then
                        jointBeamsList.Add(Member)
                    End If
                Else
                    ' Contains keeps each non-steel member once, even though it is met again for
                    ' every node.
                    If NonSteelBeamMembersList.Contains(Member) = False Then
                        NonSteelBeamMembersList.Add(Member)
                    End If
                End If
            Next
            NodeLinearMembers.Add(jointBeamsList)
        Next

        'Find Non Steel Members - END


        Dim msgs As String = ""
        For Each NonLM As ModelDB.LinearMember In NonSteelBeamMembersList
            ' Builds a list such as B12-Story3, C4-Story1, with a comma and space after every
            ' entry including the last, to place between the two resource texts.
            msgs = msgs & NonLM.Label & "-" & NonLM.Story.Name & ", "
        Next
        ' The warning is shown only in a real run; counting mode continues silently past non-steel
        ' members. Singular and plural resource keys are chosen by how many members are listed.
        If Params.counting = False And NonSteelBeamMembersList.Count > 0 Then
            If NonSteelBeamMembersList.Count = 1 Then
                ' Answering No stops the whole run through StopAction, which AutoSolve checks
                ' right after this method returns; Yes continues with only the steel members.
                If MessageBox.Show(resMan.GetString("NonSteelMember", language) & msgs & resMan.GetString("NonSteelMemberContinue", language), resMan.GetString("Warning", language), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                    Params.StopAction = True
                    Exit Sub
                End If
            Else
                If MessageBox.Show(resMan.GetString("NonSteelMembers", language) & msgs & resMan.GetString("NonSteelMembersContinue", language), resMan.GetString("Warning", language), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                    Params.StopAction = True
                    Exit Sub
                End If
            End If
        End If
        ' index advances once per node list at the end of each pass, keeping it aligned with
        ' Model.Nodes. An early exit on StopAction leaves the remaining nodes unvisited.
        Dim index As Integer = 0
        For Each NodeMembers As ArrayList In NodeLinearMembers
            Application.DoEvents()
            If Params.StopAction = True Then Exit Sub
            'Search the connections of each node

            Dim Node As ModelDB.Node = Model.Nodes.Item(index)

            Dim NodeBeam1, NodeBeam2, NodeBeam3, NodeBeam4 As ModelDB.LinearMember
            Dim Column, Column2 As ModelDB.LinearMember
            Dim Beam1, Beam2, Beam3, Beam4 As ModelDB.LinearMember
            Dim Brace1, Brace2, Brace3, Brace4 As ModelDB.LinearMember
            ' Every member variable is reset explicitly on each pass. A VB local declared inside a
            ' loop without an initializer keeps its value from the previous iteration, which would
            ' carry members of one node into the next.
            NodeBeam1 = Nothing
            NodeBeam2 = Nothing
            NodeBeam3 = Nothing
            NodeBeam4 = Nothing
            Column = Nothing
            Column2 = Nothing
            Beam1 = Nothing
            Beam2 = Nothing
            Beam3 = Nothing
            Beam4 = Nothing
            Brace1 = Nothing
            Brace2 = Nothing
            Brace3 = Nothing
            Brace4 = Nothing
            Dim Beam1Found As Boolean = False
            Dim Beam2Found As Boolean = False
            Dim Beam3Found As Boolean = False
            Dim Beam4Found As Boolean = False
            Dim Brace1Found As Boolean = False
            Dim Brace2Found As Boolean = False
            Dim Brace3Found As Boolean = False
            Dim Brace4Found As Boolean = False

            ' bracingconnection ends up True when the node's beams are to be handled one by one
            ' rather than as collinear pairs. It is recomputed after every member below, and only
            ' the last value counts.
            Dim bracingconnection As Boolean = False
            Dim ColumnFound As Boolean = False


            'Find Node's columns, braces and 4 Main Beams
            For Each l As ModelDB.LinearMember In NodeMembers
                ' Members are sorted in list order. The first column goes to Column and any later
                ' one to Column2, braces fill Brace1 to Brace4, and a member of any other type
                ' fills Beam1 to Beam4. Members beyond those slots are not used.
                If l.Type = "Column" Then
                    If ColumnFound = True Then
                        Column2 = l
                    Else
                        Column = l
                        ColumnFound = True
                    End If
                ElseIf l.Type = "Brace" Then
                    If Brace1Found = False Then
                        Brace1 = l
                        Brace1Found = True
                    ElseIf Brace2Found = False Then
                        Brace2 = l
                        Brace2Found = True
                    ElseIf Brace3Found = False Then
                        Brace3 = l
                        Brace3Found = True
                    ElseIf Brace4Found = False Then
                        Brace4 = l
                        Brace4Found = True
                    End If
                ElseIf Beam1Found = False Then
                    Beam1 = l
                    Beam1Found = True
                ElseIf Beam2Found = False Then
                    Beam2 = l
                    Beam2Found = True
                ElseIf Beam3Found = False Then
                    Beam3 = l
                    Beam3Found = True
                ElseIf Beam4Found = False Then
                    Beam4 = l
                    Beam4Found = True
                End If
                'Check if two beams are collinear
                Dim CollinearPairFound As Boolean = False
                ' The pair search runs again after every member is added, and CollinearPairFound
                ' starts False on each pass. The values left after the last member of the node are
                ' the ones used below. Pairs are tested in the order 1-2, 1-3, 1-4, 2-3, 2-4, 3-4.
                ' The first match fills NodeBeam1 and NodeBeam2, and each later match overwrites
                ' NodeBeam3 and NodeBeam4.
                If Not (Beam1 Is Nothing) And Not (Beam2 Is Nothing) Then
                    ' Two beams form a pair when their absolute Lamda values differ by less than
                    ' tan 30 degrees, about 0.577. For example, 0.2 and 0.6 differ by 0.4 and
                    ' pair; 0 and 1 differ by 1 and do not.
                    If Math.Abs(Math.Abs(Beam1.Lamda) - Math.Abs(Beam2.Lamda)) < Math.Tan(30 * Math.PI / 180) Then
                        If CollinearPairFound = True Then
                            NodeBeam3 = Beam1
                            NodeBeam4 = Beam2
                        Else
                            NodeBeam1 = Beam1
                            NodeBeam2 = Beam2
                            CollinearPairFound = True
                        End If
                    End If
                End If
                If Not (Beam1 Is Nothing) And Not (Beam3 Is Nothing) Then
                    If Math.Abs(Math.Abs(Beam1.Lamda) - Math.Abs(Beam3.Lamda)) < Math.Tan(30 * Math.PI / 180) Then
                        If CollinearPairFound = True Then
                            NodeBeam3 = Beam1
                            NodeBeam4 = Beam3
                        Else
                            NodeBeam1 = Beam1
                            NodeBeam2 = Beam3
                            CollinearPairFound = True
                        End If
                    End If
                End If
                If Not (Beam1 Is Nothing) And Not (Beam4 Is Nothing) Then
                    If Math.Abs(Math.Abs(Beam1.Lamda) - Math.Abs(Beam4.Lamda)) < Math.Tan(30 * Math.PI / 180) Then
                        If CollinearPairFound = True Then
                            NodeBeam3 = Beam1
                            NodeBeam4 = Beam4
                        Else
                            NodeBeam1 = Beam1
                            NodeBeam2 = Beam4
                            CollinearPairFound = True
                        End If
                    End If
                End If
                If Not (Beam2 Is Nothing) And Not (Beam3 Is Nothing) Then
                    If Math.Abs(Math.Abs(Beam2.Lamda) - Math.Abs(Beam3.Lamda)) < Math.Tan(30 * Math.PI / 180) Then
                        If CollinearPairFound = True Then
                            NodeBeam3 = Beam2
                            NodeBeam4 = Beam3
                        Else
                            NodeBeam1 = Beam2
                            NodeBeam2 = Beam3
                            CollinearPairFound = True
                        End If
                    End If
                End If
                If Not (Beam2 Is Nothing) And Not (Beam4 Is Nothing) Then
                    If Math.Abs(Math.Abs(Beam2.Lamda) - Math.Abs(Beam4.Lamda)) < Math.Tan(30 * Math.PI / 180) Then
                        If CollinearPairFound = True Then
                            NodeBeam3 = Beam2
                            NodeBeam4 = Beam4
                        Else
                            NodeBeam1 = Beam2
                            NodeBeam2 = Beam4
                            CollinearPairFound = True
                        End If
                    End If
                End If
                If Not (Beam3 Is Nothing) And Not (Beam4 Is Nothing) Then
                    If Math.Abs(Math.Abs(Beam3.Lamda) - Math.Abs(Beam4.Lamda)) < Math.Tan(30 * Math.PI / 180) Then
                        If CollinearPairFound = True Then
                            NodeBeam3 = Beam3
                            NodeBeam4 = Beam4
                        Else
                            NodeBeam1 = Beam3
                            NodeBeam2 = Beam4
                            CollinearPairFound = True
                        End If
                    End If
                End If
                Dim ColumnCount As Integer = 0
                ' NodeMembers.Count is the node's full member count, while ColumnCount covers only
                ' the columns met so far. On intermediate passes the difference can therefore
                ' include members not yet sorted, and it always includes braces.
                If Not (Column Is Nothing) Then ColumnCount = ColumnCount + 1
                If Not (Column2 Is Nothing) Then ColumnCount = ColumnCount + 1
                bracingconnection = False
                ' With no collinear pair but some non-column member, all four beam slots are
                ' copied as they are and the node is marked for one-by-one handling.
                If CollinearPairFound = False And NodeMembers.Count - ColumnCount > 0 Then
                    NodeBeam1 = Beam1
                    NodeBeam2 = Beam2
                    NodeBeam3 = Beam3
                    NodeBeam4 = Beam4
                    bracingconnection = True
                ElseIf CollinearPairFound = True And NodeMembers.Count - ColumnCount >= 2 Then
                    Dim NodeBeam1YES As Boolean = False
                    Dim NodeBeam2YES As Boolean = False
                    Dim NodeBeam3YES As Boolean = False
                    Dim NodeBeam4YES As Boolean = False
                    If NodeBeam1.Equals(Beam1) Or NodeBeam2.Equals(Beam1) Then
                        NodeBeam1YES = True
                    End If
                    If NodeBeam1.Equals(Beam2) Or NodeBeam2.Equals(Beam2) Then
                        NodeBeam2YES = True
                    End If
                    If NodeBeam1.Equals(Beam3) Or NodeBeam2.Equals(Beam3) Then
                        NodeBeam3YES = True
                    End If
                    If NodeBeam1.Equals(Beam4) Or NodeBeam2.Equals(Beam4) Then
                        NodeBeam4YES = True
                    End If
                    'The two remaining beams form the second pair
                    If NodeBeam1YES And NodeBeam2YES Then
                        ' Example: if the first pair is Beam2 and Beam4, the flags for slots 2 and
                        ' 4 are set and the second pair becomes Beam1 and Beam3. With only three
                        ' beams and a first pair of Beam1 and Beam2, NodeBeam4 becomes Beam4,
                        ' which is Nothing.
                        NodeBeam3 = Beam3
                        NodeBeam4 = Beam4
                    ElseIf NodeBeam1YES And NodeBeam3YES Then
                        NodeBeam3 = Beam2
                        NodeBeam4 = Beam4
                    ElseIf NodeBeam1YES And NodeBeam4YES Then
                        NodeBeam3 = Beam2
                        NodeBeam4 = Beam3
                    ElseIf NodeBeam2YES And NodeBeam3YES Then
                        NodeBeam3 = Beam1
                        NodeBeam4 = Beam4
                    ElseIf NodeBeam2YES And NodeBeam4YES Then
                        NodeBeam3 = Beam1
                        NodeBeam4 = Beam3
                    ElseIf NodeBeam3YES And NodeBeam4YES Then
                        NodeBeam3 = Beam1
                        NodeBeam4 = Beam2
                    End If
                Else
                    ' Reached when the node has no collinear pair and no member other than
                    ' columns, such as a lone column end. The beam slots stay empty, and later
                    ' only the base plate check can apply.
                    bracingconnection = True
                End If
            Next

            ' Labels and story names of the columns, with an empty string for a missing column,
            ' are what Geometry.DecideConnection receives.
            Dim ColumnLabel, Column2Label, ColumnStory, Column2Story As String
            If Column Is Nothing Then
                ColumnLabel = ""
            Else
                ColumnLabel = Column.Label
            End If
            If Column2 Is Nothing Then
                Column2Label = ""
            Else
                Column2Label = Column2.Label
            End If
            If Column Is Nothing Then
                ColumnStory = ""
            Else
                ColumnStory = Column.Story.Name
            End If
            If Column2 Is Nothing Then
                Column2Story = ""
            Else
                Column2Story = Column2.Story.Name
            End If

            'Find Node's 4 Main Beams' Labels and Stories
            Dim NodeBeam1Label, NodeBeam2Label, NodeBeam3Label, NodeBeam4Label As String
            Dim NodeBeam1story, NodeBeam2story, NodeBeam3story, NodeBeam4story As String
            ' Missing beam slots become empty labels. Empty NodeBeam3Label and NodeBeam4Label are
            ' what later mean there is no second pair at this node.
            If NodeBeam1 Is Nothing Then
                NodeBeam1Label = ""
            Else
                NodeBeam1Label = NodeBeam1.Label
            End If
            If NodeBeam2 Is Nothing Then
                NodeBeam2Label = ""
            Else
                NodeBeam2Label = NodeBeam2.Label
            End If
            If NodeBeam3 Is Nothing Then
                NodeBeam3Label = ""
            Else
                NodeBeam3Label = NodeBeam3.Label
            End If
            If NodeBeam4 Is Nothing Then
                NodeBeam4Label = ""
            Else
                NodeBeam4Label = NodeBeam4.Label
            End If
            If NodeBeam1 Is Nothing Then
                NodeBeam1story = ""
            Else
                NodeBeam1story = NodeBeam1.Story.Name
            End If
            If NodeBeam2 Is Nothing Then
                NodeBeam2story = ""
            Else
                NodeBeam2story = NodeBeam2.Story.Name
            End If
            If NodeBeam3 Is Nothing Then
                NodeBeam3story = ""
            Else
                NodeBeam3story = NodeBeam3.Story.Name
            End If
            If NodeBeam4 Is Nothing Then
                NodeBeam4story = ""
            Else
                NodeBeam4story = NodeBeam4.Story.Name
            End If

            'Find the braces' other end labels and their nodes (node 1 to node 4)
            Dim Node1, Node2, Node3, Node4 As ModelDB.Node
            ' For each brace, NodeN receives the brace end that lies at this node and NodeNLabel
            ' the label of the opposite end; a missing brace leaves the label empty.
            Dim Node1Label As String = ""
            If Not Brace1 Is Nothing Then
                If Brace1.INode.Label = Node.Label Then
                    Node1Label = Brace1.JNode.Label
                    Node1 = Brace1.INode
                Else
                    Node1Label = Brace1.INode.Label
                    Node1 = Brace1.JNode
                End If
            End If

            Dim Node2Label As String = ""
            If Not Brace2 Is Nothing Then
                If Brace2.INode.Label = Node.Label Then
                    Node2Label = Brace2.JNode.Label
                    Node2 = Brace2.INode
                Else
                    Node2Label = Brace2.INode.Label
                    Node2 = Brace2.JNode
                End If
            End If

            Dim Node3Label As String = ""
            If Not Brace3 Is Nothing Then
                If Brace3.INode.Label = Node.Label Then
                    Node3Label = Brace3.JNode.Label
                    Node3 = Brace3.INode
                Else
                    Node3Label = Brace3.INode.Label
                    Node3 = Brace3.JNode
                End If
            End If

            Dim Node4Label As String = ""
            If Not Brace4 Is Nothing Then
                If Brace4.INode.Label = Node.Label Then
                    Node4Label = Brace4.JNode.Label
                    Node4 = Brace4.INode
                Else
                    Node4Label = Brace4.INode.Label
                    Node4 = Brace4.JNode
                End If
            End If

            Dim LabelBrace1 As ModelDB.LinearMember = Brace1
            Dim LabelBrace2 As ModelDB.LinearMember = Brace2
            Dim LabelBrace3 As ModelDB.LinearMember = Brace3
            Dim LabelBrace4 As ModelDB.LinearMember = Brace4
            ' bracesPaired marks the first pair of braces found and secondBracesPaired a second
            ' one. The pair checks run in the order 1-2, 1-3, 1-4, 2-3, 2-4, 3-4.
            Dim bracesPaired As Boolean = False
            Dim secondBracesPaired As Boolean = False

            Dim SameNode12 As Boolean = False
            If Not (Node1 Is Nothing) And Not (Node2 Is Nothing) Then
                SameNode12 = Node1.Equals(Node2)
            End If
            ' Two braces pair when their ends at this node are equal and their far-end labels
            ' match and are not empty, so a missing brace can never pair. The first match puts its
            ' braces in LabelBrace1 and LabelBrace2 and the other two in LabelBrace3 and
            ' LabelBrace4.
            If SameNode12 = True And (Node1Label = Node2Label And Not Node1Label = "") Then
                If bracesPaired = False Then
                    LabelBrace1 = Brace1
                    LabelBrace2 = Brace2
                    LabelBrace3 = Brace3
                    LabelBrace4 = Brace4
                    bracesPaired = True
                Else
                    LabelBrace3 = Brace1
                    LabelBrace4 = Brace2
                    secondBracesPaired = True
                End If
            End If

            Dim SameNode13 As Boolean = False
            If Not (Node1 Is Nothing) And Not (Node3 Is Nothing) Then
                SameNode13 = Node1.Equals(Node3)
            End If
            ' Example: braces 1 and 3 share a far end, and so do 2 and 4. This check sets
            ' LabelBrace1 to Brace1, LabelBrace2 to Brace3 and the rest to Brace2 and Brace4. The
            ' 2-4 check then finds bracesPaired set and records Brace2 and Brace4 as the second
            ' pair.
            If SameNode13 = True And (Node1Label = Node3Label And Not Node1Label = "") Then
                If bracesPaired = False Then
                    LabelBrace1 = Brace1
                    LabelBrace2 = Brace3
                    LabelBrace3 = Brace2
                    LabelBrace4 = Brace4
                    bracesPaired = True
                Else
                    LabelBrace3 = Brace1
                    LabelBrace4 = Brace3
                    secondBracesPaired = True
                End If
            End If

            Dim SameNode14 As Boolean = False
            If Not (Node1 Is Nothing) And Not (Node4 Is Nothing) Then
                SameNode14 = Node1.Equals(Node4)
            End If
            If SameNode14 = True And (Node1Label = Node4Label And Not Node1Label = "") Then
                If bracesPaired = False Then
                    LabelBrace1 = Brace1
                    LabelBrace2 = Brace4
                    LabelBrace3 = Brace2
                    LabelBrace4 = Brace3
                    bracesPaired = True
                Else
                    LabelBrace3 = Brace1
                    LabelBrace4 = Brace4
                    secondBracesPaired = True
                End If
            End If

            Dim SameNode23 As Boolean = False
            If Not (Node2 Is Nothing) And Not (Node3 Is Nothing) Then
                SameNode23 = Node2.Equals(Node3)
            End If
            If SameNode23 = True And (Node2Label = Node3Label And Not Node2Label = "") Then
                If bracesPaired = False Then
                    LabelBrace1 = Brace2
                    LabelBrace2 = Brace3
                    LabelBrace3 = Brace1
                    LabelBrace4 = Brace4
                    bracesPaired = True
                Else
                    LabelBrace3 = Brace2
                    LabelBrace4 = Brace3
                    secondBracesPaired = True
                End If
            End If

            Dim SameNode24 As Boolean = False
            If Not (Node2 Is Nothing) And Not (Node4 Is Nothing) Then
                SameNode24 = Node2.Equals(Node4)
            End If
            If SameNode24 = True And (Node2Label = Node4Label And Not Node2Label = "") Then
                If bracesPaired = False Then
                    LabelBrace1 = Brace2
                    LabelBrace2 = Brace4
                    LabelBrace3 = Brace1
                    LabelBrace4 = Brace3
                    bracesPaired = True
                Else
                    LabelBrace3 = Brace2
                    LabelBrace4 = Brace4
                    secondBracesPaired = True
                End If
            End If

            Dim SameNode34 As Boolean = False
            If Not (Node3 Is Nothing) And Not (Node4 Is Nothing) Then
                SameNode34 = Node3.Equals(Node4)
            End If
            If SameNode34 = True And (Node3Label = Node4Label And Not Node3Label = "") Then
                If bracesPaired = False Then
                    LabelBrace1 = Brace3
                    LabelBrace2 = Brace4
                    LabelBrace3 = Brace1
                    LabelBrace4 = Brace2
                    bracesPaired = True
                Else
                    LabelBrace3 = Brace3
                    LabelBrace4 = Brace4
                    secondBracesPaired = True
                End If
            End If

            ' Labels and stories of the braces in their original slot order, empty for missing
            ' braces.
            Dim Brace1Label, Brace2Label, Brace3Label, Brace4Label As String
            Dim Brace1Story, Brace2Story, Brace3Story, Brace4Story As String
            If Brace1 Is Nothing Then
                Brace1Label = ""
            Else
                Brace1Label = Brace1.Label
            End If
            If Brace2 Is Nothing Then
                Brace2Label = ""
            Else
                Brace2Label = Brace2.Label
            End If
            If Brace3 Is Nothing Then
                Brace3Label = ""
            Else
                Brace3Label = Brace3.Label
            End If
            If Brace4 Is Nothing Then
                Brace4Label = ""
            Else
                Brace4Label = Brace4.Label
            End If
            If Brace1 Is Nothing Then
                Brace1Story = ""
            Else
                Brace1Story = Brace1.Story.Name
            End If
            If Brace2 Is Nothing Then
                Brace2Story = ""
            Else
                Brace2Story = Brace2.Story.Name
            End If
            If Brace3 Is Nothing Then
                Brace3Story = ""
            Else
                Brace3Story = Brace3.Story.Name
            End If
            If Brace4 Is Nothing Then
                Brace4Story = ""
            Else
                Brace4Story = Brace4.Story.Name
            End If

            'Braces without beam and column: find the beam over the braces
            If NodeBeam1 Is Nothing And Column Is Nothing And Not (LabelBrace1 Is Nothing) Then
                ' A node with braces but neither beam nor column asks Geometry.BeamOverBraces for
                ' a beam, using the first two brace labels, this node and the first brace's story.
                ' bracesPaired is cleared so the node is treated as braces on a beam or braces
                ' only, and the paired branch below is not taken.
                NodeBeam1 = Geometry.BeamOverBraces(Model, Brace1Label, Brace2Label, Node, Node.Label, Brace1Story)
                bracesPaired = False
            End If

            'BRACING CONNECTION
            If Not LabelBrace1 Is Nothing Then
                ' OnlyBraces means no column and still no beam, even after the lookup.
                ' BracesOnBeam means a beam but no column. PairedBraces and SecondPairedBraces
                ' need a beam or a column. SingleBraces covers every case the others do not, such
                ' as braces at a column that share no far end.
                Dim OnlyBraces As Boolean = Column Is Nothing And NodeBeam1 Is Nothing And Not (LabelBrace1 Is Nothing)
                Dim PairedBraces As Boolean = Not OnlyBraces And bracesPaired
                Dim SecondPairedBraces As Boolean = Not OnlyBraces And secondBracesPaired
                Dim BracesOnBeam As Boolean = Not (NodeBeam1 Is Nothing) And Column Is Nothing And Not (LabelBrace1 Is Nothing)
                Dim SingleBraces As Boolean = Not (PairedBraces Or SecondPairedBraces Or OnlyBraces Or BracesOnBeam)
                ' Each call passes the bracing members, the forces JointForces reports for each
                ' brace at this node and story, and a type string chosen only by which case holds:
                ' 1b for a brace pair, 2 on a beam, 3 for braces only and 1 for single braces.
                If PairedBraces Then
                    STLconnections.Bracing(True, Column, NodeBeam1, LabelBrace1, LabelBrace2, JointForces.GetForces(LabelBrace1, Node.Label, Node.Story), JointForces.GetForces(LabelBrace2, Node.Label, Node.Story), Node.Story.Name, "1b", Nothing)
                    ' A second pair is designed as a separate 1b connection with LabelBrace3 and
                    ' LabelBrace4.
                    If SecondPairedBraces Then
                        STLconnections.Bracing(True, Column, NodeBeam1, LabelBrace3, LabelBrace4, JointForces.GetForces(LabelBrace3, Node.Label, Node.Story), JointForces.GetForces(LabelBrace4, Node.Label, Node.Story), Node.Story.Name, "1b", Nothing)
                    ElseIf OnlyBraces Then
                        STLconnections.Bracing(True, Column, NodeBeam1, LabelBrace3, LabelBrace4, JointForces.GetForces(LabelBrace3, Node.Label, Node.Story), JointForces.GetForces(LabelBrace4, Node.Label, Node.Story), Node.Story.Name, "3", Nothing)
                    ElseIf BracesOnBeam Then
                        STLconnections.Bracing(True, Column, NodeBeam1, LabelBrace3, Nothing, JointForces.GetForces(LabelBrace3, Node.Label, Node.Story), Nothing, Node.Story.Name, "2", Nothing)
                    ElseIf SingleBraces Then
                        STLconnections.Bracing(True, Column, NodeBeam1, LabelBrace3, Nothing, JointForces.GetForces(LabelBrace3, Node.Label, Node.Story), Nothing, Node.Story.Name, "1", Nothing)
                    End If
                ElseIf SingleBraces Then
                    ' Unpaired braces are designed one per call: the first against NodeBeam1 and,
                    ' when present, the second against NodeBeam2. LabelBrace3 and LabelBrace4 are
                    ' not designed in this case.
                    STLconnections.Bracing(True, Column, NodeBeam1, LabelBrace1, Nothing, JointForces.GetForces(LabelBrace1, Node.Label, Node.Story), Nothing, Node.Story.Name, "1", Nothing)
                    If Not LabelBrace2 Is Nothing Then
                        STLconnections.Bracing(True, Column, NodeBeam2, LabelBrace2, Nothing, JointForces.GetForces(LabelBrace2, Node.Label, Node.Story), Nothing, Node.Story.Name, "1", Nothing)
                    End If
                ElseIf BracesOnBeam Then
                    ' Braces on a beam without a column, and braces alone, are designed as one
                    ' connection holding the first two braces; any third or fourth brace is not
                    ' used here.
                    STLconnections.Bracing(True, Column, NodeBeam1, LabelBrace1, LabelBrace2, JointForces.GetForces(LabelBrace1, Node.Label, Node.Story), JointForces.GetForces(LabelBrace2, Node.Label, Node.Story), Node.Story.Name, "2", Nothing)
                ElseIf OnlyBraces Then
                    STLconnections.Bracing(True, Column, NodeBeam1, LabelBrace1, LabelBrace2, JointForces.GetForces(LabelBrace1, Node.Label, Node.Story), JointForces.GetForces(LabelBrace2, Node.Label, Node.Story), Node.Story.Name, "3", Nothing)
                End If
            End If

            ' Runs whether or not bracing connections were recorded above. Beams handled as pairs
            ' go through DecideConnection for the first pair and then, when present, for the
            ' second pair. Otherwise each beam is decided on its own further down.
            If bracingconnection = False Then
                'First pair of collinear beams
                Select Case Geometry.DecideConnection(Model, Node.Label.ToString(), NodeBeam1Label, NodeBeam2Label, ColumnLabel, Column2Label, Node.Story.Name, NodeBeam1story, NodeBeam2story, ColumnStory, Column2Story, Params.UserOptions, Brace1, Brace2)
                    ' DecideConnection receives the labels and stories of the pair and of both
                    ' columns, the user options, and the first two braces in slot order, and
                    ' returns one Connection value. A value with no Case here adds nothing at this
                    ' node.
                    Case Connection.BasePlate

                        ' Base plate forces come from the column at its INode story, and that
                        ' story's name is recorded rather than the node's.
                        STLconnections.ColumnBasePlate(True, Column, JointForces.GetForces(Column, Node.Label, Column.INode.Story), Column.INode.Story.Name, Nothing)

                    Case Connection.BeamColumnDoubleCleat

                        ' Double cleat for the first beam with its forces at this node on its own
                        ' story. The last argument is False in every call from this method, while
                        ' AutoSolve passes the recorded ConnectionOnFlange.
                        STLconnections.BeamColumnDoubleCleat(True, Column, NodeBeam1, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), Node.Story.Name, Nothing, False)
                        ' The second beam gets its own double cleat, unless
                        ' Geometry.IsxirosBeamColumn returns True for the column and the first
                        ' beam or there is no second beam.
                        If Not Geometry.IsxirosBeamColumn(Column, NodeBeam1) And Not NodeBeam2 Is Nothing Then
                            STLconnections.BeamColumnDoubleCleat(True, Column, NodeBeam2, JointForces.GetForces(NodeBeam2, Node.Label, NodeBeam2.Story), Node.Story.Name, Nothing, False)
                        End If
                    Case Connection.BeamColumnPlate

                        STLconnections.BeamColumnPlate(True, Column, NodeBeam1, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), Node.Story.Name, Nothing)
                        ' Here the first beam gets a plate connection, while the second beam,
                        ' under the same condition, gets a double cleat.
                        If Not Geometry.IsxirosBeamColumn(Column, NodeBeam1) And Not NodeBeam2 Is Nothing Then
                            STLconnections.BeamColumnDoubleCleat(True, Column, NodeBeam2, JointForces.GetForces(NodeBeam2, Node.Label, NodeBeam2.Story), Node.Story.Name, Nothing, False)
                        End If

                    Case Connection.BeamOnBeam

                        ' The supporting beam is found by Geometry.GetMainBeam from the first
                        ' beam, node and story; without one, no connection is recorded.
                        Dim mainBeam1 As ModelDB.LinearMember = Geometry.GetMainBeam(Model, NodeBeam1, Node.Label, NodeBeam1.Story.Name, False)
                        If Not mainBeam1 Is Nothing Then
                            STLconnections.BeamOnBeam(True, mainBeam1, NodeBeam1, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), Node.Story.Name, Nothing)
                        End If

                    Case Connection.EndPlateBeamColumn
                        Dim dd1, dd2, dd3, dd4 As ModelDB.Story
                        Dim ForcesBeam1 As ArrayList = Nothing
                        Dim ForcesBeam2 As ArrayList = Nothing
                        ' Column forces for an end plate: with a single column, its forces at the
                        ' JNode story go in the lower slot and the upper slot stays Nothing.
                        If Column2 Is Nothing Then
                            dd1 = Column.INode.Story
                            dd2 = Column.JNode.Story
                            ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd2)
                        ElseIf Column.Story > Column2.Story Then
                            dd3 = Column.INode.Story
                            dd4 = Column.JNode.Story
                            ForcesBeam2 = JointForces.GetForces(Column, Node.Label, dd3)
                            If Not (Column2 Is Nothing) Then
                                dd3 = Column2.INode.Story
                                dd4 = Column2.JNode.Story
                                ForcesBeam1 = JointForces.GetForces(Column2, Node.Label, dd4)
                            End If
                        Else
                            ' Otherwise the roles swap: Column2 supplies the upper-slot forces
                            ' from its INode story and Column the lower-slot forces from its JNode
                            ' story.
                            If Not (Column2 Is Nothing) Then
                                dd3 = Column2.INode.Story
                                dd4 = Column2.JNode.Story
                                ForcesBeam2 = JointForces.GetForces(Column2, Node.Label, dd3)
                            End If
                            dd3 = Column.INode.Story
                            dd4 = Column.JNode.Story
                            ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd4)
                        End If

                        ' ForcesBeam2 fills the Forces_up argument and ForcesBeam1 fills
                        ' Forces_down, the same order the merged connections use in AutoSolve.
                        STLconnections.EndPlateBeamColumn(True, Column, NodeBeam1, NodeBeam2, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), JointForces.GetForces(NodeBeam2, Node.Label, NodeBeam2.Story), ForcesBeam2, ForcesBeam1, Node.Story.Name, False, False)

                    Case Connection.EndPlateSplices
                        ' A splice takes only the first beam of the pair and its forces at this
                        ' node.
                        STLconnections.EndPlateBeamSplices(True, NodeBeam1, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), Node.Story.Name, Nothing)
                    Case Connection.FlangeWebPlatesSplices
                        ' The web and flange plate splice is skipped when the first beam slot is
                        ' empty.
                        If Not (NodeBeam1 Is Nothing) Then
                            STLconnections.WebFlangePlatesBeamsContinue(True, NodeBeam1, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), Node.Story.Name, Nothing)
                        End If
                End Select
                ' A second pair exists when either of its labels is non-empty, so a lone third
                ' beam is also decided here, with an empty label for its partner.
                If Not (NodeBeam3Label = "") Or Not (NodeBeam4Label = "") Then 'Second connection found

                    Select Case Geometry.DecideConnection(Model, Node.Label.ToString(), NodeBeam3Label, NodeBeam4Label, ColumnLabel, Column2Label, Node.Story.Name, NodeBeam3story, NodeBeam4story, ColumnStory, Column2Story, Params.UserOptions, Brace1, Brace2)
                        Case Connection.BasePlate

                            ' Unlike the first pair, this base plate call records the node's story
                            ' name, while the forces still come from the column's INode story.
                            STLconnections.ColumnBasePlate(True, Column, JointForces.GetForces(Column, Node.Label, Column.INode.Story), Node.Story.Name, Nothing)

                        Case Connection.BeamColumnDoubleCleat

                            STLconnections.BeamColumnDoubleCleat(True, Column, NodeBeam3, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), Node.Story.Name, Nothing, False)
                            If Not Geometry.IsxirosBeamColumn(Column, NodeBeam3) And Not NodeBeam4 Is Nothing Then
                                STLconnections.BeamColumnDoubleCleat(True, Column, NodeBeam4, JointForces.GetForces(NodeBeam4, Node.Label, NodeBeam4.Story), Node.Story.Name, Nothing, False)
                            End If
                        Case Connection.BeamColumnPlate
                            STLconnections.BeamColumnPlate(True, Column, NodeBeam3, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), Node.Story.Name, Nothing)

                            If Not Geometry.IsxirosBeamColumn(Column, NodeBeam3) And Not NodeBeam4 Is Nothing Then
                                STLconnections.BeamColumnDoubleCleat(True, Column, NodeBeam4, JointForces.GetForces(NodeBeam4, Node.Label, NodeBeam4.Story), Node.Story.Name, Nothing, False)
                            End If

                        Case Connection.BeamOnBeam

                            Dim mainBeam1 As ModelDB.LinearMember = Geometry.GetMainBeam(Model, NodeBeam3, Node.Label, NodeBeam3.Story.Name, False)
                            If Not mainBeam1 Is Nothing Then
                                STLconnections.BeamOnBeam(True, mainBeam1, NodeBeam3, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), Node.Story.Name, Nothing)
                            End If

                        ' Column forces are gathered exactly as for the first pair; only the beams
                        ' passed on differ.
                        Case Connection.EndPlateBeamColumn
                            Dim dd1, dd2, dd3, dd4 As ModelDB.Story
                            Dim ForcesBeam1 As ArrayList = Nothing
                            Dim ForcesBeam2 As ArrayList = Nothing
                            If Column2 Is Nothing Then
                                dd1 = Column.INode.Story
                                dd2 = Column.JNode.Story
                                ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd2)
                            ElseIf Column.Story > Column2.Story Then
                                dd3 = Column.INode.Story
                                dd4 = Column.JNode.Story
                                ForcesBeam2 = JointForces.GetForces(Column, Node.Label, dd3)
                                If Not (Column2 Is Nothing) Then
                                    dd3 = Column2.INode.Story
                                    dd4 = Column2.JNode.Story
                                    ForcesBeam1 = JointForces.GetForces(Column2, Node.Label, dd4)
                                End If
                            Else
                                If Not (Column2 Is Nothing) Then
                                    dd3 = Column2.INode.Story
                                    dd4 = Column2.JNode.Story
                                    ForcesBeam2 = JointForces.GetForces(Column2, Node.Label, dd3)
                                End If
                                dd3 = Column.INode.Story
                                dd4 = Column.JNode.Story
                                ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd4)
                            End If

                            Dim beam4Label As String = ""
                            ' NodeBeam4 may be missing in a second pair, so its story is read only
                            ' when the beam is present, and Nothing is passed otherwise.
                            Dim NodeBeam4StoryObj As ModelDB.Story = Nothing
                            If Not NodeBeam4 Is Nothing Then
                                beam4Label = NodeBeam4.Label
                                NodeBeam4StoryObj = NodeBeam4.Story
                            End If

                            STLconnections.EndPlateBeamColumn(True, Column, NodeBeam3, NodeBeam4, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), JointForces.GetForces(NodeBeam4, Node.Label, NodeBeam4StoryObj), ForcesBeam2, ForcesBeam1, Node.Story.Name, False, False)

                        Case Connection.EndPlateSplices
                            STLconnections.EndPlateBeamSplices(True, NodeBeam3, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), Node.Story.Name, Nothing)
                        Case Connection.FlangeWebPlatesSplices
                            If Not (NodeBeam3 Is Nothing) Then
                                STLconnections.WebFlangePlatesBeamsContinue(True, NodeBeam3, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), Node.Story.Name, Nothing)
                            End If
                    End Select
                End If
            ElseIf bracingconnection = True Then

                ' With all beam slots empty only a base plate can apply, so DecideConnection is
                ' called with the column data alone and any other result is ignored.
                If NodeBeam1Label = "" And NodeBeam2Label = "" And NodeBeam3Label = "" And NodeBeam4Label = "" Then
                    Select Case Geometry.DecideConnection(Model, Node.Label.ToString(), NodeBeam1Label, "", ColumnLabel, Column2Label, Node.Story.Name, NodeBeam1story, "", ColumnStory, Column2Story, Params.UserOptions, Brace1, Brace2)
                        Case Connection.BasePlate
                            STLconnections.ColumnBasePlate(True, Column, JointForces.GetForces(Column, Node.Label, Column.INode.Story), Node.Story.Name, Nothing)
                    End Select
                End If

                'NodeBeam1 - Node.Label
                If Not (NodeBeam1Label = "") Then
                    ' Each beam is decided on its own, with an empty label and story for the
                    ' partner. Its double cleat or plate is designed for that beam alone, and an
                    ' end plate gets Nothing for the second beam and its forces.
                    Select Case Geometry.DecideConnection(Model, Node.Label.ToString(), NodeBeam1Label, "", ColumnLabel, Column2Label, Node.Story.Name, NodeBeam1story, "", ColumnStory, Column2Story, Params.UserOptions, Brace1, Brace2)
                        Case Connection.BasePlate
                            STLconnections.ColumnBasePlate(True, Column, JointForces.GetForces(Column, Node.Label, Column.INode.Story), Node.Story.Name, Nothing)
                        Case Connection.BeamColumnDoubleCleat
                            STLconnections.BeamColumnDoubleCleat(True, Column, NodeBeam1, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), Node.Story.Name, Nothing, False)
                        Case Connection.BeamColumnPlate
                            STLconnections.BeamColumnPlate(True, Column, NodeBeam1, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), Node.Story.Name, Nothing)
                        Case Connection.BeamOnBeam
                            Dim mainBeam1 As ModelDB.LinearMember = Geometry.GetMainBeam(Model, NodeBeam1, Node.Label, NodeBeam1.Story.Name, False)
                            If Not mainBeam1 Is Nothing Then
                                STLconnections.BeamOnBeam(True, mainBeam1, NodeBeam1, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), Node.Story.Name, Nothing)
                            End If
                        ' Column forces for this single-beam end plate follow the same single- or
                        ' two-column rule as in the paired case.
                        Case Connection.EndPlateBeamColumn
                            Dim dd1, dd2, dd3, dd4 As ModelDB.Story
                            Dim ForcesBeam1 As ArrayList = Nothing, ForcesBeam2 As ArrayList = Nothing
                            If Column2 Is Nothing Then
                                dd1 = Column.INode.Story
                                dd2 = Column.JNode.Story
                                ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd2)
                            ElseIf Column.Story > Column2.Story Then
                                dd3 = Column.INode.Story
                                dd4 = Column.JNode.Story
                                ForcesBeam2 = JointForces.GetForces(Column, Node.Label, dd3)
                                If Not (Column2 Is Nothing) Then
                                    dd3 = Column2.INode.Story
                                    dd4 = Column2.JNode.Story
                                    ForcesBeam1 = JointForces.GetForces(Column2, Node.Label, dd4)
                                End If
                            Else
                                If Not (Column2 Is Nothing) Then
                                    dd3 = Column2.INode.Story
                                    dd4 = Column2.JNode.Story
                                    ForcesBeam2 = JointForces.GetForces(Column2, Node.Label, dd3)
                                End If
                                dd3 = Column.INode.Story
                                dd4 = Column.JNode.Story
                                ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd4)
                            End If
                            STLconnections.EndPlateBeamColumn(True, Column, NodeBeam1, Nothing, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), Nothing, ForcesBeam2, ForcesBeam1, Node.Story.Name, False, False)
                        Case Connection.EndPlateSplices
                            STLconnections.EndPlateBeamSplices(True, NodeBeam1, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), Node.Story.Name, Nothing)
                        Case Connection.FlangeWebPlatesSplices
                            If Not (NodeBeam1 Is Nothing) Then
                                STLconnections.WebFlangePlatesBeamsContinue(True, NodeBeam1, JointForces.GetForces(NodeBeam1, Node.Label, NodeBeam1.Story), Node.Story.Name, Nothing)
                            End If
                    End Select
                End If
                'NodeBeam2 - Node.Label
                If Not (NodeBeam2Label = "") Then
                    ' Same single-beam decision for NodeBeam2; it is repeated below for NodeBeam3
                    ' and NodeBeam4.
                    Select Case Geometry.DecideConnection(Model, Node.Label.ToString(), NodeBeam2Label, "", ColumnLabel, Column2Label, Node.Story.Name, NodeBeam2story, "", ColumnStory, Column2Story, Params.UserOptions, Brace1, Brace2)
                        Case Connection.BasePlate
                            STLconnections.ColumnBasePlate(True, Column, JointForces.GetForces(Column, Node.Label, Column.INode.Story), Node.Story.Name, Nothing)
                        Case Connection.BeamColumnDoubleCleat
                            STLconnections.BeamColumnDoubleCleat(True, Column, NodeBeam2, JointForces.GetForces(NodeBeam2, Node.Label, NodeBeam2.Story), Node.Story.Name, Nothing, False)
                        Case Connection.BeamColumnPlate
                            STLconnections.BeamColumnPlate(True, Column, NodeBeam2, JointForces.GetForces(NodeBeam2, Node.Label, NodeBeam2.Story), Node.Story.Name, Nothing)
                        Case Connection.BeamOnBeam
                            Dim mainBeam1 As ModelDB.LinearMember = Geometry.GetMainBeam(Model, NodeBeam2, Node.Label, NodeBeam2.Story.Name, False)
                            If Not mainBeam1 Is Nothing Then
                                STLconnections.BeamOnBeam(True, mainBeam1, NodeBeam2, JointForces.GetForces(NodeBeam2, Node.Label, NodeBeam2.Story), Node.Story.Name, Nothing)
                            End If
                        Case Connection.EndPlateBeamColumn
                            Dim dd1, dd2, dd3, dd4 As ModelDB.Story
                            Dim ForcesBeam1 As ArrayList = Nothing, ForcesBeam2 As ArrayList = Nothing
                            If Column2 Is Nothing Then
                                dd1 = Column.INode.Story
                                dd2 = Column.JNode.Story
                                ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd2)
                            ElseIf Column.Story > Column2.Story Then
                                dd3 = Column.INode.Story
                                dd4 = Column.JNode.Story
                                ForcesBeam2 = JointForces.GetForces(Column, Node.Label, dd3)
                                If Not (Column2 Is Nothing) Then
                                    dd3 = Column2.INode.Story
                                    dd4 = Column2.JNode.Story
                                    ForcesBeam1 = JointForces.GetForces(Column2, Node.Label, dd4)
                                End If
                            Else
                                If Not (Column2 Is Nothing) Then
                                    dd3 = Column2.INode.Story
                                    dd4 = Column2.JNode.Story
                                    ForcesBeam2 = JointForces.GetForces(Column2, Node.Label, dd3)
                                End If
                                dd3 = Column.INode.Story
                                dd4 = Column.JNode.Story
                                ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd4)
                            End If
                            STLconnections.EndPlateBeamColumn(True, Column, NodeBeam2, Nothing, JointForces.GetForces(NodeBeam2, Node.Label, NodeBeam2.Story), Nothing, ForcesBeam2, ForcesBeam1, Node.Story.Name, False, False)
                        Case Connection.EndPlateSplices
                            STLconnections.EndPlateBeamSplices(True, NodeBeam2, JointForces.GetForces(NodeBeam2, Node.Label, NodeBeam2.Story), Node.Story.Name, Nothing)
                        Case Connection.FlangeWebPlatesSplices
                            If Not (NodeBeam2 Is Nothing) Then
                                STLconnections.WebFlangePlatesBeamsContinue(True, NodeBeam2, JointForces.GetForces(NodeBeam2, Node.Label, NodeBeam2.Story), Node.Story.Name, Nothing)
                            End If
                    End Select
                End If
                'NodeBeam3 - Node.Label
                If Not (NodeBeam3Label = "") Then
                    Select Case Geometry.DecideConnection(Model, Node.Label.ToString(), NodeBeam3Label, "", ColumnLabel, Column2Label, Node.Story.Name, NodeBeam3story, "", ColumnStory, Column2Story, Params.UserOptions, Brace1, Brace2)
                        Case Connection.BasePlate
                            STLconnections.ColumnBasePlate(True, Column, JointForces.GetForces(Column, Node.Label, Column.INode.Story), Node.Story.Name, Nothing)
                        Case Connection.BeamColumnDoubleCleat
                            STLconnections.BeamColumnDoubleCleat(True, Column, NodeBeam3, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), Node.Story.Name, Nothing, False)
                        Case Connection.BeamColumnPlate
                            STLconnections.BeamColumnPlate(True, Column, NodeBeam3, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), Node.Story.Name, Nothing)
                        Case Connection.BeamOnBeam
                            Dim mainBeam1 As ModelDB.LinearMember = Geometry.GetMainBeam(Model, NodeBeam3, Node.Label, NodeBeam3.Story.Name, False)
                            If Not mainBeam1 Is Nothing Then
                                STLconnections.BeamOnBeam(True, mainBeam1, NodeBeam3, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), Node.Story.Name, Nothing)
                            End If
                        Case Connection.EndPlateBeamColumn
                            Dim dd1, dd2, dd3, dd4 As ModelDB.Story
                            Dim ForcesBeam1 As ArrayList = Nothing, ForcesBeam2 As ArrayList = Nothing
                            If Column2 Is Nothing Then
                                dd1 = Column.INode.Story
                                dd2 = Column.JNode.Story
                                ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd2)
                            ElseIf Column.Story > Column2.Story Then
                                dd3 = Column.INode.Story
                                dd4 = Column.JNode.Story
                                ForcesBeam2 = JointForces.GetForces(Column, Node.Label, dd3)
                                If Not (Column2 Is Nothing) Then
                                    dd3 = Column2.INode.Story
                                    dd4 = Column2.JNode.Story
                                    ForcesBeam1 = JointForces.GetForces(Column2, Node.Label, dd4)
                                End If
                            Else
                                If Not (Column2 Is Nothing) Then
                                    dd3 = Column2.INode.Story
                                    dd4 = Column2.JNode.Story
                                    ForcesBeam2 = JointForces.GetForces(Column2, Node.Label, dd3)
                                End If
                                dd3 = Column.INode.Story
                                dd4 = Column.JNode.Story
                                ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd4)
                            End If
                            STLconnections.EndPlateBeamColumn(True, Column, NodeBeam3, Nothing, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), Nothing, ForcesBeam2, ForcesBeam1, Node.Story.Name, False, False)
                        Case Connection.EndPlateSplices
                            STLconnections.EndPlateBeamSplices(True, NodeBeam3, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), Node.Story.Name, Nothing)
                        Case Connection.FlangeWebPlatesSplices
                            If Not (NodeBeam3 Is Nothing) Then
                                STLconnections.WebFlangePlatesBeamsContinue(True, NodeBeam3, JointForces.GetForces(NodeBeam3, Node.Label, NodeBeam3.Story), Node.Story.Name, Nothing)
                            End If
                    End Select
                End If
                'NodeBeam4 - Node.Label
                If Not (NodeBeam4Label = "") Then
                    Select Case Geometry.DecideConnection(Model, Node.Label.ToString(), NodeBeam4Label, "", ColumnLabel, Column2Label, Node.Story.Name, NodeBeam4story, "", ColumnStory, Column2Story, Params.UserOptions, Brace1, Brace2)
                        Case Connection.BasePlate
                            STLconnections.ColumnBasePlate(True, Column, JointForces.GetForces(Column, Node.Label, Column.INode.Story), Node.Story.Name, Nothing)
                        Case Connection.BeamColumnDoubleCleat
                            STLconnections.BeamColumnDoubleCleat(True, Column, NodeBeam4, JointForces.GetForces(NodeBeam4, Node.Label, NodeBeam4.Story), Node.Story.Name, Nothing, False)
                        Case Connection.BeamColumnPlate
                            STLconnections.BeamColumnPlate(True, Column, NodeBeam4, JointForces.GetForces(NodeBeam4, Node.Label, NodeBeam4.Story), Node.Story.Name, Nothing)
                        Case Connection.BeamOnBeam
                            Dim mainBeam1 As ModelDB.LinearMember = Geometry.GetMainBeam(Model, NodeBeam4, Node.Label, NodeBeam4.Story.Name, False)
                            If Not mainBeam1 Is Nothing Then
                                STLconnections.BeamOnBeam(True, mainBeam1, NodeBeam4, JointForces.GetForces(NodeBeam4, Node.Label, NodeBeam4.Story), Node.Story.Name, Nothing)
                            End If
                        Case Connection.EndPlateBeamColumn
                            Dim dd1, dd2, dd3, dd4 As ModelDB.Story
                            Dim ForcesBeam1 As ArrayList = Nothing, ForcesBeam2 As ArrayList = Nothing
                            If Column2 Is Nothing Then
                                dd1 = Column.INode.Story
                                dd2 = Column.JNode.Story
                                ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd2)
                            ElseIf Column.Story > Column2.Story Then
                                dd3 = Column.INode.Story
                                dd4 = Column.JNode.Story
                                ForcesBeam2 = JointForces.GetForces(Column, Node.Label, dd3)
                                If Not (Column2 Is Nothing) Then
                                    dd3 = Column2.INode.Story
                                    dd4 = Column2.JNode.Story
                                    ForcesBeam1 = JointForces.GetForces(Column2, Node.Label, dd4)
                                End If
                            Else
                                If Not (Column2 Is Nothing) Then
                                    dd3 = Column2.INode.Story
                                    dd4 = Column2.JNode.Story
                                    ForcesBeam2 = JointForces.GetForces(Column2, Node.Label, dd3)
                                End If
                                dd3 = Column.INode.Story
                                dd4 = Column.JNode.Story
                                ForcesBeam1 = JointForces.GetForces(Column, Node.Label, dd4)
                            End If
                            STLconnections.EndPlateBeamColumn(True, Column, NodeBeam4, Nothing, JointForces.GetForces(NodeBeam4, Node.Label, NodeBeam4.Story), Nothing, ForcesBeam2, ForcesBeam1, Node.Story.Name, "", False)
                        Case Connection.EndPlateSplices
                            STLconnections.EndPlateBeamSplices(True, NodeBeam4, JointForces.GetForces(NodeBeam4, Node.Label, NodeBeam4.Story), Node.Story.Name, "")
                        Case Connection.FlangeWebPlatesSplices
                            If Not (NodeBeam4 Is Nothing) Then
                                STLconnections.WebFlangePlatesBeamsContinue(True, NodeBeam4, JointForces.GetForces(NodeBeam4, Node.Label, NodeBeam4.Story), Node.Story.Name, "")
                            End If
                    End Select
                End If

            End If
            ' Moves to the next Model.Nodes entry so Node stays matched with NodeMembers on the
            ' next pass.
            index = index + 1
        Next
    End Sub
    ''' <summary>
    ''' Raised for every progress report STLconnections sends, with the connection number and name
    ''' it gave.
    ''' </summary>
    Public Event RefreshProgress(ByVal current_connection_number As Integer, ByVal current_connection_name As String)
    ''' <summary>
    ''' Bound through the Handles clause to the current STLconnections instance. It only forwards
    ''' the values, so callers subscribe to this class rather than to the helper.
    ''' </summary>
    Private Sub RefreshProgressSub(ByVal current_connection_number As Integer, ByVal current_connection_name As String) Handles STLconnections.RefreshProgress
        RaiseEvent RefreshProgress(current_connection_number, current_connection_name)
    End Sub

End Class
