''' <summary>
''' Holds connection records keyed by section names, a set of shared conversion helpers, and the
''' project-wide design settings. Each connection class stores the section names that identify it
''' plus ArrayLists of forces. Its typed Equals compares only the identifying fields, so two records
''' with the same sections but different forces count as equal. ConvertToIXLATOTypes turns model
''' members into UILibrary value objects: it bands the material yield strength into a steel grade,
''' rescales geometry, and looks up bolts and angles in fixed tables or a section Hashtable.
''' DesignParameters carries user options and run state, and fills its section table when it is
''' constructed.
''' </summary>
Public Class BeamColumnDoubleCleat
    Public BeamSection As String
    Public ColumnSection As String
    ''' <summary>
    ''' Each instance gets its own empty list; the constructor never adds to it, so callers fill it
    ''' after creation.
    ''' </summary>
    Public Forces As New ArrayList
    Public ConnectionOnFlange As Boolean

    Public Sub New(ByVal _beamsection As String, ByVal _columnsection As String, ByVal _ConnectionOnFlange As Boolean)
        BeamSection = _beamsection
        ColumnSection = _columnsection
        ConnectionOnFlange = _ConnectionOnFlange
    End Sub

    ''' <summary>
    ''' Compares the three identifying fields and ignores Forces. VB's string = treats Nothing and
    ''' an empty string as equal, and And evaluates every operand, so c itself must not be Nothing.
    ''' </summary>
    Public Function Equals(ByVal c As BeamColumnDoubleCleat) As Boolean
        If c.BeamSection = BeamSection And c.ColumnSection = ColumnSection And c.ConnectionOnFlange = ConnectionOnFlange Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

Public Class BeamColumnPlate
    Public BeamSection As String
    Public ColumnSection As String
    Public Forces As New ArrayList

    Public Sub New(ByVal _beamsection As String, ByVal _columnsection As String)
        BeamSection = _beamsection
        ColumnSection = _columnsection
    End Sub

    Public Function Equals(ByVal c As BeamColumnPlate) As Boolean
        If c.BeamSection = BeamSection And c.ColumnSection = ColumnSection Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

Public Class BeamOnBeam
    Public SecBeamSection As String
    Public MainBeamSection As String
    Public Forces As New ArrayList

    Public Sub New(ByVal _secbeamsection As String, ByVal _mainbeamsection As String)
        SecBeamSection = _secbeamsection
        MainBeamSection = _mainbeamsection
    End Sub

    ''' <summary>
    ''' The comparison is positional: the secondary and main sections are matched against their own
    ''' counterparts, so swapping the two names gives a different record.
    ''' </summary>
    Public Function Equals(ByVal c As BeamOnBeam) As Boolean
        If c.SecBeamSection = SecBeamSection And c.MainBeamSection = MainBeamSection Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

Public Class WebFlangePlatesBeamsContinue
    Public Section As String
    Public Forces As New ArrayList

    Public Sub New(ByVal _section As String)
        Section = _section
    End Sub

    Public Function Equals(ByVal c As WebFlangePlatesBeamsContinue) As Boolean
        If c.Section = Section Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

Public Class EndPlateBeamColumn
    Public Beam1Section As String
    Public Beam2Section As String
    Public ColumnSection As String
    Public Forces1 As New ArrayList
    Public Forces2 As New ArrayList
    Public Forces_up As New ArrayList
    Public Forces_down As New ArrayList
    ''' <summary>
    ''' The constructor does not set TopStory, so it starts False and has to be assigned before
    ''' Equals is relied on, because it takes part in the comparison.
    ''' </summary>
    Public TopStory As Boolean

    Public Sub New(ByVal _beam1section As String, ByVal _beam2section As String, ByVal _columnsection As String)
        Beam1Section = _beam1section
        Beam2Section = _beam2section
        ColumnSection = _columnsection
    End Sub

    ''' <summary>
    ''' All three section names must match in position, and TopStory must match too; none of the
    ''' four force lists is compared.
    ''' </summary>
    Public Function Equals(ByVal c As EndPlateBeamColumn) As Boolean
        If c.Beam1Section = Beam1Section And c.Beam2Section = Beam2Section And c.ColumnSection = ColumnSection And c.TopStory = TopStory Then
            Return True
        Else
            Return False
        End If
    End Function

End Class

Public Class EndPlateBeamSplices
    Public Section As String
    Public Forces As New ArrayList

    Public Sub New(ByVal _section As String)
        Section = _section
    End Sub

    Public Function Equals(ByVal c As EndPlateBeamSplices) As Boolean
        If c.Section = Section Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

Public Class ColumnBasePlate
    Public Section As String
    Public Forces As New ArrayList

    Public Sub New(ByVal _section As String)
        Section = _section
    End Sub

    Public Function Equals(ByVal c As ColumnBasePlate) As Boolean
        If c.Section = Section Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

Public Class Bracing
    Public Brace1Section As String
    Public Brace2Section As String
    Public BeamSection As String
    Public ColumnSection As String
    Public Type As String
    Public Forces1 As New ArrayList
    Public Forces2 As New ArrayList

    Public Sub New(ByVal _Brace1Section As String, ByVal _Brace2Section As String, ByVal _BeamSection As String, ByVal _ColumnSection As String)
        Brace1Section = _Brace1Section
        Brace2Section = _Brace2Section
        BeamSection = _BeamSection
        ColumnSection = _ColumnSection
    End Sub

    Public Function Equals(ByVal c As Bracing) As Boolean
        Dim b1, b2, be, co As String
        b1 = "" : If c IsNot Nothing Then b1 = c.Brace1Section
        b2 = "" : If c IsNot Nothing Then b2 = c.Brace2Section
        be = "" : If c IsNot Nothing Then be = c.BeamSection
        co = "" : If c IsNot Nothing Then co = c.ColumnSection

        ' Type must match as well as all four section names; the two force lists are not compared.
        If Type = c.Type And b1 = Brace1Section And b2 = Brace2Section And be = BeamSection And co = ColumnSection Then
            Return True
        Else
            Return False
        End If
    End Function

End Class

''' <summary>
''' Stateless Shared helpers that build UILibrary value objects; each call returns a new object and
''' only enumerates the Sections Hashtable passed in.
''' </summary>
Public Class ConvertToIXLATOTypes

    ''' <summary>
    ''' Builds member values for I, H and rectangular or circular tube sections. It sets the grade
    ''' from the yield strength, the shape flags, and dimensions and properties scaled to
    ''' millimetres, and for rolled sections it adds root data from the Sections table.
    ''' </summary>
    Public Shared Function ConvertToMembervalues(ByVal lm As ModelDB.LinearMember, ByVal Sections As Hashtable) As UILibrary.Membervalues
        Dim mv As New UILibrary.Membervalues
        With mv
            .Welded = lm.Section.Welded

            Dim fy As Double = lm.Material.SteelFy
            Dim fu As Double = lm.Material.SteelFu
            ' Each threshold is 1000 times the midpoint between adjacent grades, e.g. (235+275)/2
            ' = 255. A SteelFy of 350000 passes 315000 but not 387500, giving S355 with fy 355 and
            ' fu 510; anything above 440000 becomes S460.
            If fy <= 255000 Then
                fy = 235
                fu = 360
                .SteelQuality = "S235"
            ElseIf fy <= 315000 Then
                fy = 275
                fu = 430
                .SteelQuality = "S275"
            ElseIf fy <= 387500 Then
                fy = 355
                fu = 510
                .SteelQuality = "S355"
            ElseIf fy <= 440000 Then
                fy = 420
                fu = 520
                .SteelQuality = "S420"
            Else
                fy = 460
                fu = 540
                .SteelQuality = "S460"
            End If
            .fy = fy
            .fu = fu

            .isI = False
            .isH = False
            .isO = False
            .isO2 = False

            If lm.Section.Shape = ModelDB.Section.SectionShape.CISquare Then
                If lm.Section.Name.StartsWith("I") Then
                    .isI = True
                Else
                    .isH = True
                End If
            ElseIf lm.Section.Shape = ModelDB.Section.SectionShape.TubeRect Then
                .isO = True
            ElseIf lm.Section.Shape = ModelDB.Section.SectionShape.Pipe Then
                .isO2 = True
            End If

            ' Hyphens are removed so the name can match the table LABEL compared further down;
            ' welded sections keep the default SectionName.
            If Not .Welded Then .SectionName = lm.Section.Name.Replace("-", "")

            ' Lengths are multiplied by 1000, metres to millimetres; a circular tube takes its
            ' diameter from h and its wall from tw.
            If .isI Or .isH Or .isO Then
                .h = lm.Section.h * 1000
                .b = lm.Section.bfo * 1000
                .tf = lm.Section.tfo * 1000
                .tw = lm.Section.tw * 1000
            ElseIf .isO2 Then
                .d = lm.Section.h * 1000
                .t = lm.Section.tw * 1000
            End If

            ' Area, second moments and section moduli scale by 1000 squared, to the fourth and
            ' cubed, e.g. an I33 of 1e-4 becomes 1e8.
            .Area = lm.Section.Area * 1000000.0
            .Iy = lm.Section.I33 * 1000000000000.0
            .Iz = lm.Section.I22 * 1000000000000.0

            .Wely = lm.Section.S33 * 1000000000.0
            .Welz = lm.Section.S22 * 1000000000.0
            .Wply = lm.Section.Z33 * 1000000000.0
            .Wplz = lm.Section.Z22 * 1000000000.0

            ' Radius of gyration is sqrt(I/A), e.g. Iy 8e7 with Area 5000 gives about 126.5; a
            ' zero Area yields Infinity or NaN rather than an error.
            .Iradiusy = Math.Sqrt(.Iy / .Area)
            .Iradiusz = Math.Sqrt(.Iz / .Area)

            If Not .Welded Then
                ' Linear search for the first LABEL equal to the hyphen-free name. r is KDES less
                ' TF and c is KDES, both scaled by 1000; with no match, r and c keep their
                ' defaults.
                For Each lr As FileLoaders.Libs.Sections.SectionType In Sections.Values
                    If lr.LABEL = mv.SectionName Then
                        mv.r = (lr.KDES - lr.TF) * 1000
                        mv.c = 1000 * lr.KDES
                        Exit For
                    End If
                Next
            End If

        End With
        Return mv
    End Function

    ''' <summary>
    ''' Applies the same grade banding and millimetre scaling as ConvertToMembervalues, here for
    ''' angles, double angles, channels and tubes. It sets shape flags and dimensions but reads no
    ''' section properties and does not use the Sections table.
    ''' </summary>
    Public Shared Function ConvertToSectionvalues(ByVal lm As ModelDB.LinearMember, ByVal Sections As Hashtable) As UILibrary.Sectionsvalues
        Dim sv As New UILibrary.Sectionsvalues
        With sv
            .Welded = lm.Section.Welded

            Dim fy As Double = lm.Material.SteelFy
            Dim fu As Double = lm.Material.SteelFu
            If fy <= 255000 Then
                fy = 235
                fu = 360
                .SteelQuality = "S235"
            ElseIf fy <= 315000 Then
                fy = 275
                fu = 430
                .SteelQuality = "S275"
            ElseIf fy <= 387500 Then
                fy = 355
                fu = 510
                .SteelQuality = "S355"
            ElseIf fy <= 440000 Then
                fy = 420
                fu = 520
                .SteelQuality = "S420"
            Else
                fy = 460
                fu = 540
                .SteelQuality = "S460"
            End If

            .L = False
            .L2 = False
            .U = False
            .U2 = False
            .RHS = False
            .CHS = False

            ' Shape decides the flag first. The 2U name prefix is checked only when the shape is
            ' none of the five listed, so at most one flag ends True.
            If lm.Section.Shape = ModelDB.Section.SectionShape.ISOAngle Then
                .L = True
            ElseIf lm.Section.Shape = ModelDB.Section.SectionShape.TWOAngle Then
                .L2 = True
            ElseIf lm.Section.Shape = ModelDB.Section.SectionShape.Channel Then
                .U = True
            ElseIf lm.Section.Shape = ModelDB.Section.SectionShape.TubeRect Then
                .RHS = True
            ElseIf lm.Section.Shape = ModelDB.Section.SectionShape.Pipe Then
                .CHS = True
            ElseIf lm.Section.Name.StartsWith("2U") Then
                .U2 = True
            End If

            ' Unlike ConvertToMembervalues, the name keeps its hyphens.
            If Not .Welded Then .SectionName = lm.Section.Name

            If .RHS Then
                .h = lm.Section.h * 1000
                .b = lm.Section.bfo * 1000
                .tf = lm.Section.tfo * 1000
                .tw = lm.Section.tw * 1000
            ElseIf .CHS Then
                .d = lm.Section.h * 1000
                .t = lm.Section.tw * 1000
            ' Angles and double angles fill d, b and a single thickness t; channels and double
            ' channels carry separate flange and web thicknesses.
            ElseIf .L Then
                .d = lm.Section.h * 1000
                .b = lm.Section.bfo * 1000
                .t = lm.Section.tw * 1000
            ElseIf .L2 Then
                .d = lm.Section.h * 1000
                .b = lm.Section.bfo * 1000
                .t = lm.Section.tw * 1000
            ElseIf .U Then
                .d = lm.Section.h * 1000
                .b = lm.Section.bfo * 1000
                .tf = lm.Section.tfo * 1000
                .tw = lm.Section.tw * 1000
            ElseIf .U2 Then
                .d = lm.Section.h * 1000
                .b = lm.Section.bfo * 1000
                .tf = lm.Section.tfo * 1000
                .tw = lm.Section.tw * 1000
            End If
        End With

        Return sv
    End Function

    ''' <summary>
    ''' Fills bolt strengths from the property class and geometry from the metric size. An
    ''' unrecognised quality or size leaves those fields at their defaults, and BoltArea is then
    ''' computed from whatever d holds.
    ''' </summary>
    Public Shared Function GetBolt(ByVal bolt_type As String, ByVal quality As String) As UILibrary.Boltvalues
        Dim bv As New UILibrary.Boltvalues
        bv.Type = bolt_type
        bv.Quality = quality

        With bv
            ' Property class x.y gives fub = 100x and fyb = fub times y/10, e.g. 8.8 yields fub
            ' 800 and fyb 640, and 10.9 yields 1000 and 900.
            Select Case quality
                Case "4.6"
                    .fyb = 240 ' class fyb fub
                    .fub = 400

                Case "4.8"
                    .fyb = 320
                    .fub = 400

                Case "5.6"
                    .fyb = 300
                    .fub = 500

                Case "5.8"
                    .fyb = 400
                    .fub = 500

                Case "6.8"
                    .fyb = 480
                    .fub = 600

                Case "8.8"
                    .fyb = 640
                    .fub = 800

                Case "10.9"
                    .fyb = 900
                    .fub = 1000
            End Select
            Select Case bolt_type
                Case "M12"
                    .d = 12
                    ' OversizeHoles is read from the freshly created object, so the hole size
                    ' follows whatever value Boltvalues starts with. Normal clearance is 1 for
                    ' M12, 2 for M16 to M24 and 3 from M27 up.
                    If .OversizeHoles Then
                        .d0 = .d + 3
                    Else
                        .d0 = .d + 1
                    End If
                    .tn = 10.4
                    .th = 8
                    .dn = 18
                    .dw = 24
                    .BoltEffectiveArea = 84.3

                Case "M16"
                    .d = 16
                    If .OversizeHoles Then
                        .d0 = .d + 4
                    Else
                        .d0 = .d + 2
                    End If
                    .tn = 14.1
                    .th = 10
                    .dn = 24
                    .dw = 30
                    .BoltEffectiveArea = 157

                Case "M20"
                    .d = 20
                    If .OversizeHoles Then
                        .d0 = .d + 4
                    Else
                        .d0 = .d + 2
                    End If
                    .tn = 16.9
                    .th = 13
                    .dn = 30
                    .dw = 37
                    .BoltEffectiveArea = 245

                Case "M22"
                    .d = 22
                    If .OversizeHoles Then
                        .d0 = .d + 4
                    Else
                        .d0 = .d + 2
                    End If
                    .tn = 18.1
                    .th = 14
                    .dn = 37
                    .dw = 39
                    .BoltEffectiveArea = 303

                Case "M24"
                    .d = 24
                    If .OversizeHoles Then
                        .d0 = .d + 6
                    Else
                        .d0 = .d + 2
                    End If
                    .tn = 20.2
                    .th = 15
                    .dn = 39
                    .dw = 44
                    .BoltEffectiveArea = 353

                Case "M27"
                    .d = 27
                    If .OversizeHoles Then
                        .d0 = .d + 8
                    Else
                        .d0 = .d + 3
                    End If
                    .tn = 22.6
                    .th = 17
                    .dn = 44
                    .dw = 50
                    .BoltEffectiveArea = 459

                Case "M30"
                    .d = 30
                    If .OversizeHoles Then
                        .d0 = .d + 8
                    Else
                        .d0 = .d + 3
                    End If
                    .tn = 24.3
                    .th = 19
                    .dn = 50
                    .dw = 56
                    .BoltEffectiveArea = 561

                Case "M36"
                    .d = 36
                    If .OversizeHoles Then
                        .d0 = .d + 8
                    Else
                        .d0 = .d + 3
                    End If
                    .tn = 28
                    .th = 22.5
                    .dn = 56
                    .dw = 66
                    .BoltEffectiveArea = 817
            End Select
            ' tw is fixed at 8 for every size. BoltArea is the gross shank area pi*d^2/4, e.g.
            ' about 314.2 for M20, against its effective area of 245.
            .tw = 8
            .BoltArea = Math.PI * (.d ^ 2) / 4
        End With

        Return bv
    End Function

    ''' <summary>
    ''' Looks for a rolled equal-leg angle near the requested leg d and thickness t. If none is
    ''' found, it describes a welded angle with both legs d, thickness t and no section properties.
    ''' </summary>
    Public Shared Function GetAngle(ByVal d As Double, ByVal t As Double, ByVal Sections As Hashtable) As UILibrary.LegChannelvalues
        Dim lcv As New UILibrary.LegChannelvalues
        For Each sec As FileLoaders.Libs.Sections.SectionType In Sections.Values
            ' Both legs must lie within 5 of d and the thickness within 3 of t, so d 100 and t 10
            ' accept an L section with D = B = 0.1 and T = 0.01. Hashtable enumeration order is
            ' unspecified, so when several sections qualify, which one is returned is not fixed.
            If sec.LABEL.StartsWith("L") And Math.Abs(d - sec.D * 1000.0F) < 5 And Math.Abs(d - sec.B * 1000.0F) < 5 And Math.Abs(t - sec.T * 1000.0F) < 3 Then
                lcv.d = sec.D * 1000.0F            ' height
                lcv.b = sec.B * 1000.0F            ' flange width
                lcv.t = sec.T * 1000.0F            ' flange thickness

                ' Dimensions are scaled by 1000, but A, IX, ZX, IY and ZY are copied as stored,
                ' and the radii are computed from those unscaled values.
                lcv.Area = sec.A
                lcv.Iy = sec.IX
                lcv.Iradiusy = Math.Sqrt(sec.IX / sec.A)
                lcv.Wply = sec.ZX
                lcv.Iz = sec.IY
                lcv.Iradiusz = Math.Sqrt(sec.IY / sec.A)
                lcv.Wplz = sec.ZY

                lcv.SectionName = sec.LABEL
                lcv.Welded = False

                Return lcv
            End If
        Next
        ' Reached only when no table section qualified; Welded = True marks the result as not
        ' taken from the library.
        lcv.d = d
        lcv.b = d
        lcv.t = t
        lcv.Welded = True

        Return lcv

    End Function

End Class

''' <summary>
''' Marked Serializable, so every field's type must also be serializable for a formatter to write
''' the object.
''' </summary>
<Serializable()> Public Class DesignParameters

    Public StopAction As Boolean ' stops action when changing tabs
    Public ConnectionTable As ArrayList
    Public UserOptions As New Options
    Public Connections(,) As String
    Public counting As Boolean
    Public TimesAskingForForces As Integer
    Public AutomaticAnalysisStarted As Boolean
    Public LoadsMatrix As New ArrayList
    Public Sections As Hashtable
    Public current As Integer
    Public projectName As String
    Public GetTotalForces As Boolean
    Public count As Integer
    ''' <summary>
    ''' Every new instance starts with Greek selected.
    ''' </summary>
    Public LanguageIsGreek As Boolean = True
    Public ECPraxis3JFolder As String
    Public ECPraxis3JVersion As String

    ''' <summary>
    ''' Reads the steel section library each time an instance is created and keeps its Hashtable in
    ''' Sections.
    ''' </summary>
    Public Sub New()
        Dim s As New SteelSections
        s.Read()
        Sections = s.Sections
    End Sub

End Class
