Imports System.IO
Imports Mono.Data.Sqlite
Imports ModelDB
Imports Xunit

''' <summary>
''' The test model: tests/data/testmodel.sql run through SQLite into a ".mdb" file, and the model the
''' program's import makes of it.
''' </summary>
Public Class TestModel
    Public Shared Function CreateDatabase() As String
        Dim dbPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".mdb")
        Using cn As New SqliteConnection("Data Source=" & dbPath & ";Version=3")
            cn.Open()
            Using cmd As New SqliteCommand(File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(TestModel).Assembly.Location), "data", "testmodel.sql")), cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return dbPath
    End Function

    ''' <summary>
    ''' Imports the test model as MainForm does: the counting pass, then the reading pass.
    ''' </summary>
    Public Shared Function Import() As Model
        Dim m As New Model
        Dim dbPath As String = CreateDatabase()
        m.Read(dbPath, True, Nothing)
        m.dbCount = 0
        m.Read(dbPath, False, Nothing)
        Return m
    End Function

    Public Shared Function Member(ByVal m As Model, ByVal story As String, ByVal label As String) As LinearMember
        For Each lm As LinearMember In m.LinearMemberList
            If lm.Story.Name = story And lm.Label = label Then Return lm
        Next
        Return Nothing
    End Function
End Class

Public Class ModelDBTests
    <Fact> Public Sub ImportCountsThenReadsTheModel()
        Dim dbPath As String = TestModel.CreateDatabase()
        Dim m As New Model, increments As Integer
        AddHandler m.Increment, Sub(v) increments += v
        m.Read(dbPath, True, Nothing)
        ' Stories, the points of the two developed elevations, members and areas.
        Assert.Equal(3 + 4 + 41 + 5, m.dbCount)
        Assert.Equal(0, m.LinearMemberList.Count)
        Assert.Equal(0, increments)

        m.Read(dbPath, False, Nothing)
        Assert.Equal(m.dbCount, increments)
        Assert.Equal(41, m.LinearMemberList.Count)
        Assert.Equal(5, m.AreaElementList.Count)
        Assert.Equal(New String() {"DEAD", "LIVE", "COMB1"}, m.Loads.ToArray(GetType(String)))
        Assert.Equal(2, m.DevelopedElevations.Count)
        Dim elev As DevelopedElevation = m.DevelopedElevations(0)
        Assert.Equal({"A", "12", "0"}, {elev.Name, CStr(elev.X2), CStr(elev.Y2)})
        Assert.True(CType(m.Stories(0), Story).Top And CType(m.Stories(2), Story).Bottom)
        Assert.False(CType(m.Stories(0), Story).Bottom Or CType(m.Stories(1), Story).Top)

        ' Nodes are shared between members; a base node carries its supports.
        Assert.Equal(m.Nodes.Count, m.Nodes.Cast(Of Node).Select(Function(n) n.Story.Name & "/" & n.Label).Distinct().Count())
        Dim c2 As LinearMember = TestModel.Member(m, "STORY1", "C2")
        Assert.Equal({0.0, 6.0, 0.0, 3.5}, {c2.INode.Z, c2.INode.X, c2.INode.Y, c2.JNode.Z})
        Assert.Equal("BASE", c2.INode.Story.Name)
        Assert.True(c2.INode.NodeRestraints.UZ And Not c2.INode.NodeRestraints.RX)

        ' A brace whose ends are both on its story (Node.SetData, Case "Brace").
        Dim d2 As LinearMember = TestModel.Member(m, "STORY2", "D2")
        Assert.Equal({"STORY2", "STORY2"}, {d2.INode.Story.Name, d2.JNode.Story.Name})
        Assert.Equal(7.0, d2.JNode.Z)

        Dim b12 As LinearMember = TestModel.Member(m, "STORY1", "B12")
        Assert.Equal(8.0, b12.Length)
        Assert.Equal({"IPE400", "STEEL"}, {b12.Section.Name, b12.Material.Material})
        Assert.Equal(Section.SectionShape.I_Section, b12.Section.Shape)
        Assert.Equal({0.4, 0.18, 0.0135, 0.0086}, {b12.Section.h, b12.Section.bfo, b12.Section.tfo, b12.Section.tw})
        Assert.False(b12.Section.Welded)
        Assert.Equal(275000.0, b12.Material.SteelFy)
        Assert.True(b12.IsComposite And b12.Release.IM3 And b12.Release.JM3 And Not b12.Release.IP)
        Assert.False(TestModel.Member(m, "STORY1", "B1").IsComposite)
        ' One block of stations per load, in the order of Model.Loads: LIVE at mid-span, w = 9 kN/m.
        Assert.Equal(9, b12.Forces.Count)
        Dim f As Force = b12.Forces(4)
        Assert.Equal({"LIVE", "4", "72"}, {f.Load, CStr(f.Loc), CStr(f.M3)})
        Assert.Equal(New Double() {0, 4, 8}, b12.LocsToDesign.ToArray(GetType(Double)))

        Dim f1 As AreaElement = m.AreaElementList(3)
        Assert.Equal({"STORY1", "F1", "Floor", "DECK1"}, {f1.Story, f1.Area, f1.AreaType, f1.Section})
        Assert.Equal({"1", "2", "5", "4"}, f1.NodesList.Cast(Of Node).Select(Function(n) n.Label).ToArray())
        Assert.Equal(New Single() {6, 8, 3.5}, CType(f1.PointsList(2), Single()))
        Assert.Equal(eAreaElementSectionType.Decking, f1.SectionType)
        Assert.True(f1.SlabGeometry.CompositeSlab And f1.DeckGeometry IsNot Nothing)
        Assert.Equal(7.0, f1.SlabGeometry.d, 6)
        ' A wall runs down to the story below.
        Dim w1 As AreaElement = m.AreaElementList(2)
        Assert.Equal(eAreaElementSectionType.Wall, w1.SectionType)
        Assert.Equal({7.0, 3.5}, {CType(w1.NodesList(0), Node).Z, CType(w1.NodesList(3), Node).Z})
        Assert.Equal("STORY1", CType(w1.NodesList(3), Node).Story.Name)
    End Sub

    <Fact> Public Sub CancelStopsTheImport()
        Dim dbPath As String = TestModel.CreateDatabase()
        Dim m As New Model
        AddHandler m.Increment, Sub(v) m.StopAction = True
        m.Read(dbPath, False, Nothing)
        Assert.Equal(1, m.LinearMemberList.Count)
        Assert.Equal(0, m.AreaElementList.Count)
    End Sub

    <Fact> Public Sub SelectionQueriesReturnTheSelectedObjectsOfEachType()
        Dim m As Model = TestModel.Import()
        Dim b12 As LinearMember = TestModel.Member(m, "STORY1", "B12"), c1 As LinearMember = TestModel.Member(m, "STORY2", "C1")
        Dim d1 As LinearMember = TestModel.Member(m, "STORY1", "D1")
        b12.IsSelected = True : c1.IsSelected = True : d1.IsSelected = True
        Dim nd As Node = m.Nodes(5)
        nd.IsSelected = True
        Assert.Equal(New Object() {b12}, m.GetSelectedBeams.ToArray())
        Assert.Equal(New Object() {c1}, m.GetSelectedColumns.ToArray())
        Assert.Equal(New Object() {d1}, m.GetSelectedBraces.ToArray())
        Assert.Equal(New Object() {nd}, m.GetSelectedNodes.ToArray())
    End Sub

    ''' <summary>
    ''' Composite beams 3 m apart with span 8 m: each side takes L/8 = 1 m, except the slab edge
    ''' side of an edge beam, which takes nothing.
    ''' </summary>
    <Fact> Public Sub EffectiveWidthIsBoundByNeighboursAndSlabEdges()
        Dim m As Model = TestModel.Import()
        For Each label As String In {"B12", "B9"}
            Dim lm As LinearMember = TestModel.Member(m, "STORY1", label)
            lm.INode.Area = 3 : lm.JNode.Area = 3
            lm.CompositeBeam.Beam.Stations = 3
            lm.CompositeBeam.Beam.StationLengths = {400.0, 400.0}
            m.SetEffectiveWidthForCompositeLinearMember(lm)
            Dim w As Double = If(label = "B12", 200, 100)
            Assert.Equal({w, w, w}, lm.CompositeBeam.Beam.beff)
        Next
        ' A three-corner slab closes at its first corner: on (0,0), (6,0), (0,8) B9 is still bound
        ' by B12 at 3, the hypotenuse lying no nearer.
        Dim b9 As LinearMember = TestModel.Member(m, "STORY1", "B9")
        Dim triangle As New AreaElement
        triangle.NodesList.AddRange({New Node With {.X = 0, .Y = 0}, New Node With {.X = 6, .Y = 0}, New Node With {.X = 0, .Y = 8}})
        b9.INode.Area = m.AreaElementList.Add(triangle) : b9.JNode.Area = b9.INode.Area
        m.SetEffectiveWidthForCompositeLinearMember(b9)
        Assert.Equal({100.0, 100.0, 100.0}, b9.CompositeBeam.Beam.beff)
    End Sub
End Class
