''' <summary>
''' Checks a beam built from a steel section, a concrete slab and shear studs, for every load case
''' and every station along its length. The caller builds the object, calls SetData, fills the
''' force, moment, station-length and beff arrays, and then calls CheckBeam. CheckBeam runs the
''' whole check. For each load it redistributes hogging end moments, analyses each station's
''' section, and checks lateral-torsional buckling. After the loads it combines longitudinal shear
''' across loads, sizes and lays out the studs, checks deflections and crack reinforcement, and sets
''' HasFailed when a ratio exceeds 1. The steps share state through private fields and by writing
''' into Section, Stud and AnalysisParams. The ICustomTypeDescriptor members expose only the
''' properties whose wrapped descriptor is browsable.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(BeamConverter))> Public Class Beam
    Implements System.ComponentModel.ICustomTypeDescriptor
    ''' <summary>
    ''' CheckBeam rebuilds this list on each call. It holds one PlotData per load per station,
    ''' grouped by load and ordered by station within each load.
    ''' </summary>
    Public PlotDataList As ArrayList
    Public ID As String
    Public AnalysisParams As AnalysisParameters
    Public mat As Material
    Public Saf_factors As SafetyFactors
    Public Stud As Stud
    Public Stations As Integer
    Public StartingLoc As Double
    ''' <summary>
    ''' Holds one length per segment between neighbouring stations, so it has Stations - 1 entries.
    ''' Entry k - 1 is the segment from station k to station k + 1.
    ''' </summary>
    Public StationLengths() As Double
    ''' <summary>
    ''' These three arrays are indexed (load, station) and sized by SetData. The caller must fill
    ''' them after SetData, because the ReDim there clears any earlier values.
    ''' </summary>
    Public AxialForces(,) As Double
    Public ShearForces(,) As Double
    Public Moments(,) As Double
    Public Loads As ArrayList
    ''' <summary>
    ''' A load found here by ArrayList.Contains, which compares with Equals, is analysed with
    ''' LongTermLoading set to True for that load's pass.
    ''' </summary>
    Public LongTermLoads As New ArrayList
    Private vL_sup As Double
    Private vConstructionSupports As Integer
    Public L As Double
    Public Section As BeamSectionGeometry
    Public SlabSection As SlabSectionGeometry
    Public IsCantilever As Boolean = False
    Public DeadLoad As Double
    Public LiveLoad As Double
    Private vSetAntiVelosIfNeeded As Boolean
    'CalcParams
    Public LoadsNr As Integer
    Public OvverideBeff As Boolean = False
    Public BeffFromUser As Double
    ''' <summary>
    ''' Filled one station at a time by the first PlasticAnalysis call in SectionAnalysis. The
    ''' plastic branch of CalculateVls reads them to get each segment's shear.
    ''' </summary>
    Private D_plus(,) As Double
    Private Z_plus(,) As Double
    Private Z_minus(,) As Double
    Private ze As Double
    Private Ie As Double
    Private Ae As Double
    Private MRd_comp As Double
    Private MRd_negMoment As Double
    Private Ie_longterm As Double
    Private Ie_shortterm As Double
    Private NetLength As Double
    ''' <summary>
    ''' Moments whose magnitude is at most this value count as zero when CalculateVls picks a
    ''' segment's shear case. For example, 35 and -40 both count as zero, while 41 counts as
    ''' positive.
    ''' </summary>
    Private Const MaximumZeroMoment As Integer = 40
    'End of Calcparams
    Public OverrideStudColumns As Boolean
    Public _StudColumns As Integer
    Public OverrideStudRows As Boolean
    Public _StudRows As Integer
    Public Overridee2_edge As Boolean
    Public _e2_edge As Double
    ''' <summary>
    ''' Needs one entry per station, because CheckBeam reads indices 0 to Stations - 1. SetData does
    ''' not allocate it.
    ''' </summary>
    Public beff() As Double
    ''' <summary>
    ''' Holds one signed value per segment. CheckBeam keeps, across all loads, the value with the
    ''' larger magnitude.
    ''' </summary>
    Public Vl() As Double
    Public NeededStudsCount() As Integer 'The total number of studs
    Public PlacedStudsCount() As Integer 'Number of studs per row*rows
    Public StudRows() As Integer 'Number of studs per row (not ow*rows)
    Public StudColumns() As Integer
    Public e2_edge() As Double
    Public StudsRatios() As Double
    Public StudHeightCheckOK As Boolean
    Public ShearResistances(,) As Double
    Public MomentResistances(,) As Double
    Public Class_web(,) As Double
    Public Class_flange(,) As Double
    Public TorsionalBucklingCapacity_negativeMoment_nonConstructionStage() As Double
    Public TorsionalBucklingCapacity_negativeMoment_ConstructionStage As Double
    Public ShearMomentInteractionCapacity(,) As Double
    Public StressDiagramFileName As String 'Θα περιέχει το whole path του αρχείου εικόνας
    Public Antivelos As Double
    Public d2_ratio As Double
    Public dmax_ratio As Double
    Public d_construction_stage_ratio As Double
    Public rmin As Double
    Public r_ratio As Double
    Public MaximumReinforcementDistance As Double
    Public lamda As Double
    Public StudsImage As String 'Path του αντίστοιχου αρχείου εικόνας
    Public HasFailed As Boolean = False
    Private delta As Double
    Private LongTermLoading As Boolean = False
    Private StressImageData As PlotData 'The PlotData of the station with the maximum moment ratio
    ''' <summary>
    ''' Starts at Double.MinValue, so the first station analysed always becomes StressImageData
    ''' unless its ratio is NaN.
    ''' </summary>
    Private MomentRatio As Double = Double.MinValue
    ''' <summary>
    ''' Stores the given objects by reference. Later steps write into Section and Stud, so the
    ''' caller's objects change.
    ''' </summary>
    Sub New(ByVal _AnalysisParams As AnalysisParameters, ByVal _mat As Material, ByVal _Saf_factors As SafetyFactors, ByVal _Stud As Stud, ByVal _L_sup As Double, ByVal _L As Double, ByVal _Section As BeamSectionGeometry, ByVal _SlabSection As SlabSectionGeometry)
        MyBase.New()
        AnalysisParams = _AnalysisParams
        mat = _mat
        Saf_factors = _Saf_factors
        Me.Stud = _Stud
        Me.L_sup = _L_sup
        Me.L = _L
        Section = _Section
        SlabSection = _SlabSection
    End Sub


    ''' <summary>
    ''' Sizes every per-load, per-station result array. Each ReDim clears earlier contents, so
    ''' calling this again discards forces and results from a previous run.
    ''' </summary>
    Public Sub SetData(ByVal _ID As String, ByVal _Loads As ArrayList, ByVal Stations As Integer)
        Me.ID = _ID
        Me.LoadsNr = _Loads.Count
        ' ArrayList.Clone makes a shallow copy. The list is new, but the load objects inside it
        ' are the caller's, which keeps LongTermLoads.Contains matching them.
        Me.Loads = _Loads.Clone
        Me.Stations = Stations

        ReDim D_plus(Me.LoadsNr - 1, Stations - 1)
        ReDim Z_plus(Me.LoadsNr - 1, Stations - 1)
        ReDim Z_minus(Me.LoadsNr - 1, Stations - 1)
        ReDim Me.AxialForces(Me.LoadsNr - 1, Stations - 1)
        ReDim Me.ShearForces(Me.LoadsNr - 1, Stations - 1)
        ReDim Me.ShearResistances(Me.LoadsNr - 1, Stations - 1)
        ReDim Me.Moments(Me.LoadsNr - 1, Stations - 1)
        ReDim Me.MomentResistances(Me.LoadsNr - 1, Stations - 1)

        ReDim Me.Class_web(Me.LoadsNr - 1, Stations - 1)
        ReDim Me.Class_flange(Me.LoadsNr - 1, Stations - 1)
        ReDim Me.ShearMomentInteractionCapacity(Me.LoadsNr - 1, Stations - 1)


        ' One entry fewer than Stations. For example, 5 stations give 4 segment lengths.
        ReDim Me.StationLengths(Stations - 2)

        ' With no loads this array stays Nothing. CheckBeam's final failure loop over it then has
        ' nothing to read only if it was set elsewhere.
        If Me.LoadsNr <> 0 Then
            ReDim Me.TorsionalBucklingCapacity_negativeMoment_nonConstructionStage(Me.LoadsNr - 1)
        End If
    End Sub

    ''' <summary>
    ''' Expects SetData to have run and the forces, moments, StationLengths and beff to be filled.
    ''' It changes Moments in place, so later steps, and any later call, see the redistributed
    ''' values.
    ''' </summary>
    Public Sub CheckBeam()
        Me.PlotDataList = New ArrayList
        Dim i As Integer
        Dim j As Integer
        Dim MEd As Double
        Dim Mmid As Double
        Dim k As Integer
        Dim AntveloSid As Double
        Dim sectionClass As Integer
        Dim alpha As Double
        Dim alpha1 As Double
        Dim alpha2 As Double
        Dim l As Integer
        Dim x As Double
        Dim y As Double
        Dim M_combined As Double
        Dim Nrd As Double
        Dim Mrd_tmp As Double
        Dim A_tmp As Double
        Dim z_tmp As Double

        Dim stationCounter As Integer
        Dim theData As PlotData
        Dim station_Vl() As Double
        Dim g As Integer


        ' The stud designs with the objects this beam designs with, which the preferences and the
        ' area's slab may have replaced.
        Me.Stud.Slab = Me.SlabSection : Me.Stud.Section = Me.Section : Me.Stud.mat = Me.mat : Me.Stud.Saf_factors = Me.Saf_factors
        ' A positive user value replaces every station's beff before any analysis runs.
        If Me.Section.BeffFromUser > 0 Then
            For g = 1 To Me.beff.GetLength(0)
                Me.beff(g - 1) = Me.Section.BeffFromUser
            Next
        End If
        ' NetLength is the sum of all segment lengths. For example, segments 100, 150 and 100 give
        ' 350.
        Me.NetLength = 0

        For j = 2 To Me.Stations
            Me.NetLength += Me.StationLengths(j - 2)
        Next

        ' These ReDims zero the arrays. Because Vl starts at 0, the first load's values win the
        ' magnitude comparison below unless they are 0.
        ReDim Vl(Me.Stations - 2)
        ReDim Me.NeededStudsCount(Me.Stations - 2)
        ReDim Me.PlacedStudsCount(Me.Stations - 2)


        ReDim Me.D_plus(Me.LoadsNr - 1, Me.Stations - 1)
        ReDim Me.Z_plus(Me.LoadsNr - 1, Me.Stations - 1)
        ReDim Me.Z_minus(Me.LoadsNr - 1, Me.Stations - 1)
        For i = 1 To Me.LoadsNr
            ' Set per load. The torsional check, SectionAnalysis and CalculateVls all read this
            ' flag for the current load.
            Me.LongTermLoading = LongTermLoads.Contains(Me.Loads(i - 1))
            ' k is the 1-based middle station. For example, 6 stations give k = 3 and 7 stations
            ' give k = 4. That station's beff sets the section used for the class that chooses
            ' alpha.
            If Stations Mod 2 = 0 Then
                k = Me.Stations / 2
            Else
                k = (Stations - 1) / 2 + 1
            End If


            Me.Calculate_Ac_and_zc(Me.beff(k - 1))
            Me.Section.As1 = Me.Section.As1_m * Me.beff(k - 1) / 100
            Me.Section.As2 = Me.Section.As2_m * Me.beff(k - 1) / 100
            ' Classifies the section at the start station's axial force with a fixed moment of
            ' -1000. The resulting class from 1 to 4 chooses the reduction fraction alpha.
            sectionClass = GeneralMethods.Classification(Me.Section, Me.AxialForces(i - 1, 0), -1000, Me.mat, Me.Saf_factors)
            ' Mmid is the slope of the line through the unreduced end moments. For example, M0 =
            ' -100 and Mend = -60 with L = 400 give (-100 + 60) / 400 = -0.1.
            Mmid = ((Me.Moments(i - 1, Me.Moments.GetLength(1) - 1) * (-1) + Me.Moments(i - 1, 0)) / Me.L)

            alpha1 = 1
            alpha2 = 1
            ' Any class outside 1 to 4 leaves alpha at the value from the previous load, which is
            ' 0 on the first load.
            If sectionClass = 1 Then
                alpha = 0.4
            ElseIf sectionClass = 2 Then
                alpha = 0.3
            ElseIf sectionClass = 3 Then
                alpha = 0.2
            ElseIf sectionClass = 4 Then
                alpha = 0.1
            End If


            If Me.Moments(i - 1, 0) < 0 Then
                alpha1 = alpha
            End If
            If Me.Moments(i - 1, Me.Moments.GetLength(1) - 1) < 0 Then
                alpha2 = alpha
            End If

            Me.delta = alpha1 * Me.Moments(i - 1, 0) + alpha2 * Me.Moments(i - 1, Me.Moments.GetLength(1) - 1)
            Dim Mstart As Double = Me.Moments(i - 1, 0)

            ' A hogging end moment keeps 1 - alpha of its value. For example, class 2 turns -100
            ' into -100 × 0.7 = -70, and sagging ends are unchanged.
            If Me.Moments(i - 1, 0) < 0 Then
                Me.Moments(i - 1, 0) = Me.Moments(i - 1, 0) * (1 - alpha)
            End If

            If Me.Moments(i - 1, Me.Moments.GetLength(1) - 1) < 0 Then
                Me.Moments(i - 1, Me.Moments.GetLength(1) - 1) = Me.Moments(i - 1, Me.Moments.GetLength(1) - 1) * (1 - alpha)
            End If

            ' The slope of the line through the reduced end moments. Comparing it with Mmid gives
            ' the rise y at each interior station.
            M_combined = ((-1) * Me.Moments(i - 1, Me.Moments.GetLength(1) - 1) + Me.Moments(i - 1, 0)) / Me.L
            x = 0
            ' Only interior stations are adjusted, and x is the distance from the start. y is the rise
            ' of the line between the end moments, e.g. ends -100 and -100 cut to -60 give y = 40 at
            ' every station. A sagging moment is raised by y and clamped at 0; hogging interior
            ' moments are left as they are.
            For l = 1 To Me.Moments.GetLength(1) - 2
                ' y works out to (Mmid - M_combined) × x - Mstart + reduced M0. At x = 0 this is
                ' the rise at the start end, and it changes linearly along the span.
                x += Me.StationLengths(l - 1)
                Dim MmaxEstimated As Double = Mmid * x - Mstart
                Dim MminEstimated As Double = M_combined * x - (Me.Moments(i - 1, 0))
                y = MmaxEstimated - MminEstimated

                If Me.Moments(i - 1, l) > 0 Then
                    Me.Moments(i - 1, l) = Me.Moments(i - 1, l) + y
                    If Me.Moments(i - 1, l) < 0 Then
                        Me.Moments(i - 1, l) = 0
                    End If
                End If
            Next


            ' These two calls compute the long-term and short-term second moments of area that
            ' CheckDeflection uses. The third call computes the Ie, Ae and ze that this load's
            ' later steps read.
            GeneralMethods.ElasticAnalysis(Nothing, Me.SlabSection.CompositeSlab, True, Me.Section, False, 0, 1, Me.mat, Me.Saf_factors, Mrd_tmp, False, Me.Ie_longterm, A_tmp, z_tmp)
            GeneralMethods.ElasticAnalysis(Nothing, Me.SlabSection.CompositeSlab, False, Me.Section, False, 0, 1, Me.mat, Me.Saf_factors, Mrd_tmp, False, Me.Ie_shortterm, A_tmp, z_tmp)

            GeneralMethods.ElasticAnalysis(Nothing, Me.SlabSection.CompositeSlab, Me.LongTermLoading, Me.Section, False, 0, 1, Me.mat, Me.Saf_factors, Mrd_tmp, False, Me.Ie, Me.Ae, Me.ze)
            MEd = 0
            AntveloSid = 0
            MRd_comp = Double.MinValue
            MRd_negMoment = Double.MaxValue
            For j = 1 To Me.Stations

                ' Ac, zc, As1 and As2 are rewritten for each station's beff. After CheckBeam ends,
                ' Section holds the last station's values, which Calculate_rmin_and_ratio then
                ' uses.
                Me.Calculate_Ac_and_zc(Me.beff(j - 1))
                Me.Section.As1 = Me.Section.As1_m * Me.beff(j - 1) / 100
                Me.Section.As2 = Me.Section.As2_m * Me.beff(j - 1) / 100


                If Me.Moments(i - 1, j - 1) < 0 And Me.Moments(i - 1, j - 1) < MEd Then
                    MEd = Me.Moments(i - 1, j - 1)
                End If

                theData = New PlotData
                theData.Station = j
                theData.Load = i
                GeneralMethods.Classification(Me.Section, Me.AxialForces(i - 1, j - 1), Me.Moments(i - 1, j - 1), Me.mat, Me.Saf_factors, Class_web(i - 1, j - 1), Class_flange(i - 1, j - 1))


                ' SectionAnalysis writes Mrd, Vrd and the interaction ratio straight into this
                ' station's cells of the result arrays. It also fills theData for plotting.
                Me.SectionAnalysis(i - 1, Me.AxialForces(i - 1, j - 1), Me.ShearForces(i - 1, j - 1), Me.Moments(i - 1, j - 1), Nrd, Me.MomentResistances(i - 1, j - 1), Me.ShearResistances(i - 1, j - 1), Me.ShearMomentInteractionCapacity(i - 1, j - 1), theData)

                theData.FiLeName = System.Windows.Forms.Application.StartupPath & "\report_pics\StressImages\" & Me.ID.Replace("/", "-") & "-" & j.ToString & ".jpg"
                ' Keeps the PlotData with the largest |M / MRd| across every load and station. Its
                ' file name becomes StressDiagramFileName at the end.
                If Me.MomentRatio < Math.Abs(Me.Moments(i - 1, j - 1) / Me.MomentResistances(i - 1, j - 1)) Then
                    Me.MomentRatio = Math.Abs(Me.Moments(i - 1, j - 1) / Me.MomentResistances(i - 1, j - 1))
                    Me.StressImageData = theData
                End If
                Me.PlotDataList.Add(theData)

                ' Both values are reset at the start of each load. After the loop they hold the
                ' last load's largest and smallest resistances, which CalculateVls and the
                ' construction-stage check use for every load.
                MRd_comp = Math.Max(Me.MomentResistances(i - 1, j - 1), MRd_comp)
                MRd_negMoment = Math.Min(Me.MomentResistances(i - 1, j - 1), MRd_negMoment)
                ' Only hogging stations are checked for lateral-torsional buckling. Each load
                ' keeps its largest ratio, starting from the 0 that ReDim left.
                If Me.Moments(i - 1, j - 1) < 0 Then
                    CheckMemberAgainstTorsionalBuckling(Math.Abs(Me.Moments(i - 1, j - 1)), Math.Abs(Me.MomentResistances(i - 1, j - 1)), AntveloSid)
                    Me.TorsionalBucklingCapacity_negativeMoment_nonConstructionStage(i - 1) = Math.Max(Me.TorsionalBucklingCapacity_negativeMoment_nonConstructionStage(i - 1), AntveloSid)
                End If
            Next
            ' Runs once per load, and each run overwrites MaximumReinforcementDistance, so the
            ' last load's value is kept.
            Me.Calculate_MaximumReinforcementDistance(i)
        Next


        Dim MG2 As Double
        ' MG2 = DeadLoad × (span between construction supports)² / 12. For example, L = 600 with
        ' one support gives a span of 300, and DeadLoad 0.1 gives 0.1 × 90000 / 12 = 750.
        MG2 = DeadLoad * (L / (ConstructionSupports + 1)) ^ 2 / 12


        ' Construction-stage check: the magnitude of MG2 less the last load's delta, against the
        ' smallest resistance found for the last load.
        Me.CheckMemberAgainstTorsionalBuckling(Math.Abs(MG2) - delta, Math.Abs(MRd_negMoment), Me.TorsionalBucklingCapacity_negativeMoment_ConstructionStage)

        ReDim Me.StudRows(Stations - 2)
        ReDim Me.StudColumns(Stations - 2)
        ReDim Me.StudsRatios(Stations - 2)
        Dim studcalcparams As New StudActionsCalculationParams
        ' An override takes the preset parameters as they are. Otherwise elastic or plastic
        ' follows AnalysisParams.ElasticAnalysis, which the last SectionAnalysis call set.
        If Me.AnalysisParams.OverrideStudPlacementParameters Then
            studcalcparams = Me.AnalysisParams.StudPlacementParameters
        Else
            If Me.AnalysisParams.ElasticAnalysis Then
                studcalcparams.Elastic = True
                studcalcparams.Plastic = False
            Else
                studcalcparams.Elastic = False
                studcalcparams.Plastic = True
            End If
        End If
        ' For each segment this keeps the signed value of larger magnitude. For example, a stored
        ' -30 against a new 20 stays -30, and a new 45 would replace it.
        For i = 1 To Me.LoadsNr
            station_Vl = Me.CalculateVls(i, studcalcparams)
            For stationCounter = 0 To Me.Stations - 2
                Dim Vl_max As Double
                If (Math.Abs(Me.Vl(stationCounter)) > Math.Abs(station_Vl(stationCounter))) Then
                    Vl_max = Me.Vl(stationCounter)
                Else
                    Vl_max = station_Vl(stationCounter)
                End If
                Me.Vl(stationCounter) = Vl_max
            Next
        Next
        ' DesignStuds and FindStudDistances need the combined Vl above. CheckDeflection needs
        ' lamda from the last CalculateVls call and the long-term and short-term Ie values.
        Me.DesignStuds()
        Me.FindStudDistances()
        Me.CheckDeflection()

        Me.Calculate_rmin_and_ratio()
        'Check for Fail
        For i = 1 To Me.StudsRatios.GetLength(0)
            If Me.StudsRatios(i - 1) > 1 Then
                Me.HasFailed = True
                Exit For
            End If
        Next
        If Not Me.StudHeightCheckOK Then
            Me.HasFailed = True
        End If
        For i = 1 To Me.TorsionalBucklingCapacity_negativeMoment_nonConstructionStage.GetLength(0)
            If Me.TorsionalBucklingCapacity_negativeMoment_nonConstructionStage(i - 1) > 1 Then
                Me.HasFailed = True
                Exit For
            End If
        Next
        If Me.TorsionalBucklingCapacity_negativeMoment_ConstructionStage > 1 Then
            Me.HasFailed = True
        End If

        For i = 1 To Me.ShearMomentInteractionCapacity.GetLength(0)
            For j = 1 To Me.ShearMomentInteractionCapacity.GetLength(1)
                If Me.ShearMomentInteractionCapacity(i - 1, j - 1) > 1 Then
                    Me.HasFailed = True
                End If
            Next
        Next

        If Me.d2_ratio > 1 Then
            Me.HasFailed = True
        End If
        If Me.dmax_ratio > 1 Then
            Me.HasFailed = True
        End If
        If Me.d_construction_stage_ratio > 1 Then
            Me.HasFailed = True
        End If
        If Me.r_ratio > 1 Then
            Me.HasFailed = True
        End If

        ' The image path of the station with the highest moment ratio across every load.
        Me.StressDiagramFileName = Me.StressImageData.FiLeName

    End Sub


    ''' <summary>
    ''' Both branches set Ac = beff × d and zc = d / 2. For example, beff 150 and d 12 give Ac 1800
    ''' and zc 6.
    ''' </summary>
    Private Sub Calculate_Ac_and_zc(ByVal beff As Double)
        Me.Section.beff = beff
        If Me.SlabSection.CompositeSlab Then
            Me.Section.Ac = beff * Me.Section.d
            Me.Section.zc = Me.Section.d / 2
        Else
            Me.Section.Ac = beff * Me.Section.d
            Me.Section.zc = Me.Section.d / 2
        End If
    End Sub

    ''' <summary>
    ''' Computes an elastic critical moment from section, slab and stiffness terms, turns it into a
    ''' slenderness, and reduces MRd by the factor that slenderness gives. It returns |MEd /
    ''' (Alpha_LT × MRd)| through TorsionalBucklingCapacity, so 1 means the reduced resistance is
    ''' fully used.
    ''' </summary>
    Private Sub CheckMemberAgainstTorsionalBuckling(ByVal MEd As Double, ByVal MRd As Double, ByRef TorsionalBucklingCapacity As Double)
        Dim Iw0 As Double
        Dim Iw As Double
        Dim Itors As Double
        Dim Lk As Double
        Dim LamdaAn As Double
        Dim Kapa As Double
        Dim coef1 As Double
        Dim coef2 As Double
        Dim Addon As Double
        Dim Ac As Double
        Dim imin As Double
        Dim a As Double
        Dim b As Double
        Dim Mid1 As Double
        Dim Mid2 As Double
        Dim Mid_total As Double
        Dim nratio As Double
        Dim MAnd As Double
        Dim Ltorsional_buckling As Double
        Dim lamdaLT As Double
        Dim LLT As Double
        Dim Alpha_LT As Double

        ' Thickness × width³ / 12 for each flange, using bfo/tfo and bfu/tfu. Iwbu becomes Iw0
        ' below.
        Dim Iwbo As Double = Me.Section.tfo * Me.Section.bfo ^ 3 / 12
        Dim Iwbu As Double = Me.Section.tfu * Me.Section.bfu ^ 3 / 12

        'Coef1
        coef1 = (Iwbu - Iwbo) / Me.Section.Izz * Me.Section.h / 2

        Iw0 = Iwbu
        coef2 = (Me.Section.h - Me.Section.tfo - Me.Section.tfu)
        ' coef2 is the web depth between the flanges. Lk and Addon scale it by the share of Izz
        ' that Iw0 provides.
        Lk = coef2 * Iw0 / Me.Section.Izz
        Addon = 0.4 * coef2 * (2 * Iw0 / Me.Section.Izz - 1)

        Ac = Me.Ae

        ' The radius of gyration of the steel section, from Iyy, Izz and area Aa.
        imin = Math.Sqrt((Me.Section.Iyy + Me.Section.Izz) / Me.Section.Aa)
        Dim LkOffset As Double = Addon - (GeneralMethods.GetCenterOfMass_z(Me.Section, False) - Me.Section.h / 2)
        MAnd = GeneralMethods.GetCenterOfMass_z(Me.Section, False) + Me.Section.d / 2
        ' a combines the effective area Ae from the elastic analysis with the steel area and the
        ' lever arm MAnd. MAnd is the centroid height plus half the slab depth d.
        a = (Ac * Me.Section.Iyy) / (Me.Section.Aa * MAnd * (Ac - Me.Section.Aa))  'imin = Sqrt((Iy + Iz) / A)

        b = Me.Section.h - Me.Section.tfo / 2 - Me.Section.tfu / 2
        LamdaAn = ((Lk - LkOffset) ^ 2 + imin ^ 2) / a
        Kapa = b * (Me.Ie / Me.Section.Iyy) / (LamdaAn + 2 * (Lk - Addon))

        nratio = 7.6

        ' Ga / 2.6 times the sum of width × thickness³ over both flanges and the web.
        Itors = Me.mat.Ga / 2.6 * (Me.Section.bfo * Me.Section.tfo ^ 3 + Me.Section.tw ^ 3 * coef2 + Me.Section.bfu * Me.Section.tfu ^ 3)
        Dim n As Double = Material.n(Me.LongTermLoading, Me.mat.Ea, Me.mat.Ec)
        Const ap_over_a As Double = 0.6
        ' Iw depends on the modular ratio n, so long-term loading changes it.
        Iw = ap_over_a * Me.Section.d ^ 3 / (11.52 * n)

        Mid1 = 2 * Me.mat.Ea * Iw / Me.Section.a_between_stiffeners
        If Me.Section.BoxedWeb Then
            Mid2 = (1 / 16) * (Me.mat.Ea * Me.Section.tw * Me.Section.bfu ^ 2) / (coef2 * (1 + 4 * Me.Section.tw / Me.Section.bfu * n))
        Else
            Mid2 = Me.mat.Ea * Me.Section.tw ^ 3 / (3.64 * coef2)
        End If

        ' Combines Mid1 and Mid2 like two springs in series, so the result is smaller than either.
        ' For example, 10 and 10 give 5.
        Mid_total = 1 / (1 / Mid1 + 1 / Mid2)

        ' An L_sup of 0 falls back to the full length L.
        Ltorsional_buckling = Me.L_sup
        If Me.L_sup = 0 Then
            Ltorsional_buckling = Me.L
        End If
        ' LLT is the elastic critical moment, and it shrinks as the buckling length grows.
        LLT = Kapa * nratio / Ltorsional_buckling * Math.Sqrt((Itors + Mid_total * (Ltorsional_buckling / Math.PI) ^ 2) * Me.mat.Ea * Iw0)

        ' Slenderness is the square root of |MRd / LLT|. Welded sections use the larger factor
        ' 0.49.
        lamdaLT = Math.Sqrt(Math.Abs(MRd / LLT))
        Dim aLT As Double
        If Me.Section.Welded Then
            aLT = 0.49
        Else
            aLT = 0.21
        End If
        ' For example, lamdaLT = 1 and aLT = 0.21 give csi = 0.5 × (1 + 0.168 + 1) = 1.084. The
        ' factor is then 1 / (1.084 + √(1.175 - 1)) ≈ 0.666, and Math.Min caps it at 1.
        If lamdaLT <= 0.4 Then
            Alpha_LT = 1
        Else
            Dim csi As Double = 0.5 * (1 + aLT * (lamdaLT - 0.2) + lamdaLT ^ 2)
            Alpha_LT = Math.Min(1 / (csi + Math.Sqrt(csi ^ 2 - lamdaLT ^ 2)), 1)
        End If
        TorsionalBucklingCapacity = Math.Abs(MEd / (Alpha_LT * MRd))
    End Sub

    ''' <summary>
    ''' Computes one station's bending resistance, choosing elastic or plastic analysis by the
    ''' section's class, and its shear resistance with a web-buckling reduction. It then computes
    ''' the bending–shear interaction ratio. It also sets AnalysisParams.ElasticAnalysis, which
    ''' CheckBeam and CalculateVls read later.
    ''' </summary>
    Private Sub SectionAnalysis(ByVal load As Integer, ByVal NEd As Double, ByVal VEd As Double, ByVal MEd As Double, ByRef Nrd As Double, ByRef Mrd As Double, ByRef Vrd As Double, ByRef ShearMomentInteractionCapacity As Double, ByVal data As PlotData)
        Dim i As Integer
        Dim cy As Double 'Classificatiopn
        Dim eps As Double

        Dim fcd As Double = 0.85 * Me.mat.fck / Me.Saf_factors.gama_c
        Dim fctd As Double = 0
        Dim fyd As Double = Me.mat.fya / Me.Saf_factors.gama_a
        Dim fsd As Double = Me.mat.fys / Me.Saf_factors.gama_s

        cy = GeneralMethods.Classification(Me.Section, NEd, MEd, Me.mat, Me.Saf_factors)
        ' Each call fills this station's D_plus/Z_plus/Z_minus from its own MEd and NEd, and also
        ' overwrites Mrd before the choice below.
        i = data.Station
        GeneralMethods.PlasticAnalysis(Nothing, Me.SlabSection.CompositeSlab, Me.Section, MEd, NEd, Me.mat, Me.Saf_factors, Mrd, False, Me.D_plus(load, i - 1), Me.Z_plus(load, i - 1), Me.Z_minus(load, i - 1))
        ' Classes above 2, or class 0, replace the plastic Mrd with an elastic one.
        If cy > 2 Or cy = 0 Then
            GeneralMethods.ElasticAnalysis(Nothing, Me.SlabSection.CompositeSlab, Me.LongTermLoading, Me.Section, MEd < 0, NEd, MEd, Me.mat, Me.Saf_factors, Mrd, False)
        End If
        ' Written on the shared AnalysisParams for every station, so the flag left behind is the
        ' last station's. An override replaces the class-based choice.
        Me.AnalysisParams.ElasticAnalysis = cy = 3 Or cy = 4
        If Me.AnalysisParams.OverrideElasticAnalysis Then
            Me.AnalysisParams.ElasticAnalysis = Me.AnalysisParams._ElasticAnalysis
        End If
        If Me.AnalysisParams.ElasticAnalysis Then
            GeneralMethods.ElasticAnalysis(data, Me.SlabSection.CompositeSlab, Me.LongTermLoading, Me.Section, MEd < 0, NEd, MEd, Me.mat, Me.Saf_factors, Mrd, False)
        Else
            GeneralMethods.PlasticAnalysis(data, Me.SlabSection.CompositeSlab, Me.Section, MEd, NEd, Me.mat, Me.Saf_factors, Mrd, False)
        End If
        ' eps is 1 when fya is 23.5 and falls as fya rises.
        eps = Math.Sqrt(23.5 / Me.mat.fya)

        Dim d_over_tw As Double

        Dim Needcheck As Boolean
        Dim ky As Double
        Dim ksy As Double
        ' Despite its name this is the clear web depth h - tfo - tfu. Dividing by tw later gives
        ' the slenderness.
        d_over_tw = Me.Section.h - Me.Section.tfo - Me.Section.tfu

        ' The web limit depends on stiffening and boxing. A web that is both stiffened and boxed
        ' matches no branch, so Needcheck stays False.
        If Not Me.Section.StiffenedWeb And Not Me.Section.BoxedWeb Then
            Needcheck = d_over_tw / Me.Section.tw > 69 * eps
        ElseIf Not Me.Section.StiffenedWeb And Me.Section.BoxedWeb Then
            Needcheck = d_over_tw / Me.Section.tw > 124 * eps
        ElseIf Me.Section.StiffenedWeb And Not Me.Section.BoxedWeb Then
            ' For example, a/d = 2 gives ksy = 5.34 + 4 / 4 = 6.34, and a/d = 0.5 gives 4 + 5.34 /
            ' 0.25 = 25.36.
            Dim a_over_d As Double = Me.Section.a_between_stiffeners / d_over_tw
            If a_over_d < 1 Then
                ksy = 4 + 5.34 / a_over_d ^ 2
            Else
                ksy = 5.34 + 4 / a_over_d ^ 2
            End If
            Needcheck = d_over_tw / Me.Section.tw > 30 * eps * Math.Sqrt(ksy)
        End If
        If Not Me.Section.StiffenedWeb Then
            ksy = 5.34
        End If

        ' ky is 1 below 0.8, falls linearly to 0.75 at 1.2, and is 0.9 / coef3 above that. For
        ' example, coef3 = 1.0 gives 1 - 0.125 = 0.875, and both formulas give 0.75 at 1.2.
        If Needcheck Then
            Dim coef3 As Double
            coef3 = d_over_tw / Me.Section.tw / (37.4 * eps * Math.Sqrt(ksy))
            If coef3 < 0.8 Then
                ky = 1
            ElseIf coef3 < 1.2 Then
                ky = 1 - 0.625 * (coef3 - 0.8)
            Else
                ky = 0.9 / coef3
            End If
        Else
            ky = 1
        End If


        Dim Tmax As Double

        ' Vrd = ky × Av × fyd / √3.
        Tmax = Me.Section.Av * fyd / Math.Sqrt(3)
        Vrd = ky * Tmax
        ' Shear of either sign up to half of Vrd gives a ratio of 0, so the interaction check passes.
        If Math.Abs(VEd) <= 0.5 * Vrd Then
            ShearMomentInteractionCapacity = 0
        Else
            Dim Mnd As Double
            Dim Mrd1 As Double
            Mnd = Me.Section.Aa - Me.Section.Av
            If Me.AnalysisParams.ElasticAnalysis Then
                GeneralMethods.ElasticAnalysis(Nothing, Me.SlabSection.CompositeSlab, Me.LongTermLoading, Me.Section, MEd < 0, NEd, MEd, Me.mat, Me.Saf_factors, Mrd1, True)
            Else
                GeneralMethods.PlasticAnalysis(Nothing, Me.SlabSection.CompositeSlab, Me.Section, MEd, NEd, Me.mat, Me.Saf_factors, Mrd1, True)
            End If

            ' The available moment falls from Mrd towards Mrd1 as shear rises. For example, |VEd|
            ' = 0.75 Vrd gives (1.5 - 1)² = 0.25, so Mrd1 + 0.75 × (Mrd - Mrd1) is used, and at
            ' |VEd| = Vrd only Mrd1 is used.
            ShearMomentInteractionCapacity = MEd / (Mrd1 + (Mrd - Mrd1) * (1 - (2 * Math.Abs(VEd) / Vrd - 1) ^ 2))
        End If

    End Sub

    ''' <summary>
    ''' Returns one longitudinal shear value per segment for one 1-based load. The elastic branch
    ''' integrates the shear flow, and the plastic branch takes differences of the D_plus, Z_plus
    ''' and Z_minus values at the segment's ends. It also sets lamda, which CheckBeam and
    ''' GetMaxDeflection_No_ConstuctionStage read.
    ''' </summary>
    Private Function CalculateVls(ByVal load As Integer, ByVal pl As StudActionsCalculationParams) As Double()
        Dim vls(Me.Stations - 2) As Double
        Dim j As Integer
        Dim k As Integer
        Dim Vlx As Double
        Dim Vlp As Double
        Dim n As Double
        Dim zt As Double
        Dim ht As Double
        Dim As_comp As Double

        ' The largest sagging moment, at least 0, divided by the largest resistance from the last
        ' load. For example, 300 / 400 gives lamda = 0.75.
        Dim max_M As Double = 0
        For j = 1 To Me.Stations
            max_M = Math.Max(Me.Moments(load - 1, j - 1), max_M)
        Next
        Me.lamda = max_M / Me.MRd_comp
        If pl.Elastic Then

            ' Shear flow is V × As_comp / Ie at each end, averaged and multiplied by the segment
            ' length. For example, V = 100 and 60 with As_comp / Ie = 0.01 give (1 + 0.6) / 2 × 50
            ' = 40 for a length of 50.
            For k = 1 To Me.Stations - 1
                zt = Me.Section.d / 2
                ht = Me.Section.d + GeneralMethods.GetCenterOfMass_z(Me.Section, False)
                n = Material.n(Me.LongTermLoading, Me.mat.Ea, Me.mat.Ec)
                ' Uses the transformed slab area above the neutral axis when ze is at least d.
                ' Otherwise it uses the steel area times its lever arm.
                If Me.ze >= Me.Section.d Then
                    As_comp = Me.Section.Ac / n * (Me.ze - zt)
                Else
                    As_comp = Me.Section.Aa * (ht - Me.ze)
                End If

                Vlx = Me.ShearForces(load - 1, k - 1) * As_comp / Me.Ie
                Vlp = Me.ShearForces(load - 1, k) * As_comp / Me.Ie
                vls(k - 1) = (Vlx + Vlp) / 2 * Me.StationLengths(k - 1)
            Next
        ElseIf pl.Plastic Then
            ' Each pair of end moments is sorted as positive, negative or zero within the band.
            ' For example, 10 then 200 takes D_plus at the end station, and 200 then -150 takes
            ' -(Z_plus start + Z_minus end). Two ends both in the band match no case and leave 0.
            For k = 1 To Me.Stations - 1
                If Math.Abs(System.Math.Round(Me.Moments(load - 1, k - 1), 3)) <= MaximumZeroMoment And Me.Moments(load - 1, k) > MaximumZeroMoment Then
                    vls(k - 1) = Me.D_plus(load - 1, k)
                ElseIf Me.Moments(load - 1, k - 1) > MaximumZeroMoment And Math.Abs(System.Math.Round(Me.Moments(load - 1, k), 3)) <= MaximumZeroMoment Then
                    vls(k - 1) = (-1) * Me.D_plus(load - 1, k - 1)
                ElseIf Me.Moments(load - 1, k - 1) > MaximumZeroMoment And Me.Moments(load - 1, k) < -MaximumZeroMoment Then
                    vls(k - 1) = (-1) * (Me.Z_plus(load - 1, k - 1) + Me.Z_minus(load - 1, k))
                ElseIf Me.Moments(load - 1, k - 1) < -MaximumZeroMoment And Me.Moments(load - 1, k) > MaximumZeroMoment Then
                    vls(k - 1) = (Me.Z_plus(load - 1, k) + Me.Z_minus(load - 1, k - 1))
                ElseIf Me.Moments(load - 1, k - 1) < -MaximumZeroMoment And Math.Abs(System.Math.Round(Me.Moments(load - 1, k), 3)) <= MaximumZeroMoment Then
                    vls(k - 1) = Me.Z_minus(load - 1, k - 1)
                ElseIf Math.Abs(System.Math.Round(Me.Moments(load - 1, k - 1), 3)) <= MaximumZeroMoment And Me.Moments(load - 1, k) < -MaximumZeroMoment Then
                    vls(k - 1) = (-1) * Me.Z_minus(load - 1, k)
                ElseIf System.Math.Round(Me.Moments(load - 1, k - 1), 3) > MaximumZeroMoment And Me.Moments(load - 1, k) > MaximumZeroMoment Then
                    vls(k - 1) = (Me.D_plus(load - 1, k) - Me.D_plus(load - 1, k - 1))
                ElseIf System.Math.Round(Me.Moments(load - 1, k - 1), 3) < -MaximumZeroMoment And Me.Moments(load - 1, k) < -MaximumZeroMoment Then
                    vls(k - 1) = (Me.Z_minus(load - 1, k - 1) - Me.Z_minus(load - 1, k))
                End If
            Next
            ' Scales every plastic segment value by lamda. For example, 0.75 cuts 80 to 60.
            If Me.AnalysisParams.ReduceStudsNr And Not Me.AnalysisParams.ElasticAnalysis Then
                For k = 1 To Me.Stations - 1
                    vls(k - 1) *= Me.lamda
                Next
            End If
        End If
        Return vls
    End Function


    ''' <summary>
    ''' Sets NeededStudsCount for each segment from the combined Vl, so CheckBeam must have combined
    ''' Vl first. The running totals here are not read afterwards.
    ''' </summary>
    Private Sub DesignStuds()
        Dim StationOne As Double
        Dim total As Double
        Dim i As Integer
        Dim Vl As Double
        Dim SL As Double
        total = StartingLoc
        StationOne = StartingLoc + Me.StationLengths(0)

        For i = 1 To Me.Stations - 1
            SL = Me.StationLengths(i - 1)
            Vl = Me.Vl(i - 1)
            ' Example: Vl 250 (or -250), ratio 1, resistance 60 gives 4 + 1 = 5 studs. An exact
            ' multiple such as 240 also gives 5.
            Me.NeededStudsCount(i - 1) = (GeneralMethods.GetIntegerPart((Math.Abs(Vl) / Me.AnalysisParams.MaxStudRatio) / Me.Stud.Resistance)) + 1
            If i < Me.Stations - 1 Then
                total += Me.StationLengths(i - 1)
                StationOne += StationLengths(i - 1 + 1)
            End If
        Next

    End Sub

    ''' <summary>
    ''' For example, Vl 300 with 2 rows, 2 columns and a resistance of 50 gives 300 / 200 = 1.5.
    ''' </summary>
    Private Function StudRatio(ByVal rows As Integer, ByVal cols As Integer, ByVal Vl As Double) As Double
        Return Math.Abs(Vl / ((rows * cols) * Me.Stud.Resistance))
    End Function

    ''' <summary>
    ''' For each segment this finds the stud rows and columns, the usage ratio, the edge distance
    ''' and the count placed. It then checks stud height once for the whole beam.
    ''' </summary>
    Private Sub FindStudDistances()
        Me.e2_edge = New Double(Me.Stations - 2) {}


        Dim StationOne As Double
        StationOne = StartingLoc + Me.StationLengths(0)
        Dim i As Integer

        Dim total As Double = StartingLoc
        Dim Vl As Double
        Dim SL As Double

        Dim cols As Integer
        Dim rows As Integer
        For i = 1 To Me.Stations - 1
            SL = Me.StationLengths(i - 1)
            Vl = Me.Vl(i - 1)
            ' CalcRowsAndColumns returns the ratio and sets rows and cols through ByRef.
            ' Calc_e2edge then uses that row count.
            Me.StudsRatios(i - 1) = Me.CalcRowsAndColumns(Vl, SL, rows, cols)
            Me.StudRows(i - 1) = rows
            Me.e2_edge(i - 1) = Me.Calc_e2edge(Me.StudRows(i - 1))
            Me.StudColumns(i - 1) = cols
            Me.PlacedStudsCount(i - 1) = rows * cols
            If i < Me.Stations - 1 Then
                total += Me.StationLengths(i - 1)
                StationOne += StationLengths(i - 1 + 1)
            End If
        Next

        Dim se As Double
        se = 0
        If Me.SlabSection.CompositeSlab Then
            se = Me.Section.DeckSection.hp
        End If

        ' The stud must leave at least MinCover below the slab top: d, plus hp on a composite slab.
        Me.StudHeightCheckOK = (Me.Section.d + se - Me.Stud.h_stud >= Me.Stud.MinCover)
    End Sub

    ''' <summary>
    ''' Starts from a row and column count that fit the flange and deck, then adds studs until the
    ''' ratio reaches MaxStudRatio or no more fit. It returns the final ratio, and rows and cols
    ''' come back ByRef. The loop may raise override counts as well.
    ''' </summary>
    Private Function CalcRowsAndColumns(ByVal _Vl As Double, ByVal lk As Double, ByRef rows As Integer, ByRef cols As Integer) As Double
        Dim e1 As Double
        Dim max_cols As Integer
        If Me.OverrideStudRows Then
            rows = Me._StudRows
        Else
            Dim bfo As Double = Me.Section.bfo
            If Me.Section.SlabDirectionParallelToSecBeam And (Not Me.SlabSection.CompositeSlab) Then
                bfo = Math.Min(Me.Section.bfo, Me.Section.DeckSection.bb)
            End If
            ' For example, bfo 200, maxe2_from_flange_edge 40 and mine2 50 give floor(120 / 50) +
            ' 1 = 3 rows. Math.Max keeps at least 1.
            rows = Math.Max(GeneralMethods.GetIntegerPart((bfo - 2 * Me.Stud.maxe2_from_flange_edge) / Me.Stud.mine2) + 1, 1)
        End If
        ' Except on a non-composite slab parallel to the secondary beam, spacing is at least the
        ' deck's bf.
        If Me.Section.SlabDirectionParallelToSecBeam And (Not Me.SlabSection.CompositeSlab) Then
            e1 = Me.Stud.maxe1
        Else
            e1 = Math.Max(Me.Stud.maxe1, Me.Section.DeckSection.bf)
        End If
        If Me.OverrideStudColumns Then
            cols = Me._StudColumns
        Else
            ' For example, lk 100 and e1 30 give floor(3.33) + 1 = 4 columns.
            cols = GeneralMethods.GetIntegerPart(lk / (e1)) + 1
        End If
        max_cols = Integer.MaxValue

        If Not (Me.Section.SlabDirectionParallelToSecBeam And (Not Me.SlabSection.CompositeSlab)) Then

            ' For example, lk 100, bb 15, bf 10 and mine1 12 give fullbands = 4 and CInt((100 -
            ' 40) / 12) = 5. CInt rounds halves to even.
            Dim fullbands As Integer = GeneralMethods.GetIntegerPart(lk / (Me.Section.DeckSection.bb + Me.Section.DeckSection.bf))
            max_cols = CInt((lk - (fullbands) * Me.Section.DeckSection.bf) / (Me.Stud.mine1))
        End If

        Dim FlagforColumns As Boolean = False
        ' The loop ends only when the ratio reaches MaxStudRatio or when rows reach rowTest and
        ' cols reach colTest. It adds columns while they fit at mine1 spacing and below max_cols,
        ' and only then adds rows.
        While StudRatio(rows, cols, _Vl) > Me.AnalysisParams.MaxStudRatio

            ' The most columns that fit at mine1 spacing, capped at max_cols. For example, lk 100
            ' and mine1 12 give CInt(9.33) = 9.
            Dim colTest As Integer = Math.Min(CInt((lk / (Me.Stud.mine1)) + 1), max_cols)
            If colTest > cols Then
                cols += 1
            Else
                FlagforColumns = True
            End If
            If cols >= max_cols Then
                FlagforColumns = True
            End If

            ' Uses the minimum edge distance, so it can exceed the starting row count, which used
            ' the maximum edge distance.
            Dim rowTest As Integer = CInt((Me.Section.bfo - 2 * Me.Stud.mine2_from_flange_edge) / (Me.Stud.mine2) + 1)
            If FlagforColumns And rowTest > rows Then
                rows += 1
            End If
            If rowTest <= rows Then
                If colTest <= cols Then
                    Exit While
                End If
            End If
        End While
        Return Me.StudRatio(rows, cols, _Vl)
    End Function

    ''' <summary>
    ''' Divides the flange into rows + 1 equal parts and keeps that spacing when it lies between the
    ''' edge limits and exceeds mine2. For example, bfo 200 and 3 rows give 50. Every branch returns
    ''' _e2_edge when Overridee2_edge is set.
    ''' </summary>
    Private Function Calc_e2edge(ByVal rows As Integer) As Double
        Dim e2 As Double
        e2 = Me.Section.bfo / (rows + 1)
        If e2 <= Me.Stud.maxe2_from_flange_edge And e2 >= Me.Stud.mine2_from_flange_edge And e2 > Me.Stud.mine2 Then
            If Me.Overridee2_edge Then
                Calc_e2edge = Me._e2_edge
            Else
                Calc_e2edge = e2
            End If
        ElseIf rows = 1 Then
            If Me.Overridee2_edge Then
                Calc_e2edge = Me._e2_edge
            Else
                Calc_e2edge = Me.Section.bfo / 2
            End If
        Else
            If Me.Overridee2_edge Then
                Calc_e2edge = Me._e2_edge
            Else
                ' Packs the rows at mine2 and centres the group. For example, bfo 200, mine2 60
                ' and 3 rows give (200 - 120) / 2 = 40.
                Calc_e2edge = (Me.Section.bfo - Me.Stud.mine2 * (rows - 1)) / 2
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds deflections from dead and live load with short-term and long-term stiffness, and
    ''' compares them with span limits. It sets d2_ratio, dmax_ratio, d_construction_stage_ratio,
    ''' and Antivelos when the option is on.
    ''' </summary>
    Private Sub CheckDeflection()
        Dim max_deflection_from_setting_down As Double
        Dim my_delta As Object
        Dim delta1 As Double
        Dim delta2 As Double
        Dim d2_before_settingily_setim As Double
        Dim dmax_limit As Double
        delta1 = Me.GetMaxDeflection_No_ConstuctionStage(Me.DeadLoad, Me.Ie_shortterm)
        delta2 = Me.GetMaxDeflection_No_ConstuctionStage(DeadLoad, Me.Ie_longterm)
        Dim delta3 As Double = Me.GetMaxDeflection_No_ConstuctionStage(LiveLoad, Me.Ie_shortterm)
        ' The deflection after the dead-load stage: live load plus the extra dead-load deflection
        ' from long-term stiffness. For example, 8 + 6 - 4 = 10.
        d2_before_settingily_setim = delta3 + delta2 - delta1
        Dim d2_limit As Double
        Calc_deltas(dmax_limit, d2_limit)
        Me.d2_ratio = d2_before_settingily_setim / d2_limit
        max_deflection_from_setting_down = delta1 + d2_before_settingily_setim - dmax_limit
        ' Antivelos is rounded up to a whole number, so 3.2 gives 4 and 3 stays 3. It is written
        ' only in this branch.
        If max_deflection_from_setting_down > 0 And Me.SetAntiVelosIfNeeded Then
            Dim tmp As Integer = GeneralMethods.GetIntegerPart(max_deflection_from_setting_down)
            If tmp = max_deflection_from_setting_down Then
                Me.Antivelos = max_deflection_from_setting_down
            Else
                Me.Antivelos = tmp + 1
            End If
        Else
            max_deflection_from_setting_down = 0
        End If
        ' When the excess was set, total minus excess equals dmax_limit, so dmax_ratio becomes
        ' exactly 1.
        my_delta = Math.Max(delta1 + d2_before_settingily_setim - max_deflection_from_setting_down, 0)
        Me.dmax_ratio = my_delta / dmax_limit
        Dim delta4 As Object = Me.GetMaxDeflection_ConstuctionStage(Me.DeadLoad)
        ' The limit is the span between construction supports divided by 300. For example, L 600
        ' with one support gives 300 / 300 = 1.
        Dim delta6 As Double = (Me.L / (Me.ConstructionSupports + 1)) / 300
        Me.d_construction_stage_ratio = delta4 / delta6

    End Sub

    ''' <summary>
    ''' Uses the mid-span deflection formula 5qL⁴ / 384EI for a uniformly loaded simply supported
    ''' span. With ReduceStudsNr it blends towards the steel-only value. For example, lamda 0.6,
    ''' Delta2 / Delta1 = 3 and no construction supports give a factor of 1 + 0.5 × 0.4 × 2 = 1.4.
    ''' </summary>
    Private Function GetMaxDeflection_No_ConstuctionStage(ByVal q As Double, ByVal _Ie As Double) As Double
        Dim Delta1 As Double = 5 * q * Me.L ^ 4 / (384 * Me.mat.Ea * _Ie)
        Dim Delta2 As Double = 5 * q * Me.L ^ 4 / (384 * Me.mat.Ea * Me.Section.Ia)
        If Me.AnalysisParams.ReduceStudsNr Then
            If Me.ConstructionSupports = 0 Then
                Return Delta1 * (1 + 0.5 * (1 - Me.lamda) * (Delta2 / Delta1 - 1))
            Else
                Return Delta1 * (1 + 0.3 * (1 - Me.lamda) * (Delta2 / Delta1 - 1))
            End If
        Else
            Return Delta1
        End If
    End Function
    ''' <summary>
    ''' Steel-only stiffness Ia over the span between construction supports.
    ''' </summary>
    Private Function GetMaxDeflection_ConstuctionStage(ByVal q As Double) As Double
        Return 5 * q * (L / (Me.ConstructionSupports + 1)) ^ 4 / (384 * Me.mat.Ea * Me.Section.Ia)
    End Function

    ''' <summary>
    ''' A cantilever uses half the length. For example, a Floor deck with L 600 gives dmax 2.4 and
    ''' d2 2. Deck types not listed leave both outputs as passed in.
    ''' </summary>
    Private Sub Calc_deltas(ByRef dmax As Double, ByRef d2 As Double)
        Dim d3 As Double
        If IsCantilever Then
            d3 = L / 2
        Else
            d3 = L
        End If
        Select Case Me.Section.DeckSection.Type
            Case DeckType.Roof
                dmax = d3 / 200
                d2 = d3 / 250
            Case DeckType.Floor
                dmax = d3 / 250
                d2 = d3 / 300
            Case DeckType.Floor_with_sensible_diaxoristika
                dmax = d3 / 250
                d2 = d3 / 350
        End Select
    End Sub

    ''' <summary>
    ''' rmin = 0.8 × 0.9 × 0.3 / Sst = 0.216 / Sst. For example, Sst 32 gives 0.00675. The
    ''' reinforcement ratio uses the As1, As2 and Ac left by the last station analysed.
    ''' </summary>
    Private Sub Calculate_rmin_and_ratio()
        Dim kc As Double = 0.8
        Dim delta_Nqp_over_Act As Double = 0.9
        Dim Profil_fctm_eff As Double = 0.3
        Me.rmin = kc * delta_Nqp_over_Act * Profil_fctm_eff / Me.GetSst()
        Dim As_over_Ac As Double = (Me.Section.As1 + Me.Section.As2) / Me.Section.Ac
        Me.r_ratio = rmin / As_over_Ac
    End Sub

    ''' <summary>
    ''' Keyed on 10 × d_reinf, so 1.6 selects 16 and returns 28 for a crack width of 0.3, or 38
    ''' otherwise. A diameter not listed returns 0.
    ''' </summary>
    Private Function GetSst() As Double
        If Me.AnalysisParams.MaximumCrackWidth = 0.3 Then
            Select Case 10 * Me.Section.d_reinf
                Case 6
                    Return 45
                Case 8
                    Return 40
                Case 10
                    Return 36
                Case 12
                    Return 32
                Case 16
                    Return 28
                Case 20
                    Return 24
                Case 25
                    Return 20
                Case 32
                    Return 16
            End Select
        Else
            Select Case 10 * Me.Section.d_reinf
                Case 6
                    Return 50
                Case 8
                    Return 50
                Case 10
                    Return 50
                Case 12
                    Return 45
                Case 16
                    Return 38
                Case 20
                    Return 34
                Case 25
                    Return 30
                Case 32
                    Return 26
            End Select
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Takes the largest hogging moment of one load, turns it into a reinforcement stress, and
    ''' looks up the spacing. With no hogging moment, MEd stays 0.
    ''' </summary>
    Private Sub Calculate_MaximumReinforcementDistance(ByVal load As Integer)
        Dim i As Integer
        Dim MEd As Double = 0
        For i = 0 To Me.Moments.GetLength(1) - 1
            If Me.Moments(load - 1, i) < 0 And Me.Moments(load - 1, i) < MEd Then
                MEd = Me.Moments(load - 1, i)
            End If
        Next
        MEd = -MEd
        Dim Ycog As Double
        Dim zs As Double

        Ycog = (Me.Section.zs1 + Me.Section.zs2) / 2
        ' Elastic section modulus at the mean reinforcement level: Ie divided by its distance from
        ' ze.
        zs = Me.Ie / (ze - Ycog)
        Dim sigmas_t As Object

        sigmas_t = MEd / zs
        Dim Sst As Double

        ' Adds 0.4 × fctm × Ac / (As1 + As2) to the bending stress. For example, 20 + 0.4 × 0.3 ×
        ' 1000 / 20 = 26.
        Sst = sigmas_t + 0.4 * mat.fctm * Me.Section.Ac / (Me.Section.As1 + Me.Section.As2)
        ' Higher stress gives a smaller spacing. For example, 26 falls in the band up to 28,
        ' giving 11 here and 15 for other crack widths.
        If Me.AnalysisParams.MaximumCrackWidth = 0.3 Then
            If Sst <= 16 Then
                MaximumReinforcementDistance = 25
            ElseIf Sst <= 20 Then
                MaximumReinforcementDistance = 20
            ElseIf Sst <= 24 Then
                MaximumReinforcementDistance = 16
            ElseIf Sst <= 28 Then
                MaximumReinforcementDistance = 11
            ElseIf Sst <= 32 Then
                MaximumReinforcementDistance = 11
            ElseIf Sst <= 36 Then
                MaximumReinforcementDistance = 11
            Else
                MaximumReinforcementDistance = 11
            End If
        Else
            If Sst <= 16 Then
                MaximumReinforcementDistance = 25
            ElseIf Sst <= 20 Then
                MaximumReinforcementDistance = 25
            ElseIf Sst <= 24 Then
                MaximumReinforcementDistance = 25
            ElseIf Sst <= 28 Then
                MaximumReinforcementDistance = 15
            ElseIf Sst <= 32 Then
                MaximumReinforcementDistance = 20
            ElseIf Sst <= 36 Then
                MaximumReinforcementDistance = 14
            Else
                MaximumReinforcementDistance = 8
            End If
        End If
    End Sub

#Region "Properties"
    ''' <summary>
    ''' A value of 0 makes the torsional check use the full length L.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> Public Property L_sup() As Double
        Get
            Return Me.vL_sup
        End Get
        Set(ByVal Value As Double)
            Me.vL_sup = Value
        End Set
    End Property

    ''' <summary>
    ''' 0 -> there is no construction stage or the construction is the same as the non construction stage
    ''' Else we have construction stage
    ''' x->n-1: there are x-1 supports that will be removed at the construction stage
    ''' </summary>
    <System.ComponentModel.Browsable(True)> Public Property ConstructionSupports() As Integer
        Get
            Return Me.vConstructionSupports
        End Get
        Set(ByVal Value As Integer)
            Me.vConstructionSupports = Value
        End Set
    End Property
    ''' <summary>
    ''' Shows the flag as localized Yes or No text. Any text other than the localized Yes sets it to
    ''' False.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(BooleanList))> Public Property SetAntiVelosIfNeededBool() As String
        Get
            If Me.SetAntiVelosIfNeeded Then
                Return Localization.rm.GetString("Yes", Localization.language)
            Else
                Return Localization.rm.GetString("No", Localization.language)
            End If
        End Get
        Set(ByVal value As String)
            If value = Localization.rm.GetString("Yes", Localization.language) Then
                Me.SetAntiVelosIfNeeded = True
            Else
                Me.SetAntiVelosIfNeeded = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from browsing, so the string property above is the one that is shown and edited.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property SetAntiVelosIfNeeded() As Boolean
        Get
            Return Me.vSetAntiVelosIfNeeded
        End Get
        Set(ByVal Value As Boolean)
            vSetAntiVelosIfNeeded = Value
        End Set
    End Property

#End Region

#Region "ICustomTypeDescriptor Members"
    '//
    '// Implementing ICustomTypeDescriptor enables an object to present its properties
    '// in a manner different from the class's actual metadata obtained through reflection.
    '//
    Public Function GetAttributes() As System.ComponentModel.AttributeCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetAttributes

        ' Passing True for noCustomTypeDesc makes TypeDescriptor read plain metadata instead of
        ' calling back into these members.
        Return System.ComponentModel.TypeDescriptor.GetAttributes(Me, True)

    End Function
    Public Function GetClassName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetClassName

        Return System.ComponentModel.TypeDescriptor.GetClassName(Me, True)

    End Function

    Public Function GetComponentName() As String Implements System.ComponentModel.ICustomTypeDescriptor.GetComponentName

        Return System.ComponentModel.TypeDescriptor.GetComponentName(Me, True)

    End Function

    Public Function GetConverter() As System.ComponentModel.TypeConverter Implements System.ComponentModel.ICustomTypeDescriptor.GetConverter

        Return System.ComponentModel.TypeDescriptor.GetConverter(Me, True)

    End Function

    Public Function GetDefaultEvent() As System.ComponentModel.EventDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultEvent

        Return System.ComponentModel.TypeDescriptor.GetDefaultEvent(Me, True)

    End Function

    Public Function GetDefaultProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.ICustomTypeDescriptor.GetDefaultProperty

        Return System.ComponentModel.TypeDescriptor.GetDefaultProperty(Me, True)

    End Function

    Public Function GetEditor(ByVal editorBaseType As System.Type) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetEditor

        Return System.ComponentModel.TypeDescriptor.GetEditor(Me, editorBaseType, True)

    End Function

    Public Function GetEvents() As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents

        Return System.ComponentModel.TypeDescriptor.GetEvents(Me, True)

    End Function

    Public Function GetEvents(ByVal attributes() As System.Attribute) As System.ComponentModel.EventDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetEvents

        Return System.ComponentModel.TypeDescriptor.GetEvents(Me, attributes, True)

    End Function

    ''' <summary>
    ''' Wraps each reflected property in NewPropertyDescriptor and keeps only those whose
    ''' IsBrowsable is True. Attribute settings such as Browsable(False) on SetAntiVelosIfNeeded
    ''' then decide what is listed.
    ''' </summary>
    Public Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties

        '
        ' Create PropertyDescriptors for all the properties
        ' and filter based on isBrowsable
        '


        Dim lst As New ArrayList()

        Dim MyPropertDescriptorCollection As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(Me, True)
        Dim origProperty As System.ComponentModel.PropertyDescriptor
        Dim newProperty As NewPropertyDescriptor


        For Each origProperty In MyPropertDescriptorCollection

            newProperty = New NewPropertyDescriptor(origProperty)

            If newProperty.IsBrowsable Then
                lst.Add(newProperty)
            End If

        Next

        ' Convert Arraylist to Array.

        Dim myPropertyDesciptorArray(lst.Count - 1) As NewPropertyDescriptor

        Dim i As Integer

        For i = 0 To lst.Count - 1

            myPropertyDesciptorArray(i) = CType(lst(i), NewPropertyDescriptor)

        Next

        Return New System.ComponentModel.PropertyDescriptorCollection(myPropertyDesciptorArray)

    End Function


    ''' <summary>
    ''' Builds the same filtered list as the overload without arguments. The attributes argument is
    ''' not used.
    ''' </summary>
    Public Function GetProperties(ByVal attributes() As System.Attribute) As System.ComponentModel.PropertyDescriptorCollection Implements System.ComponentModel.ICustomTypeDescriptor.GetProperties


        '
        ' Create PropertyDescriptors for all the properties
        ' and filter based on isBrowsable
        '


        Dim lst As New ArrayList()

        Dim MyPropertDescriptorCollection As System.ComponentModel.PropertyDescriptorCollection = System.ComponentModel.TypeDescriptor.GetProperties(Me, True)
        Dim origProperty As System.ComponentModel.PropertyDescriptor
        Dim newProperty As NewPropertyDescriptor


        For Each origProperty In MyPropertDescriptorCollection

            newProperty = New NewPropertyDescriptor(origProperty)

            If newProperty.IsBrowsable Then
                lst.Add(newProperty)
            End If

        Next

        ' Convert Arraylist to Array.

        Dim myPropertyDesciptorArray(lst.Count - 1) As NewPropertyDescriptor

        Dim i As Integer

        For i = 0 To lst.Count - 1
            myPropertyDesciptorArray(i) = CType(lst(i), NewPropertyDescriptor)
        Next

        Return New System.ComponentModel.PropertyDescriptorCollection(myPropertyDesciptorArray)

    End Function

    ''' <summary>
    ''' Every property descriptor applies to this Beam instance.
    ''' </summary>
    Public Function GetPropertyOwner(ByVal pd As System.ComponentModel.PropertyDescriptor) As Object Implements System.ComponentModel.ICustomTypeDescriptor.GetPropertyOwner

        Return Me

    End Function

#End Region
End Class
