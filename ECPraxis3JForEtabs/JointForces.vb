''' <summary>
''' Collects one member's end forces at a joint, limited to the load cases in Params.LoadsMatrix.
''' </summary>
Public Class JointForces
    Private Model As ModelDB.Model
    Public Params As New DesignParameters

    Public Sub New(ByVal m As ModelDB.Model)
        Model = m
    End Sub

    Public Structure Force
        Dim P As Double
        Dim V2 As Double
        Dim V3 As Double
        Dim T As Double
        Dim M2 As Double
        Dim M3 As Double
        Dim isIEnd As Boolean   'Poso apexei apo to joint h to alati panw stin dokari toy
        Dim LoadCase As String
    End Structure

    Public Function GetForces(ByVal member As ModelDB.LinearMember, _
                              ByVal joint As String, _
                              ByVal _node_story As ModelDB.Story) As ArrayList

        Dim node_story As String
        Dim f As Force
        Dim IEnd1 As Boolean = False, JEnd1 As Boolean = False
        Dim b As ModelDB.LinearMember
        Dim Forces As ArrayList
        Dim LocI As Double
        Dim LocJ As Double

        ' In counting mode only the request count grows, and the result is Nothing, not a list.
        ' The automatic-analysis exit below also returns Nothing.
        If Params.counting Then
            Params.TimesAskingForForces += 1
            Exit Function
        End If
        ' DoEvents lets the UI process messages here, so event handlers can run before this call
        ' continues.
        System.Windows.Forms.Application.DoEvents()
        If Params.AutomaticAnalysisStarted Then
            If Params.GetTotalForces Then
                '--- If we want EVERYTHING beam-column-braces then pass in here
            Else
                '--- We don't want everything from the top of braces and
                'beams，but only those which MIGHT influence our design
                'and those are those which we already have designed.
                '
                'Consequently：if the algorithm goes in here then we exit the function
                Exit Function
            End If
        End If

        ' A missing member gives an empty list, unlike the Nothing returns above.
        If member Is Nothing Then
            GetForces = New ArrayList
            Exit Function
        End If

        node_story = _node_story.Name
        b = New ModelDB.LinearMember

        If member.INode.Label = joint And member.INode.Story.Name = node_story Then
            IEnd1 = True
        Else
            JEnd1 = True
        End If

        Forces = New ArrayList
        LocI = Geometry.FindLoc(Model, True, member)
        LocJ = Geometry.FindLoc(Model, False, member)

        ' The list is returned by reference, so items added below still reach the caller.
        GetForces = Forces

        '--- Remember that the main beams that have connection in 2 end nodes, these nodes have
        'different locations so in our loop we must take BOTH locations. Note that after a
        '(Beam)cantilever to be designed(because usually if a column is everywhere the connections
        'have to be designed IN ANY CASE and we don't care for forces we just design those beams
        'and cantil which have a connection at an end which a column doesn't go from the connection
        'node) the braces at that end fails.
        For Each lc As ModelDB.Force In member.Forces
            If Params.LoadsMatrix.Contains(lc.Load) Then
                ' Stations match within 0.0001. Every matching record is added, so repeated
                ' records for one load case give repeated entries.
                If (IEnd1 And Math.Abs(lc.Loc - LocI) < 0.0001) Or (JEnd1 And Math.Abs(lc.Loc - LocJ) < 0.0001) Then
                    f.P = lc.P
                    f.V2 = lc.V2
                    f.V3 = lc.V3
                    f.T = lc.T
                    f.M2 = lc.M2
                    f.M3 = lc.M3
                    f.LoadCase = lc.Load
                    f.isIEnd = IEnd1
                    ' Force is a structure, so Add stores a boxed copy, and reusing f for the next
                    ' record leaves earlier entries unchanged.
                    Forces.Add(f)
                End If
            End If
        Next lc
    End Function
End Class
