' Maker of demobuilding.ecp, the building the program opens when it runs without a licence
' (MainForm.OpenDemoBuilding, DemoBuildingIsOpen). It writes an ETABS-like export (an SQLite file
' named .mdb, as the ADODB stand-in reads) of a three-story steel building with composite floors,
' imports it with ModelDB as MainForm's import does and saves it with MainForm's SaveOpen.
' Usage: DemoBuilding <database.mdb> <demobuilding.ecp>
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Mono.Data.Sqlite

Module DemoBuilding
    ' Plan: grid lines 1-5 at 8 m in X, A-D at 6 m in Y. The bay between lines 1-2 and B-C is the
    ' stair opening; every other bay has a composite floor on three secondary beams at 2 m.
    Const NX As Integer = 4, NY As Integer = 3, BayX As Double = 8, BayY As Double = 6
    Const StairX As Integer = 0, StairY As Integer = 1, Secondaries As Integer = 3
    ' Levels from the top down, as ETABS lists them; the top level is the roof.
    ReadOnly Stories() As String = {"STORY3", "STORY2", "STORY1", "BASE"}
    ReadOnly Elevations() As Double = {11, 7.5, 4, 0}
    ReadOnly ColumnSections() As String = {"HEB220", "HEB240", "HEB260"}
    ' Superimposed dead and imposed floor loads (kN/m2) per level, and the facade (kN/m) on edge beams.
    ReadOnly FloorDead() As Double = {1.0, 1.5, 1.5}
    ReadOnly FloorLive() As Double = {1.0, 3.0, 3.0}
    Const Facade As Double = 1.75
    ' Initial sway imperfection (EN 1993-1-1 5.3.2), carried to the braces as horizontal forces.
    Const Sway As Double = 1 / 200.0
    ' Composite slab DECK1 (m): concrete above the ribs, ribs, rib widths and spacing, sheet.
    Const SlabT As Double = 0.08, RibDepth As Double = 0.05, RibTop As Double = 0.15, RibBottom As Double = 0.1, RibSpacing As Double = 0.3, Sheet As Double = 0.001
    ' Steel and concrete unit weights (kN/m3).
    Const SteelWeight As Double = 76.9729, ConcreteWeight As Double = 25
    ' Sections (m): name, ETABS shape, depth, width, flange, web, material.
    ReadOnly SectionData(,) As Object = {
        {"IPE240", "I/Wide Flange", 0.24, 0.12, 0.0098, 0.0062, "S275"},
        {"IPE300", "I/Wide Flange", 0.3, 0.15, 0.0107, 0.0071, "S275"},
        {"IPE400", "I/Wide Flange", 0.4, 0.18, 0.0135, 0.0086, "S275"},
        {"HEB220", "I/Wide Flange", 0.22, 0.22, 0.016, 0.0095, "S355"},
        {"HEB240", "I/Wide Flange", 0.24, 0.24, 0.017, 0.01, "S355"},
        {"HEB260", "I/Wide Flange", 0.26, 0.26, 0.0175, 0.01, "S355"},
        {"SHS120X8", "Box/Tube", 0.12, 0.12, 0.008, 0.008, "S275"}}

    Private Class Member
        Public Label, Type, Section, IPt, JPt As String
        Public X1, Y1, X2, Y2, Angle As Double
        ' Secondary beams are designed as composite; X girders carry them as point loads.
        Public Composite, Girder As Boolean
    End Class

    Private cn As SqliteConnection
    Private points As New List(Of Double())
    Private members As New List(Of Member)

    Function Main(ByVal args() As String) As Integer
        Dim dbPath As String = args(0), ecpPath As String = args(1)
        If File.Exists(dbPath) Then File.Delete(dbPath)
        cn = New SqliteConnection("Data Source=" & dbPath & ";Version=3")
        cn.Open()
        Dim tr As SqliteTransaction = cn.BeginTransaction()
        MakeGeometry()
        WriteModel()
        WriteForces()
        tr.Commit()
        cn.Close()

        ' The import of MainForm: the counting pass, then the reading pass.
        Dim model As New ModelDB.Model
        model.Read(dbPath, True, Nothing)
        model.dbCount = 0
        model.Read(dbPath, False, Nothing)

        ' Then, as there, the beams are placed on their floors (MainForm.BeamOnArea), which composite
        ' design reads; MainForm's own method runs on a bare instance, which holds only the model.
        Dim form As MainForm.MainForm = CType(FormatterServices.GetUninitializedObject(GetType(MainForm.MainForm)), MainForm.MainForm)
        GC.SuppressFinalize(form)
        form.Model = model
        GetType(MainForm.MainForm).GetMethod("BeamOnArea", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, Nothing)
        form.Model = Nothing

        ' What MainForm's DemoBuildingIsOpen requires of the demo building.
        Dim node33 As ModelDB.Node = model.Nodes(33)
        Console.WriteLine("{0}: {1} members, {2} areas, {3} loads, node 33 at Y = {4}", ecpPath, model.LinearMemberList.Count, model.AreaElementList.Count, model.Loads.Count, node33.Y)
        If model.LinearMemberList.Count <> 264 Or model.AreaElementList.Count <> 33 Or model.Loads.Count <> 34 Or node33.Y <> 18 Then Return 1

        ' Saved with the design parameters MainForm makes at its start, named after the database.
        Dim project As New MainForm.SaveOpen
        project.Model = model
        project.Params = New ECPraxis3JForEtabs.DesignParameters()
        project.Params.ECPraxis3JFolder = GetSetting("ECPraxis3J", "Info", "IXLATOFolder", "")
        project.Params.projectName = Path.GetFileNameWithoutExtension(dbPath)
        project.Save(ecpPath)
        Return 0
    End Function

    ''' <summary>
    ''' The label of the plan point at (x, y), numbered in the order the points are first met.
    ''' </summary>
    Private Function Pt(ByVal x As Double, ByVal y As Double) As String
        For i As Integer = 0 To points.Count - 1
            If points(i)(0) = x And points(i)(1) = y Then Return CStr(i + 1)
        Next
        points.Add(New Double() {x, y})
        Return CStr(points.Count)
    End Function

    Private Function Floored(ByVal ix As Integer, ByVal iy As Integer) As Boolean
        Return ix >= 0 And ix < NX And iy >= 0 And iy < NY And Not (ix = StairX And iy = StairY)
    End Function

    Private Sub Add(ByVal type As String, ByVal section As String, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        Dim m As New Member With {.Type = type, .Section = section, .X1 = x1, .Y1 = y1, .X2 = x2, .Y2 = y2, .IPt = Pt(x1, y1), .JPt = Pt(x2, y2)}
        m.Label = If(type = "Brace", "D", type.Substring(0, 1)) & (members.FindAll(Function(o) o.Type = type).Count + 1)
        members.Add(m)
    End Sub

    ''' <summary>
    ''' Columns on every grid point (those on lines 1 and 5 turned by 90°), girders along both grid
    ''' directions, secondary beams across each floored bay and one brace on each facade.
    ''' </summary>
    Private Sub MakeGeometry()
        For iy As Integer = 0 To NY
            For ix As Integer = 0 To NX
                Add("Column", "", ix * BayX, iy * BayY, ix * BayX, iy * BayY)
                If ix = 0 Or ix = NX Then members(members.Count - 1).Angle = 90
            Next
        Next
        For iy As Integer = 0 To NY
            For ix As Integer = 0 To NX - 1
                Add("Beam", "IPE400", ix * BayX, iy * BayY, (ix + 1) * BayX, iy * BayY)
                members(members.Count - 1).Girder = True
            Next
        Next
        For ix As Integer = 0 To NX
            For iy As Integer = 0 To NY - 1
                Add("Beam", "IPE300", ix * BayX, iy * BayY, ix * BayX, (iy + 1) * BayY)
            Next
        Next
        For iy As Integer = 0 To NY - 1
            For ix As Integer = 0 To NX - 1
                If Floored(ix, iy) Then
                    For s As Integer = 1 To Secondaries
                        Dim x As Double = ix * BayX + s * BayX / (Secondaries + 1)
                        Add("Beam", "IPE240", x, iy * BayY, x, (iy + 1) * BayY)
                        members(members.Count - 1).Composite = True
                    Next
                End If
            Next
        Next
        Add("Brace", "SHS120X8", BayX, 0, 2 * BayX, 0)
        Add("Brace", "SHS120X8", 2 * BayX, NY * BayY, 3 * BayX, NY * BayY)
        Add("Brace", "SHS120X8", 0, BayY, 0, 2 * BayY)
        Add("Brace", "SHS120X8", NX * BayX, BayY, NX * BayX, 2 * BayY)
    End Sub

    Private Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        Using cmd As New SqliteCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub Insert(ByVal table As String, ByVal ParamArray values() As Object)
        Dim names(values.Length - 1) As String
        For i As Integer = 0 To values.Length - 1
            names(i) = "@p" & i
        Next
        Exec("INSERT INTO [" & table & "] VALUES (" & String.Join(", ", names) & ")", values)
    End Sub

    Private Function Sect(ByVal name As String, ByVal col As Integer) As Object
        For i As Integer = 0 To SectionData.GetLength(0) - 1
            If SectionData(i, 0) = name Then Return SectionData(i, col)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Area (m2) of a section, from its plates (I shapes without root fillets).
    ''' </summary>
    Private Function SectionArea(ByVal name As String) As Double
        Dim h As Double = Sect(name, 2), b As Double = Sect(name, 3), tf As Double = Sect(name, 4), tw As Double = Sect(name, 5)
        If Sect(name, 1) = "Box/Tube" Then Return b * h - (b - 2 * tw) * (h - 2 * tf)
        Return 2 * b * tf + (h - 2 * tf) * tw
    End Function

    ''' <summary>
    ''' Length of a member on a story of the given height.
    ''' </summary>
    Private Function Length(ByVal m As Member, ByVal height As Double) As Double
        If m.Type = "Column" Then Return height
        Return Math.Sqrt((m.X2 - m.X1) ^ 2 + (m.Y2 - m.Y1) ^ 2 + If(m.Type = "Brace", height ^ 2, 0))
    End Function

    Private Function SectionOf(ByVal m As Member, ByVal level As Integer) As String
        If m.Type = "Column" Then Return ColumnSections(level)
        Return m.Section
    End Function

    Private Sub WriteModel()
        Exec("CREATE TABLE [Story Data] (Story TEXT, Elevation DOUBLE)")
        For k As Integer = 0 To Stories.Length - 1
            Insert("Story Data", Stories(k), Elevations(k))
        Next
        Exec("CREATE TABLE [Point Coordinates] (Point TEXT, X DOUBLE, Y DOUBLE, DZBelow DOUBLE)")
        For i As Integer = 0 To points.Count - 1
            Insert("Point Coordinates", CStr(i + 1), points(i)(0), points(i)(1), 0.0)
        Next
        Exec("CREATE TABLE [Beam Connectivity Data] (Beam TEXT, IEndPt TEXT, JEndPt TEXT)")
        Exec("CREATE TABLE [Column Connectivity Data] (Column TEXT, IEndPt TEXT, JEndPt TEXT, IEndStory TEXT)")
        Exec("CREATE TABLE [Brace Connectivity Data] (Brace TEXT, IEndPt TEXT, JEndPt TEXT, IEndStory TEXT)")
        For Each m As Member In members
            If m.Type = "Beam" Then
                Insert("Beam Connectivity Data", m.Label, m.IPt, m.JPt)
            Else
                Insert(m.Type & " Connectivity Data", m.Label, m.IPt, m.JPt, "Below")
            End If
        Next
        Exec("CREATE TABLE [Frame Assignments Summary] (Story TEXT, Line TEXT)")
        Exec("CREATE TABLE [Frame Local Axes] (Story TEXT, Line TEXT, Angle DOUBLE)")
        Exec("CREATE TABLE [Frame Section Assignments] (Story TEXT, Line TEXT, AnalysisSect TEXT)")
        Exec("CREATE TABLE [Frame Release Assignments] (Story TEXT, Line TEXT, P TEXT, V2 TEXT, V3 TEXT, T TEXT, M2 TEXT, M3 TEXT)")
        Exec("CREATE TABLE [Frame Design Procedure] (Story TEXT, Line TEXT, DesignProc TEXT)")
        Exec("CREATE TABLE [Area Assignments Summary] (Story TEXT, Area TEXT, Section TEXT, Diaphragm TEXT, LocalAxis DOUBLE, ObjectArea DOUBLE, Perimeter DOUBLE, CentroidX DOUBLE, CentroidY DOUBLE, CentroidZ DOUBLE, PolarInertia DOUBLE)")
        For k As Integer = 0 To Stories.Length - 2
            For Each m As Member In members
                Insert("Frame Assignments Summary", Stories(k), m.Label)
                Insert("Frame Local Axes", Stories(k), m.Label, m.Angle)
                Insert("Frame Section Assignments", Stories(k), m.Label, SectionOf(m, k))
                ' Beams and braces are pinned at both ends; columns run on through the floors.
                If m.Type <> "Column" Then Insert("Frame Release Assignments", Stories(k), m.Label, "", "", "", "", "Both Ends", "Both Ends")
                Insert("Frame Design Procedure", Stories(k), m.Label, If(m.Composite, "CompBmDsgn", "SteelFrmDsgn"))
            Next
            Dim f As Integer = 0
            For iy As Integer = 0 To NY - 1
                For ix As Integer = 0 To NX - 1
                    If Floored(ix, iy) Then
                        f += 1
                        Insert("Area Assignments Summary", Stories(k), "F" & f, "DECK1", "D1", 0.0, BayX * BayY, 2 * (BayX + BayY), (ix + 0.5) * BayX, (iy + 0.5) * BayY, Elevations(k), BayX * BayY * (BayX ^ 2 + BayY ^ 2) / 12)
                    End If
                Next
            Next
        Next
        Exec("CREATE TABLE [Floor Connectivity Data] (Floor TEXT, NumPoints INTEGER, Point1 TEXT, Point2 TEXT, Point3 TEXT, Point4 TEXT)")
        Dim n As Integer = 0
        For iy As Integer = 0 To NY - 1
            For ix As Integer = 0 To NX - 1
                If Floored(ix, iy) Then
                    n += 1
                    Insert("Floor Connectivity Data", "F" & n, 4, Pt(ix * BayX, iy * BayY), Pt((ix + 1) * BayX, iy * BayY), Pt((ix + 1) * BayX, (iy + 1) * BayY), Pt(ix * BayX, (iy + 1) * BayY))
                End If
            Next
        Next
        Exec("CREATE TABLE [Area Section Properties] (Section TEXT, Type TEXT, Thickness DOUBLE, DeckType TEXT, RibDepth DOUBLE, RibWidthTop DOUBLE, RibWidthBot DOUBLE, RibSpacing DOUBLE, ShearThick DOUBLE)")
        Insert("Area Section Properties", "DECK1", "Deck", SlabT, "Filled", RibDepth, RibTop, RibBottom, RibSpacing, Sheet)
        Exec("CREATE TABLE [Supports (Restraints)] (Story TEXT, Point TEXT, UX TEXT, UY TEXT, UZ TEXT, RX TEXT, RY TEXT, RZ TEXT)")
        For Each m As Member In members
            If m.Type = "Column" Then Insert("Supports (Restraints)", "BASE", m.IPt, "Yes", "Yes", "Yes", "No", "No", "No")
        Next
        ' Sections from their plates: I shapes without root fillets, boxes with square corners.
        Exec("CREATE TABLE [Frame Section Properties] (SectionName TEXT, Material TEXT, Shape TEXT, t3 DOUBLE, t2 DOUBLE, tf DOUBLE, tw DOUBLE, t2b DOUBLE, tfb DOUBLE, Area DOUBLE, TorsConst DOUBLE, I33 DOUBLE, I22 DOUBLE, AS2 DOUBLE, AS3 DOUBLE, S33 DOUBLE, S22 DOUBLE, Z33 DOUBLE, Z22 DOUBLE, R33 DOUBLE, R22 DOUBLE, FromFile TEXT)")
        For i As Integer = 0 To SectionData.GetLength(0) - 1
            Dim name As String = SectionData(i, 0)
            Dim h As Double = Sect(name, 2), b As Double = Sect(name, 3), tf As Double = Sect(name, 4), tw As Double = Sect(name, 5)
            Dim a As Double = SectionArea(name), j, i33, i22, as2, as3, z33, z22 As Double
            If Sect(name, 1) = "Box/Tube" Then
                i33 = (b * h ^ 3 - (b - 2 * tw) * (h - 2 * tf) ^ 3) / 12
                i22 = (h * b ^ 3 - (h - 2 * tf) * (b - 2 * tw) ^ 3) / 12
                j = 4 * ((b - tw) * (h - tf)) ^ 2 * tw / (2 * (b - tw + h - tf))
                as2 = 2 * h * tw : as3 = 2 * b * tf
                z33 = (b * h ^ 2 - (b - 2 * tw) * (h - 2 * tf) ^ 2) / 4
                z22 = (h * b ^ 2 - (h - 2 * tf) * (b - 2 * tw) ^ 2) / 4
            Else
                i33 = (b * h ^ 3 - (b - tw) * (h - 2 * tf) ^ 3) / 12
                i22 = (2 * tf * b ^ 3 + (h - 2 * tf) * tw ^ 3) / 12
                j = (2 * b * tf ^ 3 + (h - tf) * tw ^ 3) / 3
                as2 = h * tw : as3 = 5 / 3 * b * tf
                z33 = b * tf * (h - tf) + tw * (h - 2 * tf) ^ 2 / 4
                z22 = tf * b ^ 2 / 2 + (h - 2 * tf) * tw ^ 2 / 4
            End If
            Insert("Frame Section Properties", name, Sect(name, 6), Sect(name, 1), h, b, tf, tw, b, tf, a, j, i33, i22, as2, as3, i33 / (h / 2), i22 / (b / 2), z33, z22, Math.Sqrt(i33 / a), Math.Sqrt(i22 / a), "Yes")
        Next
        Exec("CREATE TABLE [Material Properties] (Material TEXT, Mass DOUBLE, Weight DOUBLE, E DOUBLE, Poisson DOUBLE, ThermCoeff DOUBLE, G DOUBLE, SteelFy DOUBLE, SteelFu DOUBLE, ConcFc DOUBLE, RebarFys DOUBLE)")
        For Each grade As Double() In {New Double() {275, 430}, New Double() {355, 510}}
            Insert("Material Properties", "S" & grade(0), SteelWeight / 9.80665, SteelWeight, 210000000.0, 0.3, 0.000012, 210000000.0 / 2.6, grade(0) * 1000, grade(1) * 1000, 0.0, 0.0)
        Next
        Insert("Material Properties", "C25", ConcreteWeight / 9.80665, ConcreteWeight, 31000000.0, 0.2, 0.00001, 31000000.0 / 2.4, 0.0, 0.0, 25000.0, 500000.0)
        ' One elevation along each grid line.
        Exec("CREATE TABLE [Developed Elevations] (ElevName TEXT, PointOrder INTEGER, X DOUBLE, Y DOUBLE)")
        For iy As Integer = 0 To NY
            Insert("Developed Elevations", CStr(ChrW(AscW("A"c) + iy)), 1, 0.0, iy * BayY)
            Insert("Developed Elevations", CStr(ChrW(AscW("A"c) + iy)), 2, NX * BayX, iy * BayY)
        Next
        For ix As Integer = 0 To NX
            Insert("Developed Elevations", CStr(ix + 1), 1, ix * BayX, 0.0)
            Insert("Developed Elevations", CStr(ix + 1), 2, ix * BayX, NY * BayY)
        Next
    End Sub

    ''' <summary>
    ''' Forces at the stations of every member for DEAD, LIVE and 32 combinations of them, from the
    ''' floor loads by simple statics: beams simply supported, girders loaded by the secondary beams,
    ''' columns taking the girder reactions (with a nominal eccentricity of 100 mm from the face)
    ''' from the roof down, braces taking the sway imperfection of the levels above.
    ''' </summary>
    Private Sub WriteForces()
        ' Combinations: four dead-load factors, each with eight imposed-load factors (1.5 ψ).
        Dim loads As New List(Of String) From {"DEAD", "LIVE"}
        Dim gG() As Double = {1.35, 1.15, 1.0, 0.9}, psi() As Double = {1.0, 0.7, 0.6, 0.5, 0.4, 0.3, 0.2, 0.0}
        For c As Integer = 0 To 31
            loads.Add("COMB" & (c + 1))
        Next
        For Each t As String In {"Beam", "Column", "Brace"}
            Exec("CREATE TABLE [" & t & " Forces] (Story TEXT, " & t & " TEXT, Load TEXT, Loc DOUBLE, P DOUBLE, V2 DOUBLE, V3 DOUBLE, T DOUBLE, M2 DOUBLE, M3 DOUBLE)")
        Next
        Dim slab As Double = ConcreteWeight * (SlabT + RibDepth * (RibTop + RibBottom) / 2 / RibSpacing) + SteelWeight * Sheet
        ' Axial force at the foot of the column above each grid point, per load.
        Dim above(1, NX, NY) As Double
        Dim horizontal(1) As Double
        For k As Integer = 0 To Stories.Length - 2
            Dim g As Double = slab + FloorDead(k), q As Double = FloorLive(k)
            Dim height As Double = Elevations(k) - Elevations(k + 1)
            ' Girder reactions at each grid point of the level, and their moments about it (per m
            ' of eccentricity) in X and Y.
            Dim r(1, NX, NY), ex(1, NX, NY), ey(1, NX, NY) As Double
            Dim f As New Dictionary(Of Member, Double(,,))
            For Each m As Member In members
                If m.Type <> "Beam" Then Continue For
                Dim L As Double = Length(m, height), sw As Double = SectionArea(m.Section) * SteelWeight
                Dim w() As Double = {sw, 0}, a As New List(Of Double), p As New List(Of Double())
                Dim ix As Integer = CInt(Math.Floor(Math.Min(m.X1, m.X2) / BayX)), iy As Integer = CInt(Math.Floor(Math.Min(m.Y1, m.Y2) / BayY))
                Dim spacing As Double = BayX / (Secondaries + 1)
                If m.Composite Then
                    w = New Double() {sw + g * spacing, q * spacing}
                ElseIf m.Girder Then
                    ' The secondary beams of the bays on both sides rest on the girder.
                    Dim swSec As Double = SectionArea("IPE240") * SteelWeight
                    For s As Integer = 1 To Secondaries
                        Dim bays As Integer = If(Floored(ix, iy - 1), 1, 0) + If(Floored(ix, iy), 1, 0)
                        a.Add(s * spacing)
                        p.Add(New Double() {bays * (swSec + g * spacing) * BayY / 2, bays * q * spacing * BayY / 2})
                    Next
                Else
                    ' The slab spans in X: a half spacing of slab on each floored side.
                    Dim trib As Double = (If(Floored(ix - 1, iy), 1, 0) + If(Floored(ix, iy), 1, 0)) * spacing / 2
                    w = New Double() {sw + g * trib, q * trib}
                End If
                If m.Y1 = m.Y2 And (m.Y1 = 0 Or m.Y1 = NY * BayY) Or m.X1 = m.X2 And (m.X1 = 0 Or m.X1 = NX * BayX) Then w(0) += Facade
                Dim v(1, 4, 5) As Double
                For c As Integer = 0 To 1
                    For st As Integer = 0 To 4
                        Dim x As Double = L * st / 4
                        Dim ra As Double = w(c) * L / 2
                        For i As Integer = 0 To a.Count - 1
                            ra += p(i)(c) * (L - a(i)) / L
                        Next
                        Dim vx As Double = ra - w(c) * x, mx As Double = ra * x - w(c) * x * x / 2
                        For i As Integer = 0 To a.Count - 1
                            If a(i) < x Then vx -= p(i)(c) : mx -= p(i)(c) * (x - a(i))
                        Next
                        v(c, st, 1) = -vx : v(c, st, 5) = mx
                    Next
                    ' End reactions on the columns: girders only (secondary beams rest on girders).
                    If Not m.Composite Then
                        Dim i1 As Integer = CInt(m.X1 / BayX), j1 As Integer = CInt(m.Y1 / BayY), i2 As Integer = CInt(m.X2 / BayX), j2 As Integer = CInt(m.Y2 / BayY)
                        r(c, i1, j1) += -v(c, 0, 1) : r(c, i2, j2) += v(c, 4, 1)
                        If m.Y1 = m.Y2 Then
                            ex(c, i1, j1) += -v(c, 0, 1) : ex(c, i2, j2) -= v(c, 4, 1)
                        Else
                            ey(c, i1, j1) += -v(c, 0, 1) : ey(c, i2, j2) -= v(c, 4, 1)
                        End If
                    End If
                Next
                f(m) = v
            Next
            ' Horizontal forces of the sway imperfection, summed from the roof down.
            For c As Integer = 0 To 1
                For ix As Integer = 0 To NX
                    For iy As Integer = 0 To NY
                        horizontal(c) += Sway * r(c, ix, iy)
                    Next
                Next
            Next
            For Each m As Member In members
                Dim L As Double = Length(m, height)
                Dim ix As Integer = CInt(m.X1 / BayX), iy As Integer = CInt(m.Y1 / BayY)
                Dim sw As Double = SectionArea(SectionOf(m, k)) * SteelWeight
                If m.Type = "Column" Then
                    Dim e As Double = 0.1 + CDbl(Sect(SectionOf(m, k), 2)) / 2
                    Dim v(1, 2, 5) As Double
                    For c As Integer = 0 To 1
                        Dim top As Double = above(c, ix, iy) + r(c, ix, iy)
                        Dim m3 As Double = e * If(m.Angle = 0, ex(c, ix, iy), ey(c, ix, iy)), m2 As Double = e * If(m.Angle = 0, ey(c, ix, iy), ex(c, ix, iy))
                        For st As Integer = 0 To 2
                            Dim x As Double = L * st / 2
                            v(c, st, 0) = -(top + If(c = 0, sw * (height - x), 0))
                            v(c, st, 1) = -m3 / height : v(c, st, 2) = m2 / height
                            v(c, st, 4) = m2 * x / height : v(c, st, 5) = m3 * x / height
                        Next
                        above(c, ix, iy) = -v(c, 0, 0)
                    Next
                    f(m) = v
                ElseIf m.Type = "Brace" Then
                    ' Two braces in each direction; each in tension, bent by its own weight.
                    Dim cosA As Double = Math.Sqrt(L ^ 2 - height ^ 2) / L
                    Dim v(1, 2, 5) As Double
                    For c As Integer = 0 To 1
                        Dim wb As Double = If(c = 0, sw * cosA, 0)
                        For st As Integer = 0 To 2
                            Dim x As Double = L * st / 2
                            v(c, st, 0) = horizontal(c) / (2 * cosA)
                            v(c, st, 1) = wb * (x - L / 2) : v(c, st, 5) = wb * x * (L - x) / 2
                        Next
                    Next
                    f(m) = v
                End If
            Next
            ' Rows per member: one block of stations per load, in the order of the loads.
            For Each m As Member In members
                Dim v(,,) As Double = f(m), n As Integer = v.GetLength(1), L As Double = Length(m, height)
                For lc As Integer = 0 To loads.Count - 1
                    Dim fd As Double = If(lc = 0, 1, If(lc = 1, 0, gG((lc - 2) \ 8))), fl As Double = If(lc = 0, 0, If(lc = 1, 1, 1.5 * psi((lc - 2) Mod 8)))
                    For st As Integer = 0 To n - 1
                        Dim row(5) As Object
                        For i As Integer = 0 To 5
                            row(i) = Math.Round(fd * v(0, st, i) + fl * v(1, st, i), 3)
                        Next
                        Insert(m.Type & " Forces", Stories(k), m.Label, loads(lc), Math.Round(L * st / (n - 1), 4), row(0), row(1), row(2), row(3), row(4), row(5))
                    Next
                Next
            Next
        Next
    End Sub
End Module
