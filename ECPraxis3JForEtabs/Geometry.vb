Option Strict Off
Option Explicit On
Imports ECPraxis3JSolver.GeneralMethods

''' <summary>
''' Static lookups over Model.LinearMemberList. Every search returns the first match in list order,
''' so reordering the list can change which member is chosen when several qualify.
''' </summary>
Public Class Geometry

    '*********************************************************************************************************************************************************
    'This function returns the linear member(beam) which passes from a specific point(node) and spans between the storys which is determined by the INode and JNode
    '*********************************************************************************************************************************************************
    Public Shared Function GetMainBeam(ByVal Model As ModelDB.Model, _
                                       ByVal b1 As ModelDB.LinearMember, _
                                       ByVal node_label As String, _
                                       ByVal beam_story As String, _
                                       Optional ByVal find_beams_only As Boolean = False) As ModelDB.LinearMember
        ' Coordinates come from the end of b1 whose label equals node_label. Any other label, even
        ' one matching neither end, falls back to the J end.
        Dim X As Double
        Dim Y As Double
        Dim Z As Double

        '--- Take the coordinates of the node
        If b1.INode.Label = node_label Then
            X = b1.INode.X
            Y = b1.INode.Y
            Z = b1.INode.Z
        Else
            X = b1.JNode.X
            Y = b1.JNode.Y
            Z = b1.JNode.Z
        End If


        For Each bi As ModelDB.LinearMember In Model.LinearMemberList
            ' And binds tighter than Or, so this reads (find_beams_only And Type = "Beam") Or Not
            ' find_beams_only. With the flag off, every member type is tested. Neither operator
            ' short-circuits.
            If find_beams_only And bi.Type = "Beam" Or Not find_beams_only Then
                Dim x1 As Double = bi.INode.X
                Dim y1 As Double = bi.INode.Y
                Dim z1 As Double = bi.INode.Z
                Dim x2 As Double = bi.JNode.X
                Dim y2 As Double = bi.JNode.Y
                Dim z2 As Double = bi.JNode.Z

                ' b1 is excluded by label only, so a member sharing its label on another story is
                ' skipped too.
                If PointInLine(x1, y1, z1, x2, y2, z2, X, Y, Z, True) And bi.Label <> b1.Label Then
                    GetMainBeam = bi
                    Exit Function
                End If
            End If
        Next bi

        ' Nothing when no other member passes through the node.
        Return Nothing

    End Function

    '*********************************************************************************************************************************************************
    'This functio returns the linear member(beam) which passes from a specific point(node) between the 2 positions defined by br1, br2
    '*********************************************************************************************************************************************************
    Public Shared Function BeamOverBraces(ByVal Model As ModelDB.Model, _
                                          ByVal br1_label As String, _
                                          ByVal br2_label As String, _
                                          ByVal n As ModelDB.Node, _
                                          ByVal node_label As String, _
                                          ByVal beam_story As String) As ModelDB.LinearMember
        Dim X As Double
        Dim Y As Double
        Dim Z As Double

        '--- Take the coordinates of the node
        X = n.X
        Y = n.Y
        Z = n.Z

        For Each bi As ModelDB.LinearMember In Model.LinearMemberList
            If bi.Type = "Beam" Then
                Dim x1 As Double = bi.INode.X
                Dim y1 As Double = bi.INode.Y
                Dim z1 As Double = bi.INode.Z
                Dim x2 As Double = bi.JNode.X
                Dim y2 As Double = bi.JNode.Y
                Dim z2 As Double = bi.JNode.Z

                Dim xmin As Double = Math.Min(x1, x2)
                Dim ymin As Double = Math.Min(y1, y2)
                Dim zmin As Double = Math.Min(z1, z2)
                Dim xmax As Double = Math.Max(x1, x2)
                Dim ymax As Double = Math.Max(y1, y2)
                Dim zmax As Double = Math.Max(z1, z2)

                ' Only members typed "Beam" are candidates, and both brace labels are excluded.
                If PointInLine(x1, y1, z1, x2, y2, z2, X, Y, Z, True) And bi.Label <> br1_label And bi.Label <> br2_label Then
                    BeamOverBraces = bi
                    Exit Function
                End If
            End If
        Next bi

        Return Nothing

    End Function

    '***********************************************************************************************************************
    'This function returns the column which intersects a point(node)
    '***********************************************************************************************************************
    Public Shared Function GetColumnThroughPoint(ByVal Model As ModelDB.Model, _
                                                 ByVal p As ModelDB.Node) As ModelDB.LinearMember
        Dim X As Double
        Dim Y As Double
        Dim Z As Double

        '--- Take the coordinates of the node
        X = p.X
        Y = p.Y
        Z = p.Z

        For Each bi As ModelDB.LinearMember In Model.LinearMemberList
            Dim x1 As Double = bi.INode.X
            Dim y1 As Double = bi.INode.Y
            Dim z1 As Double = bi.INode.Z
            Dim x2 As Double = bi.JNode.X
            Dim y2 As Double = bi.JNode.Y
            Dim z2 As Double = bi.JNode.Z

            Dim xmin As Double = Math.Min(x1, x2)
            Dim ymin As Double = Math.Min(y1, y2)
            Dim zmin As Double = Math.Min(z1, z2)
            Dim xmax As Double = Math.Max(x1, x2)
            Dim ymax As Double = Math.Max(y1, y2)
            Dim zmax As Double = Math.Max(z1, z2)

            ' And does not short-circuit, so PointInLine runs for every member, not only for
            ' columns.
            If PointInLine(x1, y1, z1, x2, y2, z2, X, Y, Z, True) And bi.Type = "Column" Then
                GetColumnThroughPoint = bi
                Exit Function
            End If
        Next bi

        Return Nothing

    End Function

    '***********************************************************************************************************************************
    'This function checks if a beam is xirosBeamColumn depending on the local angle of the column and the beam itselft(project direction)
    '***********************************************************************************************************************************
    Public Shared Function IsxirosBeamColumn(ByVal col As ModelDB.LinearMember, _
                                             ByVal beam As ModelDB.LinearMember) As Boolean
        '--- Check input
        If col Is Nothing Or beam Is Nothing Then
            ' Leaving here returns False, the Boolean default.
            Exit Function
        End If

        '--- Check if the beam is parallel to one local axis
        Dim dy As Double = beam.JNode.Y - beam.INode.Y
        ' Only the plan (X, Y) direction counts; Z is ignored.
        Dim dx As Double = beam.JNode.X - beam.INode.X
        ' th is the plan direction in -180..180 degrees. Example: dy = 3, dx = 3 gives th = 45.
        Dim th As Double = Math.Atan2(dy, dx) / Math.PI * 180

        ' The difference is taken modulo 180 and folded into 0..90, so opposite directions count
        ' as the same axis. Example: th = 45 with angle 0 gives 45 <
        ' 60, True; th = 10 with angle 90 gives 80, False.
        Dim dth As Double = Math.Abs(th - col.LocalAxisAngle) Mod 180
        If Math.Min(dth, 180 - dth) < 60 Then
            Return True
        End If

        Return False
    End Function

    '***********************************************************************************************************************
    'This function finds a member in the model
    'based on the type and the section name. If the type="Beam", than we check also if there is a braces with the same type.
    'This function is mainly used in tower analysis.
    '***********************************************************************************************************************
    Public Shared Function FindAMember(ByVal model As ModelDB.Model, _
                                       ByVal type As String, _
                                       ByVal section_name As String, _
                                       Optional ByVal IfTypeBeamLookForBracesAlso As Boolean = False) As ModelDB.LinearMember
        ' An exact type and section match always wins over the fallback below.
        For Each member As ModelDB.LinearMember In model.LinearMemberList
            If member.Type = type And member.Section.Name = section_name Then
                Return member
            End If
        Next

        ' The fallback matches on section name alone, so a member of any type, such as a brace,
        ' can be returned.
        If IfTypeBeamLookForBracesAlso And type = "Beam" Then
            For Each member As ModelDB.LinearMember In model.LinearMemberList
                If member.Section.Name = section_name Then
                    Return member
                End If
            Next
        End If

        Return Nothing
    End Function

    '*************************************************************************
    'This function returns the Location of the start and the end of the member
    '*************************************************************************
    Public Shared Function FindLoc(ByVal model As ModelDB.Model, _
                                   ByVal IEnd As Boolean, _
                                   ByVal Member As ModelDB.LinearMember) As Double
        Dim force As ModelDB.Force
        Dim RedimWeb As Boolean = False
        Dim Min As Double = 10000000000.0#
        Dim Max As Double = -1 * 10000000000.0#

        '--- Find max and min
        For Each force In Member.Forces
            If force.Loc < Min Then
                Min = force.Loc
            End If
            If force.Loc > Max Then
                Max = force.Loc
            End If
        Next force

        If IEnd Then
            '--- Take Min for Start
            Return Min
        Else
            '--- Take Max for the end
            Return Max
        End If
    End Function

    ''' <summary>
    ''' Returns the connection type at node. Rules are tried in a fixed order: missing node, braces,
    ''' column splice, base plate, single beam, beam-column, beam-beam. The first rule that fits
    ''' wins, so reordering the branches changes results.
    ''' </summary>
    Public Shared Function DecideConnection(ByVal model As ModelDB.Model, _
                                            ByVal node As String, _
                                            ByVal beam1 As String, _
                                            ByVal beam2 As String, _
                                            ByVal column1 As String, _
                                            ByVal column2 As String, _
                                            ByVal NodeStory As String, _
                                            ByVal Beam1Story As String, _
                                            ByVal Beam2Story As String, _
                                            ByVal Column1Story As String, _
                                            ByVal Column2Story As String, _
                                            ByVal UserOptions As Options, _
                                            ByVal brace1 As ModelDB.LinearMember, _
                                            ByVal brace2 As ModelDB.LinearMember) As Connection
        '--- Error Checking

        '--- Here our test case with the end beams and columns are those which don't have another beam 
        'or column which comes from the other end. This is done so there is no chance that for exm. the
        'function finds 2 beams for the first beam-beam connection and so on
        If node = "" Then
            Return Connection.NotKnown
        End If

        '--- Connections with column splices
        If column1 = "" And column2 <> "" Then
            ' Moving a lone column or beam into slot 1 lets the rules below test only column1 and
            ' beam1 for single members.
            column1 = column2
            column2 = ""
            Column1Story = Column2Story
            Column2Story = ""
        End If

        If beam1 = "" And beam2 <> "" Then
            beam1 = beam2
            beam2 = ""
            Beam1Story = Beam2Story
            Beam2Story = ""
        End If

        '--- Find which Member is which
        Dim bb1 As ModelDB.LinearMember = Nothing
        Dim bb2 As ModelDB.LinearMember = Nothing
        Dim cc1 As ModelDB.LinearMember = Nothing
        Dim cc2 As ModelDB.LinearMember = Nothing

        ' A member is matched by label and story together. ElseIf fills only one slot per member,
        ' and a later match overwrites an earlier one.
        For Each mi As ModelDB.LinearMember In model.LinearMemberList
            If mi.Label = beam1 And mi.Story.Name = Beam1Story Then
                bb1 = mi
            ElseIf mi.Label = beam2 And mi.Story.Name = Beam2Story Then
                bb2 = mi
            ElseIf mi.Label = column1 And mi.Story.Name = Column1Story Then
                cc1 = mi
            ElseIf mi.Label = column2 And mi.Story.Name = Column2Story Then
                cc2 = mi
            End If
        Next mi

        '--- Check for bracing here, that is if at least the brace1 is != nothing(else no brace,as default column is nothing)
        If Not brace1 Is Nothing Then
            ' Any brace makes the joint Bracing, whatever beams or columns are present.
            Return Connection.Bracing
        End If

        If Not brace2 Is Nothing Then
            Return Connection.Bracing
        End If



        If column1 <> "" And column2 <> "" And beam1 = "" And beam2 = "" Then
            Return Connection.FlangeWebPlatesSplices

        ElseIf column2 = "" And column1 <> "" And beam1 = "" And beam2 = "" Then
            Return Connection.BasePlate

        ElseIf beam1 <> "" And beam2 = "" And column1 = "" And column2 = "" And node <> "" Then
            ' A lone beam is BeamOnBeam only when another member passes through the node. node is
            ' already known to be non-empty here.
            Dim MainBeam As ModelDB.LinearMember = GetMainBeam(model, bb1, node, Beam1Story, False)
            If MainBeam Is Nothing Then
                Return Connection.NotKnown
            Else
                Return Connection.BeamOnBeam
            End If

        ElseIf column1 <> "" And beam1 <> "" Then
            ' Only column1 and beam1 are used; a second beam or column is ignored. The M3 release
            ' at the beam end touching the node picks the type: a released end gets a shear
            ' connection, cleat or plate by user option, and a fixed end gets an end plate. A beam
            ' not aligned with the column axis always gets a double cleat.
            If IsxirosBeamColumn(cc1, bb1) Then
                If bb1.INode.Label = node Then
                    If bb1.Release.IM3 Then
                        If UserOptions.DefaultShearIsDoubleCleat Then
                            Return Connection.BeamColumnDoubleCleat
                        Else
                            Return Connection.BeamColumnPlate
                        End If
                    Else
                        Return Connection.EndPlateBeamColumn
                    End If
                Else
                    If bb1.Release.JM3 Then
                        If UserOptions.DefaultShearIsDoubleCleat Then
                            Return Connection.BeamColumnDoubleCleat
                        Else
                            Return Connection.BeamColumnPlate
                        End If
                    Else
                        Return Connection.EndPlateBeamColumn
                    End If
                End If
            Else
                Return Connection.BeamColumnDoubleCleat
            End If

        ElseIf column1 = "" And column2 = "" And beam1 <> "" And beam2 <> "" Then
            'Calculate tanΘ1
            Dim tanth1 As Double = Math.Abs((bb1.INode.Y - bb1.JNode.Y) / (bb1.INode.X - bb1.JNode.X))
            ' These compare tangents of the plan angles, not the angles. tan(30°) ≈ 0.577 and
            ' tan(2°) ≈ 0.035. Example: tanth1 = 0 and tanth2 = 0.5 differ by 0.5 < 0.577.
            Dim tanth2 As Double = Math.Abs((bb2.INode.Y - bb2.JNode.Y) / (bb2.INode.X - bb2.JNode.X))
            If Double.IsInfinity(tanth1) And Double.IsInfinity(tanth2) Then
                tanth1 = 0
                tanth2 = 0
            End If

            ' Order matters. A same-section pair whose beam1 changes more than 0.2 in Z gets an
            ' end plate splice before the tighter 2° test is reached, so only flatter same-section
            ' pairs can get flange-web plates.
            If Math.Abs(tanth1 - tanth2) < Math.Tan(Math.PI / 6.0#) And bb1.Section.Name = bb2.Section.Name And Math.Abs(bb1.JNode.Z - bb1.INode.Z) > 0.2 Then
                Return Connection.EndPlateSplices
            ElseIf Math.Abs(tanth1 - tanth2) < Math.Tan(2 * Math.PI / 180) And bb1.Section.Name = bb2.Section.Name Then
                Return Connection.FlangeWebPlatesSplices
            ElseIf Math.Abs(tanth1 - tanth2) < Math.Tan(Math.PI / 6.0#) Then
                Return Connection.EndPlateSplices
            Else
                Return Connection.BeamOnBeam
            End If
        End If

        ' Reached when no beam or column is named.
        Return Connection.NotKnown
    End Function

End Class
