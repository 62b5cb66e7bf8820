Imports Xunit
Imports ZalneLix

Public Class ZalneLixTests
    Private Shared Function NewBeam(Optional ByVal grade As String = "C25") As Beam
        Dim asp As New AnalysisParameters(True, 300, False)
        Dim sfs As New SafetyFactors
        Dim mat As New Material("S235", "S235", "S500", grade)
        Dim dsg As New DeckSectionGeometry(15, 5, 15, 5, 0.1, DeckType.Floor)
        Dim ssg As New SlabSectionGeometry
        Dim bsg As New BeamSectionGeometry(12, 150, 15, 1.07, 15, 1.07, 0.71, 30, 0.7, 1.5, False, 0.4, SectionType.I, 2, 8, 5, 5, 1.2, False, False, 100, True, dsg, False)
        bsg.Iyy = 8356 : bsg.Izz = 604
        Dim stud As New Stud(1.9, 2.6, 3.2, 0.9, 7.5, 23.5, 36, True, False, ssg, bsg, mat, sfs, 1, 1)
        Return New Beam(asp, mat, sfs, stud, 0, 600, bsg, ssg)
    End Function

    <Fact> Public Sub Explore()
        Dim b As Beam = NewBeam()
        b.SetData("B1/STORY1", New ArrayList({"COMB1"}), 3)
        b.StationLengths = {300, 300}
        b.Moments(0, 1) = 13500
        b.ShearForces(0, 0) = 90 : b.ShearForces(0, 2) = -90
        b.beff = {150, 150, 150}
        b.DeadLoad = 0.1 : b.LiveLoad = 0.15
        b.CheckBeam()
        Dim s As String = String.Format("MRd={0} VRd={1} cls={2}/{3} Vl={4},{5} rows={6},{7} cols={8},{9} ratio={10} PRd={11} d2={12} dmax={13} dcons={14} rmin={15} r={16} fail={17} elastic={18} Ia={19} Aa={20} mine1={21} maxe1={22} mine2={23} maxe2={24} mine2e={25} e2={26}",
            b.MomentResistances(0, 1), b.ShearResistances(0, 0), b.Class_web(0, 1), b.Class_flange(0, 1), b.Vl(0), b.Vl(1), b.StudRows(0), b.StudRows(1), b.StudColumns(0), b.StudColumns(1), b.StudsRatios(0), b.Stud.Resistance, b.d2_ratio, b.dmax_ratio, b.d_construction_stage_ratio, b.rmin, b.r_ratio, b.HasFailed, b.AnalysisParams.ElasticAnalysis, b.Section.Ia, b.Section.Aa,
            b.Stud.mine1, b.Stud.maxe1, b.Stud.mine2, b.Stud.maxe2_from_flange_edge, b.Stud.mine2_from_flange_edge, b.e2_edge(0))
        Throw New Exception(s)
    End Sub
End Class
