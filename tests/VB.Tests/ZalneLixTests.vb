Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Resources
Imports System.Windows.Forms
Imports Xunit
Imports ZalneLix

' The property-grid tests set the shared Localization culture; nothing here runs in parallel.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ZalneLixTests
    ''' <summary>
    ''' A 6 m IPE 300 (S235, root radius left out) under a 12 cm C25 slab on a 5 cm deck with ribs
    ''' across the beam, built in the order ModelDB's LinearMember builds it. The narrow slab (beff 18)
    ''' puts the plastic neutral axis in the web.
    ''' </summary>
    Friend Shared Function NewBeam(ByVal concrete As String, ByVal compositeSlab As Boolean) As Beam
        Dim asp As New AnalysisParameters(True, 300, False)
        Dim sfs As New SafetyFactors
        Dim mat As New Material("S235", "S235", "S500", concrete)
        Dim dsg As New DeckSectionGeometry(15, 5, 15, 5, 0.1, DeckType.Floor)
        Dim ssg As New SlabSectionGeometry
        ssg.CompositeSlab = compositeSlab
        Dim bsg As New BeamSectionGeometry(12, 18, 15, 1.07, 15, 1.07, 0.71, 30, 0.7, 0, False, 0.4, SectionType.I, 2, 8, 5, 5, 1.2, False, False, 100, True, dsg, False)
        bsg.Iyy = 8356 : bsg.Izz = 604
        Dim stud As New Stud(1.9, 2.6, 3.2, 0.9, 7.5, 23.5, 36, True, False, ssg, bsg, mat, sfs, 1, 1)
        Dim b As New Beam(asp, mat, sfs, stud, 0, 600, bsg, ssg)
        b.SetData("B1/STORY1", New ArrayList({"COMB1"}), 3)
        b.StationLengths = {300, 300}
        b.Moments(0, 1) = 13500
        b.ShearForces(0, 0) = 90 : b.ShearForces(0, 2) = -90
        b.beff = {18, 18, 18}
        b.DeadLoad = 0.1 : b.LiveLoad = 0.15
        Return b
    End Function

    ''' <summary>
    ''' By hand (kN, cm): fyd 21.364, fcd 1.4167, fsd 43.478. Compression: concrete 12·18·fcd = 306,
    ''' bars 2 × 0.9·fsd = 78.3, top flange 342.9, and 19.2 of web (1.265 cm) below it, so the
    ''' neutral axis is at 19.335 and MRd = 20497. VRd = 1.04·30·0.71·fyd/√3 = 273.23. Stud:
    ''' min(0.8·36·π·1.9²/4, 0.29·0.989·1.9²·√(2.5·3050))/1.25 = 65.33, times kt = 0.7·15/5·(7.5/5 − 1)
    ''' = 1.05 capped at 0.85 (welded through a 1 mm deck): 55.53. Shear flow 384.3·13500/MRd ≈ 254
    ''' per half span, so 254/(0.95·55.53) = 4.8 → 5 studs. Construction stage: 5·0.1·600⁴/(384·
    ''' 21000·7995.9) = 1.005 against 600/300 = 2.
    ''' Then the objects the preferences and the area hand the beam (C25 for C12, a composite slab for
    ''' a plain one) and a station width of 150: the stud is again 55.53, and the neutral axis lies in
    ''' the slab, 150·fcd·zi + 7.5·fsd (top bars) = Aa·fyd 1108.4 + 7.5·fsd (lower bars) at zi = 5.216,
    ''' so MRd = 1108.4·(32 − zi/2) + 326.1·(8 − 2) = 34535 (the steel at its centroid, 32).
    ''' </summary>
    <Fact> Public Sub CompositeBeamCheck()
        Dim b As Beam = NewBeam("C25", True)
        b.CheckBeam()
        Assert.InRange(b.MomentResistances(0, 1), 20497 * 0.99, 20497 * 1.01)
        Assert.Equal(273.23, b.ShearResistances(0, 1), 2)
        Assert.Equal(55.53, b.Stud.Resistance, 2)
        ' A 0.35 web (d/tw = 27.86/0.35 = 79.6 > 69ε) buckles in shear: 79.6/(37.4·√5.34) = 0.921,
        ' so ky = 1 − 0.625·(0.921 − 0.8) = 0.924 of the same Av·fyd/√3.
        Dim slenderWeb As Beam = NewBeam("C25", True)
        slenderWeb.Section.tw = 0.35
        slenderWeb.CheckBeam()
        Assert.Equal(0.9243 * 273.23, slenderWeb.ShearResistances(0, 1), 0)
        Assert.InRange(b.Vl(0), 250, 258)
        Assert.Equal({5, 5}, {b.StudRows(0) * b.StudColumns(0), b.StudRows(1) * b.StudColumns(1)})
        ' The second half's shear flow is negative and needs as many studs.
        Assert.Equal({5, 5}, b.NeededStudsCount)
        Assert.Equal(0.5025, b.d_construction_stage_ratio, 4)
        Assert.False(b.HasFailed)
        ' Ten times the live load breaks the deflection limit L/250.
        b = NewBeam("C25", True)
        b.LiveLoad = 1.5
        b.CheckBeam()
        Assert.True(b.dmax_ratio > 1)
        Assert.True(b.HasFailed)
        b = NewBeam("C12", False)
        b.mat = New Material("S235", "S235", "S500", "C25")
        b.SlabSection = New SlabSectionGeometry With {.CompositeSlab = True}
        b.beff = {150, 150, 150}
        b.CheckBeam()
        Assert.Equal(55.53, b.Stud.Resistance, 2)
        Assert.InRange(b.MomentResistances(0, 1), 34535 * 0.99, 34535 * 1.01)
        ' A hogging start of -5000 on a class 3 section (a 0.6 bottom flange, c/t = 11.9) is cut by
        ' 0.2 to -4000, which raises the line between the end moments, and the span moment, by 500 at
        ' midspan. The first segment, from hogging to sagging, takes the steel tension of the span
        ' section and the bar tension of the support section, each from its own moment.
        b = NewBeam("C25", True)
        b.Section.tfu = 0.6
        b.Moments(0, 0) = -5000
        b.CheckBeam()
        Assert.Equal({-4000.0, 14000.0, 0.0}, {b.Moments(0, 0), b.Moments(0, 1), b.Moments(0, 2)})
        Dim mrd, zPlus, zMinus As Double
        GeneralMethods.PlasticAnalysis(Nothing, True, b.Section, 14000, 0, b.mat, b.Saf_factors, mrd, False, 0, zPlus, 0)
        GeneralMethods.PlasticAnalysis(Nothing, True, b.Section, -4000, 0, b.mat, b.Saf_factors, mrd, False, 0, 0, zMinus)
        Assert.Equal((zPlus + zMinus) * b.lamda, b.Vl(0), 6)
        ' A shear of -200 at midspan is past half of VRd (273.23), so the moment there is checked
        ' against a reduced resistance; 25 mm bars at a 0.3 mm crack width take σs = 20, so
        ' ρmin = 0.8·0.9·0.3/20.
        b = NewBeam("C25", True)
        b.ShearForces(0, 1) = -200
        b.Section.d_reinf = 2.5
        b.CheckBeam()
        Assert.True(b.ShearMomentInteractionCapacity(0, 1) > 13500 / 20497)
        Assert.Equal(0.0108, b.rmin, 6)
        ' Studs too weak for any layout, forced into three rows where two fit: the search ends when
        ' no more columns fit, and the beam fails.
        b = NewBeam("C25", True)
        b.Stud.fu = 0.01
        b.OverrideStudRows = True : b._StudRows = 3
        b.CheckBeam()
        Assert.True(b.HasFailed)
        ' The ribs across the beam leave (300 − 15·5)/20 = 11 columns, below the 16 that fit at mine1.
        Assert.Equal(11, b.StudColumns(0))
        ' An 11 cm stud in a 12 cm solid slab leaves 1 cm of cover, below 2: the deck is not counted.
        b = NewBeam("C25", False)
        b.Stud.h_stud = 11
        b.CheckBeam()
        Assert.False(b.StudHeightCheckOK)
    End Sub

    ''' <summary>
    ''' The stud resistance is the smaller of the shank's (65.33 kN) and the concrete's: 72.36 kN
    ''' in C25, but 0.29·0.989·1.9²·√(1.2·2600)/1.25 = 46.29 kN in C12. A solid slab takes no deck
    ''' reduction.
    ''' </summary>
    <Fact> Public Sub StudResistanceTakesTheSmallerLimit()
        Assert.Equal(65.33, NewBeam("C25", False).Stud.Resistance, 2)
        Assert.Equal(46.29, NewBeam("C12", False).Stud.Resistance, 2)
    End Sub

    ''' <summary>
    ''' A compact rolled web is class 1; a 100 × 0.5 welded web in hogging (c/t ≈ 196 > 124ε) is
    ''' class 4.
    ''' </summary>
    <Fact> Public Sub SectionClassification()
        Dim b As Beam = NewBeam("C25", True)
        b.CheckBeam()
        Assert.Equal(1.0, b.Class_web(0, 1))
        Dim dsg As New DeckSectionGeometry(15, 5, 15, 5, 0.1, DeckType.Floor)
        Dim slender As New BeamSectionGeometry(12, 18, 20, 1.5, 20, 1.5, 0.5, 100, 0, 0, True, 0.4, SectionType.I, 2, 8, 5, 5, 1.2, False, False, 100, True, dsg, False)
        slender.As1 = 0.9 : slender.As2 = 0.9
        Assert.Equal(4, GeneralMethods.Classification(slender, 0, -10000, b.mat, b.Saf_factors))
    End Sub

    ''' <summary>
    ''' Forcing elastic analysis on the same class 1 beam gives a lower moment resistance than
    ''' the plastic one, and the studs take the elastic shear flow; a long-term case changes it.
    ''' </summary>
    <Fact> Public Sub ElasticAnalysisWhenChosen()
        Dim plastic As Beam = NewBeam("C25", True)
        plastic.CheckBeam()
        Assert.False(plastic.AnalysisParams.ElasticAnalysis)
        Dim elastic As Beam = NewBeam("C25", True)
        elastic.AnalysisParams.OverrideElasticAnalysis = True
        elastic.AnalysisParams._ElasticAnalysis = True
        elastic.CheckBeam()
        Assert.True(elastic.AnalysisParams.ElasticAnalysis)
        Assert.True(elastic.MomentResistances(0, 1) < 0.95 * plastic.MomentResistances(0, 1))
        Assert.NotEqual(plastic.Vl(0), elastic.Vl(0))
        ' A long-term case takes the long-term modular ratio: the concrete of this narrow slab,
        ' which limits the resistance, is less stressed, so the resistance rises.
        Dim shortTerm As Double = elastic.MomentResistances(0, 1)
        elastic.LongTermLoads.Add("COMB1")
        elastic.CheckBeam()
        Assert.True(elastic.MomentResistances(0, 1) > shortTerm)
    End Sub

    ''' <summary>
    ''' The three grids of the program fill, in English and in Greek, and every shown property
    ''' has its name and description (Mono's grid throws on a missing name).
    ''' </summary>
    <Fact> Public Sub PropertyGridsFillWithEveryKey()
        Dim b As Beam = NewBeam("C25", True)
        Localization.rm = ResourceManager.CreateFileBasedResourceManager("Properties", AppDomain.CurrentDomain.BaseDirectory, Nothing)
        ' Greek has every key of the neutral file, so no name falls back to English.
        Dim greek As ResourceSet = Localization.rm.GetResourceSet(New CultureInfo("el"), True, False)
        For Each entry As DictionaryEntry In Localization.rm.GetResourceSet(CultureInfo.InvariantCulture, True, False)
            Assert.True(greek.GetString(entry.Key) IsNot Nothing, entry.Key)
        Next
        For Each lang As String In {"en", "el"}
            Localization.language = New CultureInfo(lang)
            For Each key As String In {"Yes", "No", "Automatic", "ElasticBoolStud", "PlasticBoolStud", "LongTerm", "ShortTerm", "SlabParallel", "SlabPerpendicular", "Roof", "Floor", "FloorSensitive"}
                Assert.NotNull(Localization.rm.GetString(key, Localization.language))
            Next
            Using f As New Form, grid As New PropertyGrid
                f.Controls.Add(grid)
                f.Show()
                For Each o As Object In {New CompDesignPref(b.AnalysisParams, b.Saf_factors, b.mat), New CompositeBeam(b.Section, b.Stud, b), New Decking(b.Section.DeckSection, b.SlabSection)}
                    grid.SelectedObject = o
                    grid.ExpandAllGridItems()
                    AssertNamed(o)
                Next
            End Using
        Next
        Assert.Equal("Δάπεδο", b.Section.DeckSection.TypeStr)
        ' The effective width set in the grid is the one the check uses.
        Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(b.Section)
        props("OverrideBeff").SetValue(b.Section, "Ναι")
        props("BeffFromUser").SetValue(b.Section, 30.0)
        b.CheckBeam()
        Assert.Equal({30.0, 30.0, 30.0}, b.beff)
    End Sub

    Private Shared Sub AssertNamed(ByVal o As Object)
        For Each pd As PropertyDescriptor In TypeDescriptor.GetProperties(o)
            Assert.True(pd.DisplayName IsNot Nothing And pd.Description IsNot Nothing, pd.Name)
            Dim v As Object = pd.GetValue(o)
            If v IsNot Nothing AndAlso pd.Converter.GetPropertiesSupported() Then AssertNamed(v)
        Next
    End Sub

    ''' <summary>
    ''' The stress view draws the steel section (its web at mid-depth) and the station's diagram.
    ''' </summary>
    <Fact> Public Sub StressViewDrawsTheSection()
        Dim b As Beam = NewBeam("C25", True)
        b.CheckBeam()
        Using v As New BeamSectionResults
            v.beam = New CompositeBeam(b.Section, b.Stud, b)
            v.CurrentBeff = 1
            v.CreateGraph(CType(b.PlotDataList(1), PlotData).Points)
            v.Draw("Holorib")
            Dim img As Bitmap = CType(v.PictureBox1.Image, Bitmap)
            ' Depth 12 + 5 + 30 fills 90% of the height from 5%; the web's axis is at 30% of the width.
            Dim y As Integer = CInt(0.05 * img.Height + 0.9 * img.Height * 32 / 47)
            Assert.Equal(Color.SteelBlue.ToArgb(), img.GetPixel(CInt(0.3 * img.Width), y).ToArgb())
            Assert.Equal(v.PointsToPlot.Count, b.PlotDataList(1).Points.Count)
        End Using
    End Sub
End Class
