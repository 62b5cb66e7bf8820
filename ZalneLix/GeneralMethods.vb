' Grades and checks a composite steel-concrete beam section. Classification asks PlasticAnalysis
' for the plastic neutral-axis depth and uses it to grade the web and the bfu/tfu flange into
' classes 1 to 4. PlasticAnalysis and ElasticAnalysis each return a design moment through MRd and
' can append stress-diagram points to a PlotData. Depths run down from the top fibre: concrete to
' d, deck to d + hp, steel to d + hp + h. GetCenterOfMass_z and GetCenterOfMassOfTSection_z give
' steel centroids to both analyses, while the polygon helpers and GetIntegerPart stand alone. With
' IgnoreWeb set, each analysis removes the web from section on entry and restores it before
' returning.
Imports System.Math

''' <summary>
''' Holds only Shared functions and no fields, so calls share no state beyond the section object
''' passed in.
''' </summary>
Public Class GeneralMethods

    ''' <summary>
    ''' Βρίσκει την χαρακτηριστική κατηγορία διατομής σύμφωνα με το ΕC3.
    ''' </summary>
    ''' <param name="section">Τα γεωμετρικά χαρακτηριστικά της διατομής.</param>
    ''' <param name="Ned">Η αξονική δύναμη [kN].</param>
    ''' <param name="MEd">Η καμπτική ροπή [kN*m].</param>
    ''' <param name="mat">Τα χαρακτηριστικά των υλικών.</param>
    ''' <param name="saf_factors">Οι συντελεστές ασφαλείας.</param>
    ''' <param name="web_class">OPTIONAL. Η κατηγορία διατομής του κορμού.</param>
    ''' <param name="flange_class">OPTIONAL. Η κατηγορία διατομής των πελμάτων.</param>
    ''' <returns>Επιστρέφει την «χειρότερη» περίπτωση, της κατηγορίας διατομής. Άρα μπορούν και να
    ''' πάρουν τιμές από 1 ως 4.</returns>
    Public Shared Function Classification(ByVal section As BeamSectionGeometry, ByVal Ned As Double, _
                                            ByVal MEd As Double, ByVal mat As Material, ByVal saf_factors As SafetyFactors, _
                                            Optional ByRef web_class As Integer = 0, _
                                            Optional ByRef flange_class As Integer = 0) As Integer
        ' Of PlasticAnalysis's outputs, this method reads only the returned depth CompZone_z. The
        ' analysis runs with no plot data and with the web kept.
        Dim HasSteelDeck As Boolean = False
        Dim CompZone_d As Integer
        Dim CompZone_z As Double
        Dim MRd As Double
        Dim Ic As Integer
        ' Ac, Ic and CompZone_d are Integer but bind by position to PlasticAnalysis's Double ByRef
        ' D_plus, Z_plus and Z_minus. VB therefore copies them in and converts the results back to
        ' Integer on return.
        Dim Ac As Integer

        'Calculating relevant geometry
        CompZone_z = PlasticAnalysis(Nothing, HasSteelDeck, section, MEd, Ned, mat, saf_factors, MRd, False, Ac, Ic, CompZone_d)

        'We assume the plate center line coincides with the centroidal axis (for moments and internal forces we 
        'ignore the little difference).
        'So i don't think it is right to assume the centroidal axis is in the middle of the p.flange or the web
        'for some classes.
        If MEd < 0 Then
            ' Hogging branch (MEd < 0): PlasticAnalysis puts tension above the axis and
            ' compression below it, so the compressed parts of web and flange are whatever lies
            ' below CompZone_z.
            Dim eps As Double     'ε
            Dim a As Double
            Dim c_web As Double
            Dim d_web As Double
            Dim Sigma1_web As Double
            Dim Sigma2_web As Double
            Dim Psi_web As Double
            Dim c_flensch As Double

            ' An axis deeper than the bottom of the steel leaves no steel below it and so nothing
            ' compressed. Both parts are then class 1, and the method returns early with both
            ' ByRef results set.
            If CompZone_z > section.h + section.DeckSection.hp + section.d Then
                web_class = 1
                flange_class = 1
                Return 1
            End If

            'web's class
            eps = Sqrt(23.5 / mat.fya)
            ' eps scales every slenderness limit: fya = 23.5 gives eps = 1, and fya = 35.5 gives
            ' about 0.814, so a stronger steel tightens all limits. d_web holds the plate
            ' thickness that the ratios divide by, tw here and tfu later.
            d_web = section.tw
            ' c_web is the flat web depth between the flanges, and a is how far below the top of
            ' the steel that flat part starts. Welded example: h = 300, tfo = tfu = 10 and
            ' a_welded = 4 give c_web = 280 - 11.31 = 268.69 and a = 10 + 5.66 = 15.66.
            If section.Welded Then
                c_web = section.h - section.tfo - section.tfu - 2 * Sqrt(2) * section.a_welded
                a = section.tfo + Sqrt(2) * section.a_welded
            Else
                ' Rolled sections take off c at each end instead, so the flat web starts c below
                ' the bottom face of tfo.
                c_web = section.h - section.tfo - section.tfu - 2 * section.c
                a = section.c + section.tfo
            End If

            ' Sigma1_web is how far the neutral axis lies below the start of the flat web. A
            ' negative value means the axis is above the web.
            Sigma1_web = (CompZone_z - (section.DeckSection.hp + section.d + a))

            ' Here Sigma2_web is the compressed share of the flat web, the part below the axis,
            ' computed as 1 - Sigma1_web / c_web. Example: Sigma1_web = 100 with c_web = 268.69
            ' gives 0.628. An axis above the web gives 1, the whole web.
            If Sigma1_web < 0 Then
                Sigma2_web = 1
            Else
                Sigma2_web = -1 * (Sigma1_web / c_web - 1)
            End If

            ' Classes 1 and 2 use two limit forms, split at a share of 0.5. Example: share 0.628
            ' with eps = 1 gives a class 1 limit of 396 / (13 * 0.628 - 1) = 55.3, so a web with
            ' c_web / tw = 268.69 / 7 = 38.4 passes.
            If (Sigma2_web > 0.5 And c_web / d_web <= 396 * eps / (13 * Sigma2_web - 1)) _
                Or (Sigma2_web <= 0.5 And c_web / d_web <= 36 * eps / Sigma2_web) Then
                web_class = 1
            ElseIf (Sigma2_web > 0.5 And c_web / d_web <= 456 * eps / (13 * Sigma2_web - 1)) _
                Or (Sigma2_web <= 0.5 And c_web / d_web <= 41.5 * eps / Sigma2_web) Then
                web_class = 2
            Else

                ' A web that fails class 2 is judged for class 3 from Psi_web, a ratio built from
                ' the axial force and fya. NEd = 0 gives -1 and a limit of 62 * eps * 2 * 1 = 124
                ' * eps. NEd = -Aa * fya / 4 gives -0.5 and a limit of 42 * eps / 0.505 = 83.2 *
                ' eps.
                If Ned < 0 Then
                    Psi_web = (2 * Ned / section.Aa + mat.fya) / (-mat.fya)
                Else
                    Psi_web = (2 * Ned / section.Aa - mat.fya) / (mat.fya)
                End If

                If (Psi_web > -1 And c_web / d_web <= 42 * eps / (0.67 + 0.33 * Psi_web)) Or _
                        (Psi_web <= -1 And c_web / d_web <= 62 * eps * (1 - Psi_web) * Sqrt(-Psi_web)) Then
                    ' Passing the class 3 test gives class 2 for a BoxedWeb section and class 3
                    ' otherwise. Failing it gives class 4.
                    If section.BoxedWeb Then
                        web_class = 2
                    Else
                        web_class = 3
                    End If
                Else
                    web_class = 4
                End If
            End If

            'upper flange
            If section.Welded Then
                ' The flange graded here is the bfu/tfu plate, the lowest in the section, ending
                ' at d + hp + h. c_flensch is its outstand: half of bfu for rolled sections, or
                ' half of bfu less tw and both weld legs for welded ones. Example: bfu = 150, tw =
                ' 7 and a_welded = 4 give (150 - 7 - 11.31) / 2 = 65.8.
                c_flensch = (section.bfu - section.tw - 2 * section.a_welded * Sqrt(2)) / 2
            Else
                c_flensch = section.bfu / 2
            End If
            d_web = section.tfu
            ' In hogging this plate is compressed whenever the axis lies above the bottom of the
            ' steel, so it is graded. Otherwise it is class 1.
            If CompZone_z < section.DeckSection.hp + section.d + section.h Then
                ' Class 1 limits depend only on Welded (10 * eps rolled, 9 * eps welded), while
                ' BoxedWeb raises only the class 2 and 3 limits. The welded example above, 65.8 /
                ' 10 = 6.58, stays class 1 while 9 * eps >= 6.58, that is eps >= 0.731.
                If (Not section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 10 * eps) Or _
                    (Not section.Welded And section.BoxedWeb And c_flensch / d_web <= 10 * eps) Or _
                    (section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 9 * eps) Or _
                    (section.Welded And section.BoxedWeb And c_flensch / d_web <= 9 * eps) Then
                    flange_class = 1
                ElseIf (Not section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 11 * eps) Or _
                    (Not section.Welded And section.BoxedWeb And c_flensch / d_web <= 15 * eps) Or _
                    (section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 10 * eps) Or _
                    (section.Welded And section.BoxedWeb And c_flensch / d_web <= 14 * eps) Then
                    flange_class = 2
                ElseIf (Not section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 15 * eps) Or _
                     (Not section.Welded And section.BoxedWeb And c_flensch / d_web <= 21 * eps) Or _
                     (section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 14 * eps) Or _
                     (section.Welded And section.BoxedWeb And c_flensch / d_web <= 20 * eps) Then
                    flange_class = 3
                Else
                    flange_class = 4
                End If
            Else
                flange_class = 1
            End If
        Else
            ' Sagging branch (MEd >= 0): compression lies above CompZone_z, starting in the
            ' concrete. The web and the lowest flange are compressed only as far as the axis
            ' reaches down into them.
            Dim eps As Double     'ε
            Dim a As Double
            Dim c_web As Double
            Dim d_web As Double
            Dim Sigma1_web As Double
            Dim Sigma2_web As Double
            Dim Psi_web As Double
            Dim c_flensch As Double

            ' An axis still inside the concrete or deck leaves all steel in tension, so both parts
            ' are class 1. A returned depth of 0, which PlasticAnalysis gives when its search runs
            ' past the bottom of the steel, also lands here.
            If CompZone_z < section.DeckSection.hp + section.d Then
                web_class = 1
                flange_class = 1
                Return 1
            End If

            'web's class
            eps = Sqrt(23.5 / mat.fya)
            ' eps, c_web and a are built exactly as in the hogging branch. Only the compressed
            ' share and the flange test differ.
            d_web = section.tw
            If section.Welded Then
                c_web = section.h - section.tfo - section.tfu - 2 * Sqrt(2) * section.a_welded
                a = section.tfo + Sqrt(2) * section.a_welded
            Else
                c_web = section.h - section.tfo - section.tfu - 2 * section.c
                a = section.c + section.tfo
            End If

            Sigma1_web = (CompZone_z - (section.DeckSection.hp + section.d + a))

            ' Sigma2_web is now the share of the flat web above the axis, Sigma1_web / c_web. An
            ' axis above the web gives 0. The class 1 limit 36 * eps / 0 is then positive infinity
            ' in Double, so the web becomes class 1 without any special case.
            If Sigma1_web < 0 Then
                Sigma2_web = 0
            Else
                Sigma2_web = Sigma1_web / c_web
            End If

            If (Sigma2_web > 0.5 And c_web / d_web <= 396 * eps / (13 * Sigma2_web - 1)) _
                Or (Sigma2_web <= 0.5 And c_web / d_web <= 36 * eps / Sigma2_web) Then
                web_class = 1
            ElseIf (Sigma2_web > 0.5 And c_web / d_web <= 456 * eps / (13 * Sigma2_web - 1)) _
                Or (Sigma2_web <= 0.5 And c_web / d_web <= 41.5 * eps / Sigma2_web) Then
                web_class = 2
            Else

                If Ned < 0 Then
                    Psi_web = (2 * Ned / section.Aa + mat.fya) / (-mat.fya)
                Else
                    Psi_web = (2 * Ned / section.Aa - mat.fya) / (mat.fya)
                End If

                If (Psi_web > -1 And c_web / d_web <= 42 * eps / (0.67 + 0.33 * Psi_web)) Or _
                        (Psi_web <= -1 And c_web / d_web <= 62 * eps * (1 - Psi_web) * Sqrt(-Psi_web)) Then
                    If section.BoxedWeb Then
                        web_class = 2
                    Else
                        web_class = 3
                    End If
                Else
                    web_class = 4
                End If
            End If

            'upper flange
            If section.Welded Then
                c_flensch = (section.bfu - section.tw - 2 * section.a_welded * Sqrt(2)) / 2
            Else
                c_flensch = section.bfu / 2
            End If
            d_web = section.tfu
            ' In sagging the lowest plate is graded only once the axis has reached its top face at
            ' d + hp + h - tfu; above that it is in tension and class 1. The limit tiers below
            ' match the hogging ones.
            If CompZone_z < section.DeckSection.hp + section.d + section.h - section.tfu Then
                flange_class = 1
            ElseIf (Not section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 10 * eps) Or _
                (Not section.Welded And section.BoxedWeb And c_flensch / d_web <= 10 * eps) Or _
                (section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 9 * eps) Or _
                (section.Welded And section.BoxedWeb And c_flensch / d_web <= 9 * eps) Then
                flange_class = 1
            ElseIf (Not section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 11 * eps) Or _
                (Not section.Welded And section.BoxedWeb And c_flensch / d_web <= 15 * eps) Or _
                (section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 10 * eps) Or _
                (section.Welded And section.BoxedWeb And c_flensch / d_web <= 14 * eps) Then
                flange_class = 2
            ElseIf (Not section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 15 * eps) Or _
                 (Not section.Welded And section.BoxedWeb And c_flensch / d_web <= 21 * eps) Or _
                 (section.Welded And Not section.BoxedWeb And c_flensch / d_web <= 14 * eps) Or _
                 (section.Welded And section.BoxedWeb And c_flensch / d_web <= 20 * eps) Then
                flange_class = 3
            Else
                flange_class = 4
            End If
        End If

        ' The section takes the worse of the two classes, so web 2 and flange 3 give 3. Both part
        ' classes are also returned through the ByRef arguments.
        Return Math.Max(web_class, flange_class)
    End Function

    ''' <summary>
    ''' Πλαστική ανάλυση της διατομής: θέση ουδέτερης γραμμής, κατανομή εντάσεων και ροπή αντοχής.
    ''' </summary>
    ''' <param name="data">Αν δοθεί, συμπληρώνονται τα σημεία του διαγράμματος τάσεων. Αν όχι περάστε το Nothing.</param>
    ''' <param name="HasSteelDeck">Υπάρχει τραπεζοειδές χαλυβδόφυλλο.</param>
    ''' <param name="section">Τα γεωμετρικά χαρακτηριστικά της διατομής.</param>
    ''' <param name="MEd">Η καμπτική ροπή.</param>
    ''' <param name="NEd">Η αξονική δύναμη.</param>
    ''' <param name="mat">Τα χαρακτηριστικά των υλικών.</param>
    ''' <param name="saf_factors">Οι συντελεστές ασφαλείας.</param>
    ''' <param name="MRd">Η ροπή αντοχής της διατομής.</param>
    ''' <param name="IgnoreWeb">Αγνοείται ο κορμός του χαλύβδινου φορέα.</param>
    ''' <param name="D_plus">OPTIONAL. Το άθροισμα των θλιπτικών δυνάμεων.</param>
    ''' <param name="Z_plus">OPTIONAL. Προστίθενται οι εφελκυστικές δυνάμεις του χαλύβδινου φορέα.</param>
    ''' <param name="Z_minus">OPTIONAL. Προστίθενται οι εφελκυστικές δυνάμεις του οπλισμού και του χαλυβδόφυλλου.</param>
    ''' <returns>Η θέση της ουδέτερης γραμμής z [mm] από την άνω ίνα. Μηδέν αν δεν βρέθηκε μέσα στη διατομή.</returns>
    Public Shared Function PlasticAnalysis(ByVal data As PlotData, ByVal HasSteelDeck As Boolean, ByVal section As BeamSectionGeometry, ByVal MEd As Double, _
                                           ByVal NEd As Double, ByVal mat As Material, ByVal saf_factors As SafetyFactors, _
                                           ByRef MRd As Double, ByVal IgnoreWeb As Boolean, _
                                           Optional ByRef D_plus As Double = 0, _
                                           Optional ByRef Z_plus As Double = 0, _
                                           Optional ByRef Z_minus As Double = 0) As Double

        Dim fcd As Double       'f_cd [N/mm^2]
        Dim fyd As Double       'f_yd [N/mm^2] 'structural steel
        Dim fsd As Double       'f_sd [N/mm^2] 'reinforcement
        Dim fpd As Double       'f_pd [N/mm^2] 'profiled steel deck (TrapezoidalSheeting)
        ' The sigma_* variables hold resultant forces (area times design strength), not stresses.
        ' They are negative for compression and positive for tension, matching the sagging start
        ' where the concrete block is entered negative. sigma_fba_o is the steel part above zi and
        ' sigma_fba the part below it.
        Dim sigma_c As Double   'concrete
        Dim sigma_fba As Double
        Dim sigma_s1 As Double
        Dim sigma_s2 As Double
        Dim sigma_fba_o As Double
        ' P3_web is the deck force BeffAe * fpd, or 0 where the deck is not counted.
        Dim P3_web As Double
        ' z_fba_o and z_fba are the lever arms of those two steel parts, measured from zi and
        ' positive downward. The part above zi therefore gets a negative arm.
        Dim z_fba_o As Double
        Dim z_fba As Double
        ' di keeps the force sum of the previous step and a keeps the previous depth, so the loop
        ' can tell when the sum changes sign between a and zi.
        Dim di As Double
        Dim zi As Double
        Dim a As Double
        ' OK is set when the search runs past the bottom of the steel without a sign change. It
        ' later triggers the full-section diagram and a returned depth of 0.
        Dim OK As Boolean
        Dim z_step As Double
        Dim BeffAe As Double         'Realname n*Beff*D=Aeff
        Dim tw_removed As Double

        ' With IgnoreWeb the web is taken out by zeroing tw and subtracting Av from Aa. The end of
        ' this method adds both back, so every path out of the method must pass through that
        ' restore.
        If IgnoreWeb Then
            tw_removed = section.tw
            section.tw -= section.tw
            section.Aa -= section.Av
        End If

        ' Design concrete strength: fck = 30 with gama_c = 1.5 gives fcd = 0.85 * 30 / 1.5 = 17.
        ' The steel, bar and deck strengths are the yield values divided by their factors.
        fcd = 0.85 * mat.fck / saf_factors.gama_c
        fyd = mat.fya / saf_factors.gama_a
        fsd = mat.fys / saf_factors.gama_s
        fpd = mat.fyp / saf_factors.gama_a
        fpd = 0

        ' BeffAe = Ap * beff / 100, so Ap = 12 with beff = 2000 gives 240.
        BeffAe = section.DeckSection.Ap / 100 * section.beff

        ' The final depth is the midpoint of the last step, so it lies within 0.25 of any point
        ' where the sign change can occur.
        z_step = 0.5
        a = 0
        OK = False

        ' Hogging search: the concrete stays at 0, and the search starts at zs1 + z_step with all
        ' bars and all steel entered as compression. Each step moves zi down and turns whatever
        ' now lies above it into tension.
        If MEd < 0 Then
            zi = section.zs1 + z_step
            a = zi
            sigma_c = 0
            sigma_s1 = -section.As1 * fsd
            sigma_s2 = -section.As2 * fsd
            sigma_fba = -section.Aa * fyd
            sigma_fba_o = 0
            P3_web = 0

            ' NEd is added to the internal forces, so equilibrium is reached where the sum of
            ' forces equals -NEd.
            di = sigma_c + sigma_s1 + sigma_s2 + P3_web + sigma_fba + sigma_fba_o + NEd

            ' On the first pass the test is di * di, which is positive unless the sum is exactly
            ' 0, so the loop runs at least once for a nonzero sum. It stops at the first step
            ' whose sum has the opposite sign to the previous one, or is 0.
            While di * (sigma_c + sigma_s1 + sigma_s2 + P3_web + sigma_fba + sigma_fba_o + NEd) > 0
                di = sigma_c + sigma_s1 + sigma_s2 + P3_web + sigma_fba + sigma_fba_o + NEd
                a = zi
                zi = zi + z_step

                ' The deck force applies only once zi is at or below dp.
                If zi < section.dp Then
                    P3_web = 0
                Else
                    P3_web = BeffAe * fpd
                End If

                ' The ElseIf chain picks the zone holding zi: above zs1, between the bars, down to
                ' the steel top at d + hp, in the top flange, in the web, or in the bottom flange.
                ' In each zone the parts above zi are tension and those below are compression, and
                ' z_fba_o and z_fba give their arms from zi.
                If zi < section.zs1 Then
                    sigma_s1 = -section.As1 * fsd
                    sigma_s2 = -section.As2 * fsd
                    sigma_fba = -section.Aa * fyd
                    sigma_fba_o = 0
                    z_fba_o = 0
                    z_fba = GetCenterOfMass_z(section) + (section.d + section.DeckSection.hp) - zi
                ElseIf zi < section.zs2 Then
                    sigma_s1 = section.As1 * fsd
                    sigma_s2 = -section.As2 * fsd
                    sigma_fba = -section.Aa * fyd
                    sigma_fba_o = 0
                    z_fba_o = 0
                    z_fba = GetCenterOfMass_z(section) + (section.d + section.DeckSection.hp) - zi
                ElseIf zi < section.d + section.DeckSection.hp Then
                    sigma_s1 = section.As1 * fsd
                    sigma_s2 = section.As2 * fsd
                    sigma_fba = -section.Aa * fyd
                    sigma_fba_o = 0
                    z_fba_o = 0
                    z_fba = GetCenterOfMass_z(section) + (section.d + section.DeckSection.hp) - zi
                ElseIf zi < section.d + section.DeckSection.hp + section.tfo Then
                    sigma_s1 = section.As1 * fsd
                    sigma_s2 = section.As2 * fsd
                    sigma_fba_o = (zi - (section.d + section.DeckSection.hp)) * section.bfo * fyd
                    sigma_fba = -(section.Aa * fyd - sigma_fba_o)
                    z_fba_o = -(zi - (section.d + section.DeckSection.hp)) / 2
                    z_fba = GetCenterOfMass_z(section) + (section.d + section.DeckSection.hp) - zi + (zi - (section.d + section.DeckSection.hp)) * section.bfo / section.Aa
                ElseIf zi < section.d + section.DeckSection.hp + section.h - section.tfu Then
                    sigma_s1 = section.As1 * fsd
                    sigma_s2 = section.As2 * fsd
                    sigma_fba_o = (section.tfo * section.bfo + (zi - (section.d + section.DeckSection.hp) - section.tfo) * section.tw) * fyd
                    sigma_fba = -(section.Aa * fyd - sigma_fba_o)
                    z_fba_o = -(zi - (section.d + section.DeckSection.hp) - GetCenterOfMassOfTSection_z(section.bfo, section.tfo, section.tw, zi - (section.d + section.DeckSection.hp)))
                    z_fba = section.h + (section.d + section.DeckSection.hp) - zi - GetCenterOfMassOfTSection_z(section.bfu, section.tfu, section.tw, section.h + (section.d + section.DeckSection.hp) - zi)
                Else
                    sigma_s1 = section.As1 * fsd
                    sigma_s2 = section.As2 * fsd
                    sigma_fba = -(section.h + (section.d + section.DeckSection.hp) - zi) * section.bfu * fyd
                    sigma_fba_o = section.Aa * fyd + sigma_fba
                    z_fba = (section.h + (section.d + section.DeckSection.hp) - zi) / 2
                    z_fba_o = -(zi - (GetCenterOfMass_z(section) - (section.h + (section.d + section.DeckSection.hp) - zi) * section.bfu / section.Aa) - (section.d + section.DeckSection.hp))
                End If

                'Έλεγχος για οριακό βήμα.
                If zi > section.d + section.DeckSection.hp + section.h Then
                    OK = True
                    Exit While
                End If

            End While

            ' A sign change lies between a and zi, so zi becomes their midpoint: a = 120 and zi =
            ' 120.5 give 120.25. The forces and steel arms stay those of the last trial depth,
            ' while the moment terms for the bars, the concrete and the deck use this midpoint.
            If OK = False Then
                zi = (zi + a) / 2
            End If
        Else
            ' Sagging search: it starts at the top fibre with no concrete in compression and with
            ' all bars, deck and steel in tension. It then moves zi down, growing the concrete
            ' block and turning what lies above zi into compression.
            zi = 0
            a = 0
            z_fba_o = 0
            z_fba = GetCenterOfMass_z(section) + section.d
            sigma_c = 0
            sigma_s1 = section.As1 * fsd
            sigma_s2 = section.As2 * fsd
            P3_web = BeffAe * fpd
            sigma_fba = section.Aa * fyd
            sigma_fba_o = 0

            di = sigma_c + sigma_s1 + sigma_s2 + sigma_fba + sigma_fba_o + P3_web + NEd

            While di * (sigma_c + sigma_s1 + sigma_s2 + sigma_fba + sigma_fba_o + P3_web + NEd) > 0

                ' Same bookkeeping as the hogging loop: remember the sum and the depth, then step
                ' down.
                di = sigma_c + sigma_s1 + sigma_s2 + sigma_fba + sigma_fba_o + P3_web + NEd
                a = zi
                zi = zi + z_step

                ' The concrete block is zi * beff * fcd until zi reaches the concrete depth d, and
                ' then it stays at d * beff * fcd. Example: beff = 2000, fcd = 17 and zi = 50 give
                ' -1.7E6. The deck force stops once zi passes d.
                If zi < section.d Then
                    sigma_c = -zi * section.beff * fcd
                    P3_web = BeffAe * fpd
                Else
                    sigma_c = -section.d * section.beff * fcd
                    P3_web = 0
                End If

                ' The zones mirror the hogging chain with the signs reversed: bars and steel above
                ' zi become compression, and those below stay in tension.
                If zi < section.zs1 Then
                    sigma_s1 = section.As1 * fsd
                    sigma_s2 = section.As2 * fsd
                    sigma_fba = section.Aa * fyd
                    sigma_fba_o = 0
                    z_fba_o = 0
                    z_fba = GetCenterOfMass_z(section) + (section.d + section.DeckSection.hp) - zi
                ElseIf zi < section.zs2 Then
                    sigma_s1 = -section.As1 * fsd
                    sigma_s2 = section.As2 * fsd
                    sigma_fba = section.Aa * fyd
                    sigma_fba_o = 0
                    z_fba_o = 0
                    z_fba = GetCenterOfMass_z(section) + (section.d + section.DeckSection.hp) - zi
                ElseIf zi < section.d + section.DeckSection.hp Then
                    sigma_s1 = -section.As1 * fsd
                    sigma_s2 = -section.As2 * fsd
                    sigma_fba = section.Aa * fyd
                    sigma_fba_o = 0
                    z_fba_o = 0
                    z_fba = GetCenterOfMass_z(section) + (section.d + section.DeckSection.hp) - zi
                ElseIf zi < section.d + section.DeckSection.hp + section.tfo Then
                    sigma_s1 = -section.As1 * fsd
                    sigma_s2 = -section.As2 * fsd
                    sigma_fba_o = -(zi - (section.d + section.DeckSection.hp)) * section.bfo * fyd
                    sigma_fba = section.Aa * fyd + sigma_fba_o
                    z_fba_o = -(zi - (section.d + section.DeckSection.hp)) / 2
                    z_fba = GetCenterOfMass_z(section) + (section.d + section.DeckSection.hp) - zi + (zi - (section.d + section.DeckSection.hp)) * section.bfo / section.Aa
                ElseIf zi < section.d + section.DeckSection.hp + section.h - section.tfu Then
                    sigma_s1 = -section.As1 * fsd
                    sigma_s2 = -section.As2 * fsd
                    sigma_fba_o = -(section.tfo * section.bfo + (zi - (section.d + section.DeckSection.hp) - section.tfo) * section.tw) * fyd
                    sigma_fba = section.Aa * fyd + sigma_fba_o
                    z_fba_o = -(zi - (GetCenterOfMassOfTSection_z(section.bfo, section.tfo, section.tw, zi - (section.d + section.DeckSection.hp)) + (section.d + section.DeckSection.hp)))
                    z_fba = section.h + (section.d + section.DeckSection.hp) - zi - GetCenterOfMassOfTSection_z(section.bfu, section.tfu, section.tw, section.h + (section.d + section.DeckSection.hp) - zi)
                Else
                    sigma_s1 = -section.As1 * fsd
                    sigma_s2 = -section.As2 * fsd
                    sigma_fba = (section.h + (section.d + section.DeckSection.hp) - zi) * section.bfu * fyd
                    sigma_fba_o = -(section.Aa * fyd - sigma_fba)
                    z_fba = (section.h + (section.d + section.DeckSection.hp) - zi) / 2
                    z_fba_o = -(zi - (GetCenterOfMass_z(section) - (section.h + (section.d + section.DeckSection.hp) - zi) * section.bfu / section.Aa) - (section.d + section.DeckSection.hp))
                End If

                'Έλεγχος για οριακό βήμα.
                If zi > section.d + section.DeckSection.hp + section.h Then
                    OK = True
                    Exit While
                End If

            End While

            If OK = False Then
                zi = (zi + a) / 2
            End If

        End If

        'Δεδομένα για την σχεδίαση.
        If data IsNot Nothing Then
            If MEd < 0 Then
                If zi < section.zs1 Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(zi, 0))
                    data.Points.Add(New PointF(zi, -fcd))
                    data.Points.Add(New PointF(section.zs1, -fcd))
                    data.Points.Add(New PointF(section.zs1, -fsd))
                    data.Points.Add(New PointF(section.zs1, -fcd))
                    data.Points.Add(New PointF(section.zs2, -fcd))
                    data.Points.Add(New PointF(section.zs2, -fsd))
                    data.Points.Add(New PointF(section.zs2, -fcd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, -fcd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, -fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, -fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, 0))

                ElseIf zi < section.zs2 Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(section.zs1, 0))
                    data.Points.Add(New PointF(section.zs1, fsd))
                    data.Points.Add(New PointF(section.zs1, 0))
                    data.Points.Add(New PointF(zi, 0))
                    data.Points.Add(New PointF(zi, -fcd))
                    data.Points.Add(New PointF(section.zs2, -fcd))
                    data.Points.Add(New PointF(section.zs2, -fsd))
                    data.Points.Add(New PointF(section.zs2, -fcd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, -fcd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, -fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, -fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, 0))
                ElseIf zi < section.d + section.DeckSection.hp Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(section.zs1, 0))
                    data.Points.Add(New PointF(section.zs1, fsd))
                    data.Points.Add(New PointF(section.zs1, 0))
                    data.Points.Add(New PointF(section.zs2, 0))
                    data.Points.Add(New PointF(section.zs2, fsd))
                    data.Points.Add(New PointF(section.zs2, 0))
                    data.Points.Add(New PointF(zi, 0))
                    data.Points.Add(New PointF(zi, -fcd))
                    data.Points.Add(New PointF(section.d, -fcd))
                    data.Points.Add(New PointF(section.d, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, -fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, -fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, 0))
                ElseIf zi < section.d + section.DeckSection.hp + section.h Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(section.zs1, 0))
                    data.Points.Add(New PointF(section.zs1, fsd))
                    data.Points.Add(New PointF(section.zs1, 0))
                    data.Points.Add(New PointF(section.zs2, 0))
                    data.Points.Add(New PointF(section.zs2, fsd))
                    data.Points.Add(New PointF(section.zs2, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, fpd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, fyd))
                    data.Points.Add(New PointF(zi, fyd))
                    data.Points.Add(New PointF(zi, 0))
                    data.Points.Add(New PointF(zi, -fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, -fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, 0))
                End If
            Else
                ' Sagging diagrams start with the concrete block at -fcd from the top fibre, down
                ' to zi or to d depending on the zone.
                If zi < section.zs1 Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(0, -fcd))
                    data.Points.Add(New PointF(zi, -fcd))
                    data.Points.Add(New PointF(zi, 0))
                    data.Points.Add(New PointF(section.zs1, 0))
                    data.Points.Add(New PointF(section.zs1, fsd))
                    data.Points.Add(New PointF(section.zs1, 0))
                    data.Points.Add(New PointF(section.zs2, 0))
                    data.Points.Add(New PointF(section.zs2, fsd))
                    data.Points.Add(New PointF(section.zs2, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, fpd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, 0))
                ElseIf zi < section.zs2 Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(0, -fcd))
                    data.Points.Add(New PointF(section.zs1, -fcd))
                    data.Points.Add(New PointF(section.zs1, -fsd))
                    data.Points.Add(New PointF(section.zs1, -fcd))
                    data.Points.Add(New PointF(zi, -fcd))
                    data.Points.Add(New PointF(zi, 0))
                    data.Points.Add(New PointF(section.zs2, 0))
                    data.Points.Add(New PointF(section.zs2, fsd))
                    data.Points.Add(New PointF(section.zs2, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, fpd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, 0))
                ElseIf zi < section.d + section.DeckSection.hp Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(0, -fcd))
                    data.Points.Add(New PointF(section.zs1, -fcd))
                    data.Points.Add(New PointF(section.zs1, -fsd))
                    data.Points.Add(New PointF(section.zs1, -fcd))
                    data.Points.Add(New PointF(section.zs2, -fcd))
                    data.Points.Add(New PointF(section.zs2, -fsd))
                    data.Points.Add(New PointF(section.zs2, -fcd))
                    data.Points.Add(New PointF(section.d, -fcd))
                    data.Points.Add(New PointF(section.d, 0))
                    data.Points.Add(New PointF(zi, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, fpd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, 0))
                ElseIf zi < section.d + section.DeckSection.hp + section.h Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(0, -fcd))
                    data.Points.Add(New PointF(section.zs1, -fcd))
                    data.Points.Add(New PointF(section.zs1, -fsd))
                    data.Points.Add(New PointF(section.zs1, -fcd))
                    data.Points.Add(New PointF(section.zs2, -fcd))
                    data.Points.Add(New PointF(section.zs2, -fsd))
                    data.Points.Add(New PointF(section.zs2, -fcd))
                    data.Points.Add(New PointF(section.d, -fcd))
                    data.Points.Add(New PointF(section.d, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, -fyd))
                    data.Points.Add(New PointF(zi, -fyd))
                    data.Points.Add(New PointF(zi, 0))
                    data.Points.Add(New PointF(zi, fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, 0))
                End If
            End If

            ' With no neutral axis inside the section, the whole section is drawn uniform. A
            ' positive NEd draws bars, deck and steel at tension strength; otherwise concrete,
            ' bars and steel are drawn at compression strength.
            If OK Then
                If NEd > 0 Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(section.zs1, 0))
                    data.Points.Add(New PointF(section.zs1, fsd))
                    data.Points.Add(New PointF(section.zs1, 0))
                    data.Points.Add(New PointF(section.zs2, 0))
                    data.Points.Add(New PointF(section.zs2, fsd))
                    data.Points.Add(New PointF(section.zs2, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, fpd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, 0))
                Else
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(0, -fcd))
                    data.Points.Add(New PointF(section.zs1, -fcd))
                    data.Points.Add(New PointF(section.zs1, -fsd))
                    data.Points.Add(New PointF(section.zs1, -fcd))
                    data.Points.Add(New PointF(section.zs2, -fcd))
                    data.Points.Add(New PointF(section.zs2, -fsd))
                    data.Points.Add(New PointF(section.zs2, -fcd))
                    data.Points.Add(New PointF(section.d, -fcd))
                    data.Points.Add(New PointF(section.d, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp, -fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, -fyd))
                    data.Points.Add(New PointF(section.d + section.DeckSection.hp + section.h, 0))
                End If
            End If
        End If

        'Υπολογισμός της αντοχής της διατομής σε κάμψη.
        MRd = (sigma_s1 * (section.zs1 - zi)) + (sigma_s2 * (section.zs2 - zi)) + (sigma_c * (Math.Min(section.zc, zi / 2) - zi)) + (sigma_fba_o * z_fba_o) + (sigma_fba * z_fba) + (P3_web * (section.dp - zi))

        ' MRd, computed above, sums each force times its arm from zi: bars at zs1 and zs2, the
        ' concrete resultant at the smaller of zc and zi / 2, the deck at dp, and the two steel
        ' parts at z_fba_o and z_fba. It is taken before this restore, so with IgnoreWeb it is the
        ' moment of the section without its web.
        If IgnoreWeb Then
            section.tw += tw_removed
            section.Aa += section.Av
        End If

        ' A returned 0 marks that no neutral axis was found inside the section. The sagging branch
        ' of Classification reads it as an axis above the steel.
        If OK Then
            zi = 0
        End If

        'Παράμετροι για τους υπολογισμούς σχεδίασης.
        D_plus = Abs(sigma_c)
        ' D_plus is overwritten with the concrete force plus every compressive bar or deck force,
        ' all as magnitudes. Z_plus (positive steel parts) and Z_minus (positive bars and deck)
        ' are instead added to whatever the caller passed in, so they must start at 0 for a fresh
        ' total.
        If sigma_s1 < 0 Then D_plus = D_plus + Abs(sigma_s1)
        If sigma_s2 < 0 Then D_plus = D_plus + Abs(sigma_s2)
        If P3_web < 0 Then D_plus = D_plus + Abs(P3_web)

        If sigma_fba_o > 0 Then Z_plus = Z_plus + Abs(sigma_fba_o)
        If sigma_fba > 0 Then Z_plus = Z_plus + Abs(sigma_fba)

        If sigma_s1 > 0 Then Z_minus = Z_minus + Abs(sigma_s1)
        If sigma_s2 > 0 Then Z_minus = Z_minus + Abs(sigma_s2)
        If P3_web > 0 Then Z_minus = Z_minus + Abs(P3_web)

        Return zi

    End Function


    Public Shared Function ElasticAnalysis(ByVal data As PlotData, ByVal HasSteelDeck As Boolean, ByVal LongTermLoading As Boolean, _
                                           ByVal section As BeamSectionGeometry, ByVal NegativeMoment As Boolean, ByVal NEd As Double, ByVal MEd As Double, _
                                           ByVal mat As Material, ByVal saf_factors As SafetyFactors, ByRef MRd As Double, _
                                           ByVal IgnoreWeb As Boolean, _
                                           Optional ByRef Ie As Double = 0, _
                                           Optional ByRef Ae As Double = 0, _
                                           Optional ByRef ze As Double = 0) As Double

        'Choose least economical result so you satisfy condition for sure!

        Dim BeffAe As Double         'Realname n*Beff*D=Aeff
        Dim a As Double
        Dim fyd As Double       'f_yd [N/mm^2] 'structural steel
        Dim fcd As Double = 0.85 * mat.fck / saf_factors.gama_c      'f_cd [N/mm^2]
        Dim fpd As Double       'f_pd [N/mm^2] 'profiled steel deck (TrapezoidalSheeting)
        Dim fsd As Double       'f_sd [N/mm^2] 'reinforcement

        fyd = mat.fya / saf_factors.gama_a
        fsd = mat.fys / saf_factors.gama_s
        fpd = mat.fyp / saf_factors.gama_a
        fpd = 0

        BeffAe = section.DeckSection.Ap / 100 * section.beff

        Dim sigma_sup As Double
        Dim sigma_inf As Double
        Dim sigma_s1 As Double
        Dim sigma_s2 As Double
        Dim sigma_fba As Double
        Dim sigma_fbp As Double
        Dim DrawAxialLine As Boolean
        Dim y_sup As Double
        Dim Ix As Double
        Dim Ip As Double
        Dim c As Double
        Dim hw2 As Double
        Dim Apxz As Double
        Dim tw_removed As Double
        Dim SectionVar As BeamSectionGeometry = section

        ' The web is removed here exactly as in PlasticAnalysis, and the restore near the end of
        ' the method must stay on every exit path.
        If IgnoreWeb Then
            tw_removed = section.tw
            section.tw -= section.tw
            section.Aa -= section.Av
        End If

        ' n comes from Material.n with the loading flag and both elastic moduli, and every
        ' concrete area or inertia below is divided by it.
        Dim n As Double = Material.n(LongTermLoading, mat.Ea, mat.Ec)
        ' For a hogging check n is positive infinity, so every term divided by n is 0 and the
        ' concrete drops out of Ae, ze and Ie. Its fibre moduli, which are multiplied by n, become
        ' infinite, which makes the concrete stresses 0.
        If NegativeMoment Then n = Double.PositiveInfinity

        ' c is the steel centroid depth from the top of the steel; hw2 below places it from the
        ' top fibre.
        c = GetCenterOfMass_z(section)
        ' Ae is the transformed area. Example: Aa = 5000, As1 = As2 = 500, no deck, and Ac =
        ' 200000 with n = 20 give 5000 + 1000 + 10000 = 16000.
        Ae = SectionVar.Aa + SectionVar.As1 + SectionVar.As2 + BeffAe + SectionVar.Ac / n
        hw2 = section.d + section.DeckSection.hp + c
        Apxz = section.zc
        ' ze, the elastic neutral-axis depth from the top fibre, is the area-weighted mean of the
        ' part depths. The concrete first moment uses d / 2 as its centroid depth, while Ie below
        ' uses zc through Apxz.
        ze = (SectionVar.Aa * (c + (section.d + section.DeckSection.hp)) + _
              SectionVar.As1 * SectionVar.zs1 + SectionVar.As2 * SectionVar.zs2 + BeffAe * SectionVar.dp + _
              SectionVar.Ac * SectionVar.d / 2 / n) / Ae
        Ix = SectionVar.Ia
        ' Ip is the concrete rectangle beff * d^3 / 12, later divided by n. Ie adds each part's
        ' own inertia and its area times the squared distance from ze.
        Ip = SectionVar.beff * SectionVar.d ^ 3 / 12
        Ie = Ix + SectionVar.Aa * (hw2 - ze) ^ 2 + Ip / n + SectionVar.Ac / n * (Apxz - ze) ^ 2 + SectionVar.As1 * (SectionVar.zs1 - ze) ^ 2 + SectionVar.As2 * (SectionVar.zs2 - ze) ^ 2 + BeffAe * (SectionVar.dp - ze) ^ 2

        'Section moduli
        y_sup = SectionVar.h + (section.d + section.DeckSection.hp) - ze
        ' Each modulus equals Ie / (fibre depth - ze), which is negative for fibres above ze, so
        ' NEd / Ae + MEd / W gives that fibre's stress with PlasticAnalysis's sign convention.
        ' W_sup serves the bottom of the steel at d + hp + h, and y_inf serves its top at d + hp.
        Dim W_sup As Double = Ie / y_sup
        Dim y_inf As Double = -Ie / (ze - (section.d + section.DeckSection.hp))
        ' The next three moduli serve the bars at zs1 and zs2 and the deck at dp. sign_factor_web3
        ' and sign_factor_web4 serve the concrete at depth d and at the top fibre and carry a
        ' factor n, so dividing by them yields concrete stress.
        Dim sign_factor_web As Double = -Ie / (ze - SectionVar.zs1)
        Dim sign_factor_web2 As Double = -Ie / (ze - SectionVar.zs2)
        Dim sign_factor_web_ As Double = -Ie / (ze - SectionVar.dp)
        Dim sign_factor_web3 As Double = -Ie / (ze - section.d) * n
        Dim sign_factor_web4 As Double = -Ie * n / ze

        'sigmas
        Dim sigma_sup_ As Double = NEd / (Ae) + MEd / W_sup
        ' Example: Ae = 16000, NEd = 0, MEd = 3.0E8 and W_sup = 4.0E6 give a bottom-steel stress
        ' of 75 on the line above.
        Dim sigma_inf_ As Double = NEd / (Ae) + MEd / y_inf
        Dim sigma_s1_ As Double = NEd / (Ae) + MEd / sign_factor_web
        Dim sigma_s2_ As Double = NEd / (Ae) + MEd / sign_factor_web2
        ' Math.Min caps the concrete stresses at 0, so concrete in tension plots as 0 rather than
        ' a positive value.
        Dim sigma_web_d As Double = Math.Min(NEd / (Ae * n) + MEd / sign_factor_web3, 0)
        Dim sigma_web_up As Double = Math.Min(NEd / (Ae * n) + MEd / sign_factor_web4, 0)

        'Calculating Data for Graphing.
        DrawAxialLine = False
        ' The plot uses the same (depth, stress) layout as PlasticAnalysis but with the linear
        ' fibre stresses just computed. The branch depends on which zone holds ze, and a zero
        ' point is added at ze where it falls between drawn fibres.
        If data IsNot Nothing Then
            If NegativeMoment Then
                If ze < SectionVar.zs1 Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(SectionVar.zs1, 0))
                    data.Points.Add(New PointF(SectionVar.zs1, sigma_s1_))

                    data.Points.Add(New PointF(SectionVar.zs2, sigma_s2_))
                    data.Points.Add(New PointF(SectionVar.d, sigma_web_d))
                    data.Points.Add(New PointF(SectionVar.d, 0))

                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, sigma_inf_))

                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, sigma_sup_))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, 0))
                ElseIf ze < SectionVar.zs2 Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(SectionVar.zs1, 0))
                    data.Points.Add(New PointF(SectionVar.zs1, sigma_s1_))

                    data.Points.Add(New PointF(SectionVar.zs1, 0))
                    data.Points.Add(New PointF(ze, 0))
                    data.Points.Add(New PointF(SectionVar.zs2, sigma_s2_))

                    data.Points.Add(New PointF(SectionVar.d, sigma_web_d))
                    data.Points.Add(New PointF(SectionVar.d, 0))

                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, sigma_inf_))

                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, sigma_sup_))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, 0))
                ElseIf ze < SectionVar.d + section.DeckSection.hp Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(SectionVar.zs1, 0))
                    data.Points.Add(New PointF(SectionVar.zs1, sigma_s1_))

                    data.Points.Add(New PointF(SectionVar.zs1, 0))
                    data.Points.Add(New PointF(SectionVar.zs2, 0))
                    data.Points.Add(New PointF(SectionVar.zs2, sigma_s2_))

                    data.Points.Add(New PointF(SectionVar.zs2, 0))
                    If ze < SectionVar.d Then
                        data.Points.Add(New PointF(ze, 0))
                        data.Points.Add(New PointF(SectionVar.d, sigma_web_d))
                        data.Points.Add(New PointF(SectionVar.d, 0))
                    Else
                        data.Points.Add(New PointF(SectionVar.d, sigma_web_d))
                        data.Points.Add(New PointF(ze, 0))
                    End If
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, sigma_inf_))

                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, sigma_sup_))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, 0))
                ElseIf ze < SectionVar.d + section.DeckSection.hp + SectionVar.h Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(SectionVar.zs1, 0))
                    data.Points.Add(New PointF(SectionVar.zs1, sigma_s1_))

                    data.Points.Add(New PointF(SectionVar.zs1, 0))
                    data.Points.Add(New PointF(SectionVar.zs2, 0))
                    data.Points.Add(New PointF(SectionVar.zs2, sigma_s2_))

                    data.Points.Add(New PointF(SectionVar.zs2, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, sigma_inf_))

                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, sigma_sup_))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, 0))
                Else
                    ' With ze below the whole section nothing is drawn here; DrawAxialLine hands
                    ' the diagram to the block after these branches.
                    DrawAxialLine = True
                End If
            Else
                If ze < SectionVar.zs1 Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(0, sigma_web_up))

                    data.Points.Add(New PointF(ze, 0))
                    data.Points.Add(New PointF(SectionVar.zs1, 0))
                    data.Points.Add(New PointF(SectionVar.zs1, sigma_s1_))

                    data.Points.Add(New PointF(SectionVar.zs1, 0))
                    data.Points.Add(New PointF(SectionVar.zs2, 0))
                    data.Points.Add(New PointF(SectionVar.zs2, sigma_s2_))

                    data.Points.Add(New PointF(SectionVar.zs2, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, sigma_inf_))

                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, sigma_sup_))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, 0))
                ElseIf ze < SectionVar.zs2 Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(0, sigma_web_up))

                    data.Points.Add(New PointF(SectionVar.zs1, sigma_s1_))
                    data.Points.Add(New PointF(ze, 0))
                    data.Points.Add(New PointF(SectionVar.zs2, 0))
                    data.Points.Add(New PointF(SectionVar.zs2, sigma_s2_))

                    data.Points.Add(New PointF(SectionVar.zs2, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, sigma_inf_))

                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, sigma_sup_))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, 0))
                ElseIf ze < SectionVar.d + section.DeckSection.hp Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(0, sigma_web_up))

                    data.Points.Add(New PointF(SectionVar.zs1, sigma_s1_))
                    data.Points.Add(New PointF(SectionVar.zs2, sigma_s2_))
                    If ze < section.d Then
                        data.Points.Add(New PointF(ze, 0))
                        data.Points.Add(New PointF(SectionVar.d, sigma_web_d))
                        data.Points.Add(New PointF(SectionVar.d, 0))
                    Else
                        data.Points.Add(New PointF(SectionVar.d, sigma_web_d))
                        data.Points.Add(New PointF(SectionVar.d, 0))
                        data.Points.Add(New PointF(ze, 0))
                    End If
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, sigma_inf_))

                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, sigma_sup_))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, 0))
                ElseIf ze < SectionVar.d + section.DeckSection.hp + SectionVar.h Then
                    data.Points.Add(New PointF(0, 0))
                    data.Points.Add(New PointF(0, sigma_web_up))

                    data.Points.Add(New PointF(SectionVar.zs1, sigma_s1_))
                    data.Points.Add(New PointF(SectionVar.zs2, sigma_s2_))
                    data.Points.Add(New PointF(SectionVar.d, sigma_web_d))
                    data.Points.Add(New PointF(SectionVar.d, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, sigma_inf_))

                    data.Points.Add(New PointF(ze, 0))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, sigma_sup_))
                    data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, 0))
                Else
                    DrawAxialLine = True
                End If
            End If
        End If

        ' The fallback diagram depends on the stress at the top of the steel. If sigma_inf_ is
        ' tensile the concrete is left out; otherwise the concrete's top and bottom stresses are
        ' drawn too. DrawAxialLine is only set while data IsNot Nothing, so data is always present
        ' here.
        If DrawAxialLine Then
            If sigma_inf_ > 0 Then
                data.Points.Add(New PointF(0, 0))
                data.Points.Add(New PointF(SectionVar.zs1, 0))
                data.Points.Add(New PointF(SectionVar.zs1, sigma_s1_))

                data.Points.Add(New PointF(SectionVar.zs1, 0))
                data.Points.Add(New PointF(SectionVar.zs2, 0))
                data.Points.Add(New PointF(SectionVar.zs2, sigma_s2_))

                data.Points.Add(New PointF(SectionVar.zs2, 0))
                data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, 0))
                data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, sigma_inf_))

                data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, sigma_sup_))
                data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, 0))
            Else
                data.Points.Add(New PointF(0, 0))
                data.Points.Add(New PointF(0, sigma_web_up))

                data.Points.Add(New PointF(SectionVar.zs1, sigma_s1_))
                data.Points.Add(New PointF(SectionVar.zs2, sigma_s2_))
                data.Points.Add(New PointF(SectionVar.d, sigma_web_d))
                data.Points.Add(New PointF(SectionVar.d, 0))

                data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, 0))
                data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp, sigma_inf_))

                data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, sigma_sup_))
                data.Points.Add(New PointF(SectionVar.d + section.DeckSection.hp + SectionVar.h, 0))
            End If
        End If

        'Criterion for the beam to RUPTURE, condition for strength
        ' 1 in sagging and -1 in hogging, the sign of the moments sought.
        Dim moment_sign As Integer = If(NegativeMoment, -1, 1)
        sigma_sup = W_sup * (Sign(W_sup) * moment_sign * fyd - NEd / Ae)
        ' Each candidate, like sigma_sup above it, is the moment that brings one fibre to its
        ' design strength after the axial part NEd / Ae is taken off, in tension or in compression
        ' as the signs of its modulus and of the moment give. For example, W = 1.0E6 with fyd -
        ' NEd / Ae = 300 gives 3.0E8 in sagging, and W = -1.0E6 gives the same for a compressed
        ' top fibre with NEd = 0.
        sigma_inf = y_inf * (Sign(y_inf) * moment_sign * fyd - NEd / Ae)
        ' The bars are checked against fsd, and the steel fibres above against fyd.
        sigma_s1 = sign_factor_web * (Sign(sign_factor_web) * moment_sign * fsd - NEd / Ae)
        sigma_s2 = sign_factor_web2 * (Sign(sign_factor_web2) * moment_sign * fsd - NEd / Ae)
        ' Concrete fibres use fcd and the axial part NEd / (Ae * n), since their moduli already
        ' include n. In hogging both results are infinite, and they are either replaced or lose
        ' the Max below.
        sigma_fba = sign_factor_web3 * (Sign(sign_factor_web3) * moment_sign * fcd - NEd / (Ae * n))
        sigma_fbp = sign_factor_web4 * (Sign(sign_factor_web4) * moment_sign * fcd - NEd / (Ae * n))

        ' Only moments of the sought sign count. In hogging, non-negative candidates become -1E10
        ' and Max picks the one nearest zero; in sagging, non-positive ones become 1E10 and Min
        ' picks the smallest. Sagging example: 3.0E8, -2.0E8 and 5.0E8 give MRd = 3.0E8. If no
        ' candidate is positive, MRd is 1E10.
        If NegativeMoment Then
            If sigma_sup >= 0 Then sigma_sup = -10 ^ 10
            If sigma_inf >= 0 Then sigma_inf = -10 ^ 10
            If sigma_s1 >= 0 Then sigma_s1 = -10 ^ 10
            If sigma_s2 >= 0 Then sigma_s2 = -10 ^ 10
            If sigma_fba >= 0 Then sigma_fba = -10 ^ 10
            If sigma_fbp >= 0 Then sigma_fbp = -10 ^ 10
            MRd = Math.Max(Math.Max(Math.Max(sigma_sup, sigma_inf), Math.Max(sigma_s1, sigma_s2)), _
                       Math.Max(sigma_fba, sigma_fbp))
        Else
            If sigma_sup <= 0 Then sigma_sup = 10 ^ 10
            If sigma_inf <= 0 Then sigma_inf = 10 ^ 10
            If sigma_s1 <= 0 Then sigma_s1 = 10 ^ 10
            If sigma_s2 <= 0 Then sigma_s2 = 10 ^ 10
            If sigma_fba <= 0 Then sigma_fba = 10 ^ 10
            If sigma_fbp <= 0 Then sigma_fbp = 10 ^ 10
            MRd = Math.Min(Math.Min(Math.Min(sigma_sup, sigma_inf), Math.Min(sigma_s1, sigma_s2)), _
                       Math.Min(sigma_fba, sigma_fbp))
        End If

        ' This restore must run before the method returns, so that section is left with the web
        ' values it came in with.
        If IgnoreWeb Then
            section.tw += tw_removed
            section.Aa += section.Av
        End If

        SectionVar = Nothing

        Return a
    End Function



    Public Shared Function GetCenterOfMass_z(ByVal section As BeamSectionGeometry, Optional ByVal IgnoreWeb As Boolean = False) As Double
        'Z positive against EC3 reference system!
        With section

            If section.Type = SectionType.I Then
                If IgnoreWeb Then
                    Return (.bfo * .tfo ^ 2 + .bfu * (2 * .h - .tfu) * .tfu + (.h ^ 2 - .tfo ^ 2 - 2 * .h * .tfu + .tfu ^ 2) * 0) / _
                        (2 * (.bfo * .tfo + .bfu * .tfu + (.h - .tfo - .tfu) * 0))
                Else
                    Return (.bfo * .tfo ^ 2 + .bfu * (2 * .h - .tfu) * .tfu + (.h ^ 2 - .tfo ^ 2 - 2 * .h * .tfu + .tfu ^ 2) * .tw) / _
                        (2 * (.bfo * .tfo + .bfu * .tfu + (.h - .tfo - .tfu) * .tw))
                End If
            End If

        End With
    End Function

    ''' <summary>
    ''' Centroid depth of a T, measured from the outer face of its flange: a bf by tf flange on top
    ''' of a web tw wide, reaching a total depth h. Example: bf = 150, tf = 10, tw = 8 and h = 50
    ''' give (7500 + 9600) / 1820 = 9.40. h = tf leaves the flange alone and gives tf / 2.
    ''' </summary>
    Public Shared Function GetCenterOfMassOfTSection_z(ByVal bf As Double, ByVal tf As Double, ByVal tw As Double, ByVal h As Double) As Double

        Dim dividend As Double = bf * tf ^ 2 / 2 + (h - tf) * tw * (tf + (h - tf) / 2)
        Dim divisor As Double = tf * bf + (h - tf) * tw

        Return dividend / divisor
    End Function

    ''' <summary>
    ''' Shoelace area computed as the sum of x_i * (y_next - y_prev) / 2, with 1-based indices that
    ''' wrap at both ends. The result is signed by point order: (0,0), (1,0), (1,1), (0,1) gives (0
    ''' + 1 + 1 + 0) / 2 = 1, and the reverse order gives -1. An empty array gives 0.
    ''' </summary>
    Public Shared Function PolygonArea(ByVal Points() As PointF) As Double
        Dim NextIndex As Integer
        Dim PrevIndex As Integer

        ' Get the areas.
        Dim area As Double = 0
        For i As Integer = 1 To Points.GetLength(0)
            Dim X1 As Double = Points(i - 1).X
            If i = Points.GetLength(0) Then
                NextIndex = 1
            Else
                NextIndex = i + 1
            End If
            If i = 1 Then
                PrevIndex = Points.GetLength(0)
            Else
                PrevIndex = i - 1
            End If

            Dim Y1 As Double
            Dim Y2 As Double
            Y1 = Points(NextIndex - 1).Y
            Y2 = Points(PrevIndex - 1).Y

            ' Add the shoelace formula.
            area += X1 * (Y1 - Y2)
        Next i

        ' Return the result.
        Return area / 2
    End Function

    ''' <summary>
    ''' Polygon centroid from the cross-product sums, divided by the Area the caller passes in. That
    ''' Area must carry the sign PolygonArea gives for the same point order. Area = 0 makes X and Y
    ''' infinite or NaN.
    ''' </summary>
    Public Shared Function PolygonCentroid(ByVal _Points() As PointF, ByVal Area As Double) As PointF

        ' Add the first point to the end of the array.
        Dim NumPoints As Integer = _Points.Length
        ' Points is one element longer than _Points, because VB array bounds are inclusive, and it
        ' gets the first point again at the end. The loop can then pair each point with the next
        ' one without wrapping.
        Dim Points(_Points.Length) As PointF
        For i As Integer = 1 To _Points.Length
            Points(i - 1) = _Points(i - 1)
        Next i
        Points(Points.Length - 1) = _Points(0)

        ' Sum the Cx and Cy terms.
        Dim X As Double = 0
        Dim Y As Double = 0
        ' factor is Single, so each cross product is rounded to Single precision before it is
        ' added to the Double totals.
        Dim factor As Single
        ' Unit square example: with (0,0), (1,0), (1,1), (0,1) and Area = 1, X and Y both sum to
        ' 3, and 3 / 6 / 1 gives the centroid (0.5, 0.5).
        For i As Integer = 0 To NumPoints - 1
            factor = Points(i).X * Points(i + 1).Y - Points(i + 1).X * Points(i).Y
            X += (Points(i).X + Points(i + 1).X) * factor
            Y += (Points(i).Y + Points(i + 1).Y) * factor
        Next i

        ' Divide by 6 times the polygon's area.
        X = X / 6 / Area
        ' A negative X flips both coordinates. This undoes an Area given with the opposite sign to
        ' the point order, and yields the true centroid whenever that centroid has a positive X.
        Y = Y / 6 / Area
        If X < 0 Then
            X = -X
            Y = -Y
        End If

        Return New PointF(CSng(X), CSng(Y))
    End Function

    Public Shared Function PolygonMassCenterCenter(ByVal Points() As PointF) As PointF
    End Function


    ''' <summary>
    ''' Truncates toward zero by cutting the current-culture text of s at its decimal separator: 3.7
    ''' gives 3, -3.7 gives -3, and -0.5 gives 0 through the text -0.
    ''' </summary>
    Public Shared Function GetIntegerPart(ByVal s As Double) As Integer
        Dim s_str As String = s.ToString()
        If s_str.IndexOf(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) > -1 Then
            Return CInt(s_str.Substring(0, s_str.IndexOf(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)))
        Else
            Return CInt(s_str)
        End If

    End Function

End Class
