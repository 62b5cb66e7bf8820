''' <summary>
''' Sizes bolted steel connections by brute-force search: beam-to-column end plates, beam splice end
''' plates, column base plates and shear plates. Each Predesign method runs nested loops over plate
''' geometry, plate thickness and the bolt catalogue. For each candidate it adds up resistances,
''' mostly through the shared GetFtRd helper, and writes the chosen layout into the ByRef plate and
''' bolt objects. FillBoltsTypeAndQualitiesMatrix must run before any search, and
''' FillRowsAndColumnsMatrix before PredesignPlateWithBolts, because the loops read those arrays.
''' Params must be set before PredesignEndPlate, which reads its haunch option. For a negative
''' moment, both end-plate methods finish by swapping the upper and lower extension data.
''' </summary>
Public Class Predesign

    ''' <summary>
    ''' Read only for UserOptions.UseHaunch in PredesignEndPlate, so it must be assigned before that
    ''' call or the property access fails.
    ''' </summary>
    Public Params As DesignParameters

    ''' <summary>
    ''' Searches for a beam-to-column end plate whose summed bolt-row resistances times lever arms
    ''' cover Med. The first passing candidate in loop order is written to plate, bolts and
    ''' h_haunch. If none passes, plate keeps the starting layout and h_haunch keeps the caller's
    ''' value.
    ''' </summary>
    Sub PredesignEndPlate(ByVal NegativeMoment As Boolean, ByVal Med As Double, ByVal fy As Double, ByVal tfc As Double, ByVal twc As Double, ByVal rc As Double, ByVal bc As Double, ByVal hb As Double, ByVal twb As Double, ByVal tfb As Double, ByVal bb As Double, ByVal MAXh_over As Double, ByRef plate As UILibrary.EndplateBoltsvalues, ByRef bolts As UILibrary.Boltvalues, ByRef h_haunch As Double)

        'to fy einai se kN/m
        fy /= 1000

        ' Starting layout: a 150 extension above the beam, one row above, one beside the web and
        ' none below, with two bolts per row. These values stay if the search accepts nothing.
        plate.h_over = 150
        plate.height = plate.h_over + hb + 250

        plate.RowsUp = 1
        plate.ColumnsUp = 2
        plate.RowsBeside = 1
        plate.ColumnsBeside = 2
        plate.RowsBelow = 0
        plate.ColumnsBelow = 2

        plate.hcolumn = hb
        plate.tfcolumn = tfb

        plate.width = bb

        plate.isI = True
        plate.isH = False
        plate.isO = False
        plate.isO2 = False

        Dim e1, e2, hpl, Ft_Rd As Double
        Dim bp, fi, Bplate_ As Double
        Dim Mintfi, Minhpl, Minfub As Double
        Dim mincolumnfixing As Integer

        Dim Minctgorias As Boolean
        Dim i, Minrows As Integer
        Dim bolt As BoltTypeAndQualities

        bp = bb

        Ft_Rd = 0
        mincolumnfixing = 100000
        Minhpl = 100000
        Minfub = 100000
        Mintfi = 100000
        Minctgorias = False

        Dim ha_Min As Double = hb
        Dim bplate, h_over, d0, e, Ab As Double
        Dim rows, columns, dw As Integer

        ' bplate only drives the haunch depth. With a negative moment or UseHaunch off, ha_Min is
        ' 0 on every pass, and the same search repeats for each bplate step.
        For bplate = hb To 2.1 * hb Step 10
            If NegativeMoment Then
                ha_Min = 0
            Else
                ha_Min = bplate
            End If
            If Not Params.UserOptions.UseHaunch Then ha_Min = 0
            ' Loop nesting sets the priority: haunch depth, then extension height, bolt catalogue
            ' order, thickness, plate height, rows above and rows beside. The shortest extension
            ' is tried first within each haunch depth.
            For h_over = 30 To MAXh_over Step 10
                For Each bolt In BoltsTypeAndQualitiesMatrix
                    ' Strips the leading letter from the type, so "M20" gives 20. Every catalogue
                    ' type must be one letter followed by an integer, or CInt throws.
                    dw = CInt(bolt.Type.Remove(0, 1))
                    Dim BoltQuality As String = bolt.Quality
                    Dim issatisfy As Boolean = True
                    ' Splits the grade at the dot: "8.8" gives fub = 0.8 and fyb = 0.8 * 0.8 =
                    ' 0.64. A grade without a dot makes IndexOf return -1 and Substring throw.
                    Dim fub = CDbl(BoltQuality.Substring(0, BoltQuality.IndexOf("."))) / 10
                    Dim fyb = (CDbl(BoltQuality.Substring(BoltQuality.IndexOf(".") + 1, BoltQuality.Length - BoltQuality.IndexOf(".") - 1)) / 10) * fub
                    ' Hole diameter: M12 gives 13, M16 to M24 add 2 (M20 gives 22), and larger
                    ' sizes add 3 (M30 gives 33).
                    If dw = 12 Then
                        d0 = dw + 1
                    ElseIf dw >= 16 And dw <= 24 Then
                        d0 = dw + 2
                    Else
                        d0 = dw + 3
                    End If
                    ' In this method e1 = 1.2 * d0 is the vertical edge distance, e2 = 1.5 * d0
                    ' the horizontal one, and bp = 2.2 * d0 the minimum pitch. For d0 = 22 these
                    ' are 26.4, 33 and 48.4.
                    e1 = 1.2 * d0
                    e2 = 1.5 * d0
                    bp = 2.2 * d0
                    Bplate_ = 3 * d0
                    Ab = (Math.PI * dw ^ 2) / 4
                    ' This value is passed to GetFtRd as its m argument. Example: bc = 300, twc =
                    ' 11, rc = 27 and e2 = 33 give 150 - 5.5 - 21.6 - 33 = 89.9.
                    e = (bc / 2 - twc / 2 - 0.8 * rc - e2)
                    For fi = 10 To 30 Step 5
                        For hpl = hb + h_over + 20 + ha_Min To 3.3 * hb Step 10
                            ' The Double bound is rounded to an Integer. With h_over = 100 and d0
                            ' = 22, (100 - 52.8) / 48.4 = 0.975 gives one row above. At h_over =
                            ' 30 the bound is negative and the loop body is skipped.
                            For columns = 1 To (h_over - 2 * e1) / bp
                                For rows = 1 To (hb - 2 * tfb - 2 * e1) / bp
                                    Ft_Rd = 0
                                    ' Minrows counts bolt rows. Minrows * 2 counts bolts, because
                                    ' every stored row holds two bolts.
                                    Minrows = rows + columns
                                    For i = 1 To Minrows
                                        Dim t2 As Double
                                        ' The first 'columns' values of i are rows in the upper
                                        ' extension, and the rest are rows between the beam
                                        ' flanges.
                                        If i <= columns Then
                                            Dim t1 As Double = 0
                                            If columns > 1 Then
                                                t1 = ((h_over - 2 * e1) / (columns - 1))
                                            End If
                                            ' Example: hb = 300, h_over = 100, e1 = 26.4, tfb =
                                            ' 10, one upper row and no haunch give a lever arm of
                                            ' 100 + 300 - 26.4 - 5 = 368.6.
                                            t2 = (h_over + hb - e1 - (i - 1) * t1 - tfb / 2 + ha_Min)
                                        Else
                                            Dim t1 As Double = 0
                                            If rows > 1 Then
                                                t1 = ((hb - 2 * tfb - 2 * e1) / (rows - 1))
                                            End If
                                            t2 = (hb - 2 * tfb - e1 - (i - columns - 1) * t1 + tfb / 2 + ha_Min)
                                        End If
                                        ' Arguments shift positions: this method's e1 goes into
                                        ' GetFtRd's e2, its e2 into e, and its e into m. column =
                                        ' True adds the column flange and column web checks.
                                        Ft_Rd += t2 * GetFtRd(i, columns, h_over, e1, fub, Ab, fi, e2, e, bc, tfc, twc, twb, rc, fy, True, Nothing)

                                        ' The test runs after each row is added, so a running
                                        ' partial sum can already pass. On the first pass
                                        ' Minctgorias is False, so the first qualifying candidate
                                        ' is stored, and the GoTo then ends every loop.
                                        If Med <= 1.2 * Ft_Rd / 1000 And (Not Minctgorias Or (Minrows * 2) = mincolumnfixing And hpl = Minhpl And Minfub = fub And fi = Mintfi) Then
                                            h_haunch = ha_Min
                                            Minctgorias = True
                                            If Minrows * 2 < mincolumnfixing Then mincolumnfixing = Minrows * 2
                                            If hpl < Minhpl Then Minhpl = hpl
                                            If fub < Minfub Then Minfub = fub
                                            If fi < Mintfi Then Mintfi = fi
                                            ' The loop's 'columns' count becomes RowsUp and 'rows'
                                            ' becomes RowsBeside. One row below is always stored.
                                            plate.RowsBeside = rows
                                            plate.RowsUp = columns
                                            plate.RowsBelow = 1

                                            plate.h_over = Math.Round(h_over)
                                            plate.hcolumn = hb
                                            plate.tfcolumn = tfb
                                            ' Height snaps to a multiple of 10: hpl = 455.4 gives
                                            ' CInt(45.54) = 46, so 460.
                                            plate.height = CInt(hpl / 10) * 10
                                            plate.width = Math.Round(bb)
                                            plate.thickness = fi
                                            plate.isI = True
                                            plate.isH = False
                                            plate.isO = False
                                            plate.isO2 = False

                                            ' plate.e1 takes this method's e2, the 1.5 * d0
                                            ' horizontal edge distance.
                                            plate.e1 = Math.Round(e2)

                                            ' A single upper row sits midway in the extension, so
                                            ' h_over = 100 gives 50. Several rows use the e1 edge
                                            ' distance.
                                            If plate.RowsUp = 1 Then
                                                plate.e2up = Math.Round((plate.h_over) / 2)
                                                plate.e2tonosup = Math.Round((plate.h_over) / 2)
                                            Else
                                                plate.e2up = Math.Round(e1)
                                                plate.e2tonosup = Math.Round(e1)
                                            End If

                                            If plate.RowsBeside = 1 Then
                                                plate.e2beside = Math.Round((plate.hcolumn - 2 * plate.tfcolumn) / 2)
                                                plate.e2tonosbeside = Math.Round((plate.hcolumn - 2 * plate.tfcolumn) / 2)
                                            Else
                                                plate.e2beside = Math.Round(e1)
                                                plate.e2tonosbeside = Math.Round(e1)
                                            End If

                                            If plate.RowsBelow = 1 Then
                                                ' The lower row's outer distance is whatever plate
                                                ' height remains below the beam, less e1.
                                                plate.e2below = Math.Round(hpl - h_over - plate.hcolumn - e1)
                                                plate.e2tonosbelow = Math.Round(e1)
                                            Else
                                                plate.e2below = Math.Round(e1)
                                                plate.e2tonosbelow = Math.Round(e1)
                                            End If

                                            plate.ColumnsBelow = 2
                                            plate.ColumnsBeside = 2
                                            plate.ColumnsUp = 2

                                            ' Undoes the division by 1000, so 0.275 becomes 275
                                            ' again. Values other than 235, 275 and 355 leave fu
                                            ' and SteelQuality as they were.
                                            plate.fy = fy * 1000

                                            Select Case plate.fy
                                                Case 235
                                                    plate.fu = 360
                                                    plate.SteelQuality = "S235"
                                                Case 275
                                                    plate.fu = 430
                                                    plate.SteelQuality = "S275"

                                                Case 355
                                                    plate.fu = 510
                                                    plate.SteelQuality = "S355"
                                            End Select
                                            ' The bolt output comes from the catalogue entry of
                                            ' the accepted candidate.
                                            bolts = ConvertToIXLATOTypes.GetBolt(bolt.Type, bolt.Quality)

                                            GoTo exitfor
                                        End If
                                    Next
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next

exitfor:

        ' Reached with Minctgorias False only when no candidate passed. The starting layout is
        ' written again and h_haunch is left untouched.
        If Not Minctgorias Then
            'an den uparxei luseis meta apo oles tis epanalipseis tote kanoume periorismo ta minima
            plate.h_over = 150
            plate.height = plate.h_over + hb + 250

            plate.RowsUp = 1
            plate.ColumnsUp = 2
            plate.RowsBeside = 1
            plate.ColumnsBeside = 2
            plate.RowsBelow = 0
            plate.ColumnsBelow = 2

            plate.hcolumn = hb
            plate.tfcolumn = tfb

            plate.width = bb

            plate.isI = True
            plate.isH = False
            plate.isO = False
            plate.isO2 = False
        End If


        ' Turns the layout upside down for a negative moment: the lower extension becomes h_over
        ' and the upper and lower row counts swap. The values are written to a copy first so that
        ' plate.RowsUp is still the old value when RowsBelow reads it, and the copy is then copied
        ' back.
        If NegativeMoment Then
            Dim temp_EnboltEndplate As New UILibrary.EndplateBoltsvalues
            plate.CopyTo(temp_EnboltEndplate)
            With temp_EnboltEndplate
                .h_over = plate.height - plate.hcolumn - plate.h_over
                .RowsUp = plate.RowsBelow
                .RowsBelow = plate.RowsUp
                .e2up = plate.e2tonosbelow
                .e2tonosup = plate.e2below
                .CopyTo(plate)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Same kind of search for a beam splice end plate: one fixed row above, rows beside the web
    ''' and rows in a lower extension. Only plate and beam-web resistances count, and the search
    ''' does not stop at the first pass.
    ''' </summary>
    Sub PredesignEndPlateSplices(ByVal NegativeMoment As Boolean, ByVal Med As Double, ByVal fy As Double, ByVal hb As Double, ByVal twb As Double, ByVal tfb As Double, ByVal bb As Double, ByVal MAXh_over As Double, ByRef plate As UILibrary.EndplateBoltsvalues, ByRef bolts As UILibrary.Boltvalues)

        'to fy einai se kN/m
        fy /= 1000

        plate.hcolumn = hb
        plate.tfcolumn = tfb

        plate.width = bb

        plate.isI = True
        plate.isH = False
        plate.isO = False
        plate.isO2 = False

        Dim Ab, Ft_Rd As Double
        Dim Mintfi, Minhpl, Minfub As Double

        Dim bp, fi, hpl, h_over, d0 As Double
        Dim Mincolumnfixing As Integer
        Dim Minctgorias As Boolean
        Dim i, Minrows, rows, columns, dw As Integer
        Dim bolt As BoltTypeAndQualities
        ' Plate width used in the resistance formulas, 10 wider than the beam. For bb = 200 this
        ' is 210.
        Dim bplate = bb + 10
        Ft_Rd = 0
        Mincolumnfixing = 100000
        Minhpl = 100000
        Minfub = 100000
        Mintfi = 100000
        Minctgorias = False
        ' h_over runs from MAXh_over down to 30, so later passing candidates have shorter upper
        ' extensions.
        For h_over = MAXh_over To 30 Step -10
            For Each bolt In BoltsTypeAndQualitiesMatrix
                dw = CInt(bolt.Type.Remove(0, 1))
                Dim BoltQuality As String = bolt.Quality
                Dim issatisfy As Boolean = True
                Dim fub = CDbl(BoltQuality.Substring(0, BoltQuality.IndexOf("."))) / 10
                Dim fyb = (CDbl(BoltQuality.Substring(BoltQuality.IndexOf(".") + 1, BoltQuality.Length - BoltQuality.IndexOf(".") - 1)) / 10) * fub
                If dw = 12 Then
                    d0 = dw + 1
                ElseIf dw >= 16 And dw <= 24 Then
                    d0 = dw + 2
                Else
                    d0 = dw + 3
                End If
                ' The names are swapped compared with PredesignEndPlate: e2 = 1.2 * d0 is vertical
                ' and e1 = 1.5 * d0 is horizontal.
                Dim e2 = 1.2 * d0
                Dim e1 = 1.5 * d0
                bp = 2.2 * d0
                Dim Mincoch = 3 * d0
                Ab = (Math.PI * dw ^ 2) / 4
                ' Gauge from the bolt to the plate centre. Example: bplate = 210 and e1 = 33 give
                ' 72, which is passed to GetFtRd as m.
                Dim e = bplate / 2 - e1

                For fi = 5 To 30 Step 5
                    For hpl = (hb + h_over + 20) To 3.3 * hb Step 10
                        ' Here 'columns' are rows in the lower extension, whose height is hpl - hb
                        ' - h_over. It must fit two e2 edges plus pitches.
                        For columns = 1 To (hpl - hb - h_over - 2 * e2) / bp

                            For rows = 1 To (hb - 2 * tfb - 2 * e2) / bp
                                Ft_Rd = 0
                                Minrows = rows + columns

                                For i = 1 To Minrows
                                    Dim t2 As Double
                                    If i <= columns Then
                                        Dim t1 As Double = 0
                                        If columns > 1 Then
                                            t1 = (hpl - hb - h_over - 2 * e2) / (columns - 1)
                                        End If

                                        ' This simplifies to hpl - h_over - (i - 1) * t1 - tfb /
                                        ' 2. Example: hpl = 500, h_over = 100 and tfb = 10 give
                                        ' 395 for the first lower row.
                                        t2 = (hb + hpl - hb - h_over - (i - 1) * t1 - tfb / 2)
                                    Else

                                        Dim t1 As Double = 0
                                        If rows > 1 Then
                                            t1 = ((hb - 2 * tfb - 2 * e2) / (rows - 1))
                                        End If

                                        t2 = (hb - 2 * tfb - e2 - (i - columns - 1) * t1 + tfb / 2)
                                    End If

                                    ' column = False with bc, tfc, twc and rc passed as zero, so
                                    ' GetFtRd returns only the plate and beam-web minimum.
                                    Ft_Rd += t2 * GetFtRd(i, columns, h_over, e2, fub, Ab, fi, e1, e, 0, Nothing, Nothing, twb, Nothing, fy, False, bplate)

                                Next

                                ' The check uses the full sum over all rows. There is no exit, so
                                ' after the first pass only candidates with the same bolt count,
                                ' hpl, fub and thickness can overwrite the result, and the last
                                ' such candidate stays.
                                If Med <= 1.2 * Ft_Rd / 1000 And (Not Minctgorias Or (Minrows * 2) = Mincolumnfixing And hpl = Minhpl And Minfub = fub And fi = Mintfi) Then
                                    Minctgorias = True
                                    If Minrows * 2 < Mincolumnfixing Then Mincolumnfixing = Minrows * 2
                                    If hpl < Minhpl Then Minhpl = hpl
                                    If fub < Minfub Then Minfub = fub
                                    If fi < Mintfi Then Mintfi = fi
                                    plate.RowsBeside = rows
                                    ' Lower extension rows go to RowsBelow, and RowsUp is fixed at
                                    ' 1.
                                    plate.RowsBelow = columns
                                    plate.RowsUp = 1

                                    plate.h_over = Math.Round(h_over)
                                    plate.hcolumn = hb
                                    plate.tfcolumn = tfb
                                    plate.height = CInt(hpl / 10) * 10
                                    plate.width = Math.Round(bb)
                                    plate.thickness = Math.Round(fi)
                                    plate.isI = True
                                    plate.isH = False
                                    plate.isO = False
                                    plate.isO2 = False

                                    plate.e1 = Math.Round(e1)

                                    If plate.RowsBelow = 1 Then
                                        ' A single lower row is centred in the remaining lower
                                        ' extension. Example: height 500, hb 300 and h_over 100
                                        ' give 50.
                                        plate.e2tonosbelow = Math.Round((plate.height - plate.hcolumn - plate.h_over) / 2)
                                        plate.e2below = Math.Round((plate.height - plate.hcolumn - plate.h_over) / 2)
                                    Else
                                        plate.e2tonosbelow = Math.Round(e2)
                                        plate.e2below = Math.Round(e2)
                                    End If

                                    If plate.RowsBeside = 1 Then
                                        plate.e2beside = Math.Round((plate.hcolumn - 2 * plate.tfcolumn) / 2)
                                        plate.e2tonosbeside = Math.Round((plate.hcolumn - 2 * plate.tfcolumn) / 2)
                                    Else
                                        plate.e2beside = Math.Round(e2)
                                        plate.e2tonosbeside = Math.Round(e2)
                                    End If

                                    If plate.RowsUp = 1 Then
                                        ' The fixed single upper row is centred in the upper
                                        ' extension.
                                        plate.e2up = Math.Round((h_over) / 2)
                                        plate.e2tonosup = Math.Round((h_over) / 2)
                                    Else
                                        plate.e2up = Math.Round(e2)
                                        plate.e2tonosup = Math.Round(e2)
                                    End If

                                    plate.ColumnsBelow = 2
                                    plate.ColumnsBeside = 2
                                    plate.ColumnsUp = 2

                                    plate.fy = fy * 1000

                                    Select Case plate.fy
                                        Case 235
                                            plate.fu = 360
                                            plate.SteelQuality = "S235"
                                        Case 275
                                            plate.fu = 430
                                            plate.SteelQuality = "S275"
                                        Case 355
                                            plate.fu = 510
                                            plate.SteelQuality = "S355"
                                    End Select
                                    bolts = ConvertToIXLATOTypes.GetBolt(bolt.Type, bolt.Quality)

                                End If
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' Same upside-down swap as in PredesignEndPlate, done through a temporary copy so the
        ' swapped fields read their original values.
        If NegativeMoment Then

            Dim temp_EnboltEndplate As New UILibrary.EndplateBoltsvalues
            plate.CopyTo(temp_EnboltEndplate)

            With temp_EnboltEndplate
                .h_over = Math.Round(plate.height - plate.hcolumn - plate.h_over)
                .RowsUp = plate.RowsBelow
                .RowsBelow = plate.RowsUp
                .e2up = Math.Round(plate.e2tonosbelow)
                .e2tonosup = Math.Round(plate.e2below)
                .CopyTo(plate)
            End With

        End If

    End Sub

    ''' <summary>
    ''' Returns one bolt row's tension resistance as the minimum of T-stub style checks. Each T-stub
    ''' takes the smallest of three modes: 4Mpl/e2b, (2Mpl + Bp)/(N + e2b) and Bp. Lengths are in mm
    ''' and fy and fub are scaled by 1/1000, so Bp for an M20 8.8 bolt is about 253 in the units
    ''' used for Med.
    ''' </summary>
    Private Function GetFtRd(ByVal row As Integer, ByVal RowsUp As Integer, ByVal h_over As Double, ByVal e2 As Double, ByVal fub As Double, ByVal Ab As Double, ByVal tplate As Double, ByVal e As Double, ByVal m As Double, ByVal bc As Double, ByVal tfc As Double, ByVal twc As Double, ByVal twb As Double, ByVal rc As Double, _
                                  ByVal fy As Double, ByVal column As Boolean, ByVal bplate As Double) As Double
        Dim leff As Double

        Dim Ft_Rdf, Ft_Rdw, Ft_Rdp, Ft_Rdc As Double

        ' The effective length of the first row is min(2πm, 4m + 1.25e). Later rows also take the
        ' 2πm + 2e and 2m + 0.625e + e terms. Example: m = 50 and e = 30 give min(314.2, 237.5) =
        ' 237.5 for row 1.
        If row = 1 Then
            leff = Math.Min(2 * Math.PI * m, 4 * m + 1.25 * e)
        Else
            'for inner bolt-rows
            leff = Math.Min(Math.Min(2 * Math.PI * m, 2 * Math.PI * m + 2 * e), Math.Min(4 * m + 1.25 * e, 2 * m + 0.625 * e + e))
        End If

        ' Column web tension resistance over the same effective length.
        Ft_Rdc = leff * twc * fy / 1.1
        Dim N As Double = e
        Dim e2b As Double
        ' e2b is the lever used in the mode formulas: a column-flange distance in the column case,
        ' otherwise half the plate width less e.
        If column Then
            e2b = (bc / 2 - twc / 2 - 0.8 * rc - e)
        Else
            e2b = (bplate / 2 - e)
        End If


        ' Column flange plastic moment from tfc. In the splice call tfc is zero, so Mpl is 0, but
        ' that result is not returned there.
        Dim Mpl As Double = 0.25 * leff * tfc ^ 2 * fy / 1.1
        Dim Bp As Double = ((1.26 * fub * Ab) / 1.25)
        Dim mode1 As Double = (4 * Mpl) / e2b
        Dim mode2 As Double = ((2 * Mpl) + Bp) / (N + e2b)
        Dim mode3 As Double = Bp
        Ft_Rdf = Math.Min(mode1, Math.Min(mode2, mode3))

        ' The plate's effective length depends on where the row sits. Extension rows use h_over2 =
        ' h_over - e2, the first row below them uses 2πm, and later rows use min(2πm, 4m + 1.25e).
        If row <= RowsUp Then
            Dim h_over2 = h_over - e2
            Dim bc2 = bc - 2 * e
            Dim leff1up = Math.Min(Math.Min(2 * Math.PI * h_over2, Math.PI * h_over2 + bc2), Math.PI * h_over2 + 2 * e)
            Dim leff2up As Double
            If column Then
                leff2up = Math.Min(Math.Min(4 * Math.PI * h_over2 + 1.25 * e2, e + 2 * h_over2 + 0.625 * e2), Math.Min(0.5 * bc, 0.5 * bc2 + 2 * h_over2 + 0.625 * e2))
            Else
                leff2up = Math.Min(Math.Min(4 * Math.PI * h_over2 + 1.25 * e2, e + 2 * h_over2 + 0.625 * e2), Math.Min(0.5 * bplate, 0.5 * bc2 + 2 * h_over2 + 0.625 * e2))
            End If

            leff = Math.Min(leff1up, leff2up)
        ElseIf row = RowsUp + 1 Then
            leff = 2 * Math.PI * m
        Else
            leff = Math.Min(2 * Math.PI * m, 4 * m + 1.25 * e)
        End If

        ' Same three modes recomputed with the plate thickness and the plate effective length
        ' chosen above.
        Mpl = 0.25 * leff * tplate ^ 2 * fy / 1.1
        Bp = ((1.26 * fub * Ab) / 1.25)
        mode1 = (4 * Mpl) / e2b
        mode2 = ((2 * Mpl) + Bp) / (N + e2b)
        mode3 = Bp
        Ft_Rdp = Math.Min(mode1, Math.Min(mode2, mode3))

        'cross section strength of beam web
        Ft_Rdw = leff * twb * fy / 1.1

        ' The beam web check, computed just before this, uses the plate's effective length. A
        ' column joint also takes the column flange and column web checks.
        If column Then
            Return Math.Min(Math.Min(Ft_Rdc, Ft_Rdf), Math.Min(Ft_Rdp, Ft_Rdw))
        Else
            Return Math.Min(Ft_Rdp, Ft_Rdw)
        End If

    End Function

    ''' <summary>
    ''' Searches base plate size, thickness and bolts until the bolt-group moment capacity exceeds
    ''' My for axial load N. The first passing candidate is written into data.BasePlate and
    ''' data.Bolts, and if nothing passes data is left with only the column-derived fields set.
    ''' </summary>
    Sub PredesignBasePlate(ByVal [My] As Double, ByVal N As Double, ByRef data As ECPraxis3JSolver.ColumnBasePlateData)

        Dim basedata As UILibrary.BaseplateBoltsvalues = New UILibrary.BaseplateBoltsvalues


        data.BasePlate.tfcolumn = data.Column.tf
        data.BasePlate.hcolumn = data.Column.h
        data.BasePlate.bcolumn = data.Column.b

        data.BasePlate.h_over = (data.BasePlate.height - data.Column.h) / 2
        data.BasePlate.b_over = (data.BasePlate.width - data.Column.b) / 2
        ' basedata starts as a copy of the caller's plate, so fy, RowsUp and RowsBelow, which the
        ' loop never sets, come from data.BasePlate.
        data.BasePlate.CopyTo(basedata)

        With data
            Dim bolt As BoltTypeAndQualities
            Dim Minthick, MinArea, Minfub As Double
            Dim tf As Double
            Dim Minctgorias As Boolean
            Dim H, B As Double

            Minctgorias = False
            For Each bolt In BoltsTypeAndQualitiesMatrix

                ' M12 and M16 are never tried for base plates.
                If bolt.Type <> "M12" And bolt.Type <> "M16" Then

                    Dim tp As Integer = CInt(bolt.Type.Remove(0, 1))
                    Dim BoltQuality = bolt.Quality
                    Dim issatisfy As Boolean = True
                    Dim fub = CDbl(BoltQuality.Substring(0, BoltQuality.IndexOf("."))) / 10
                    Dim fyb = (CDbl(BoltQuality.Substring(BoltQuality.IndexOf(".") + 1, BoltQuality.Length - BoltQuality.IndexOf(".") - 1)) / 10) * fub
                    Dim d0 As Double

                    If tp = 12 Then
                        d0 = tp + 1
                    ElseIf tp >= 16 And tp <= 24 Then
                        d0 = tp + 2
                    Else
                        d0 = tp + 3
                    End If

                    ' Loop order gives priority to the smallest plate height, then width,
                    ' thickness and bolt order. All step by 20 mm from a minimum overhang of 100
                    ' per side in height and 75 per side in width.
                    For H = .Column.h + 200 To 3 * .Column.h Step 20
                        For B = .Column.b + 150 To 3 * .Column.b Step 20
                            For tf = 10 To 35 Step 5

                                ' Bolt count per outer row, at least 2. Example: B = 400 and d0 =
                                ' 22 give CInt(334 / 66) = CInt(5.06) = 5.
                                Dim columns As Integer = Math.Max(CInt((B - 3 * d0) / (3 * d0)), 2)

                                basedata.e1 = Math.Round(1.5 * d0, 0)
                                basedata.e1tonos = Math.Round(1.5 * d0, 0)
                                basedata.e2up = Math.Round(1.2 * d0, 0)
                                basedata.e2tonosbelow = Math.Round(1.2 * d0, 0)

                                basedata.h_over = Math.Round((H - .Column.h) / 2)
                                basedata.b_over = Math.Round((B - .Column.b) / 2)

                                ' Distance from the bolt line to the column face. Example: H = 500
                                ' and h = 300 give an overhang of 100; with e2up = 26 the distance
                                ' is 74.
                                basedata.e2tonosup = Math.Round((H - .Column.h) / 2 - basedata.e2up)
                                basedata.e2below = Math.Round((H - .Column.h) / 2 - basedata.e2up)
                                ' Number of rows between the flanges at the minimum pitch.
                                ' Example: h = 300, tf = 10.7 and d0 = 22 give 278.6 / 48.4 =
                                ' 5.76, which rounds to 6.
                                basedata.RowsBeside = Math.Round(Math.Round((.Column.h - 2 * .Column.tf) / (2.2 * d0)))
                                If basedata.RowsBeside = 1 Then
                                    basedata.e2beside = Math.Round((.Column.h - 2 * .Column.tf) / 2, 0)
                                    basedata.e2tonosbeside = Math.Round((.Column.h - 2 * .Column.tf) / 2, 0)
                                Else
                                    basedata.e2beside = Math.Round(1.2 * d0, 0)
                                    basedata.e2tonosbeside = Math.Round(1.2 * d0, 0)
                                End If
                                basedata.ColumnsBeside = 2
                                basedata.ColumnsBelow = columns
                                basedata.ColumnsUp = columns

                                'upologizoume ta plastika xaraktiristika toixou kathws kai to plastiko rante tis plakas
                                Dim Ab = Math.PI * (tp ^ 2) / 4
                                ' Kef and Com take the smaller of the ar/br value and the
                                ' foundation length left over beyond the plate. They widen the
                                ' bearing dimensions l and c, which are each capped at 5 times the
                                ' plate side and by hf.
                                Dim Kef = Math.Min(.ar, .af - .ar - H)
                                Dim Com = Math.Min(.br, .bf - .br - B)
                                Dim l = Math.Min(Math.Min(B + 2 * Kef, 5 * B), B + .hf)
                                Dim c = Math.Max(Math.Min(Math.Min(H + 2 * Com, 5 * H), H + .hf), 100)
                                l = Math.Min(l, 5 * c)
                                ' The concentration factor is the square root of the bearing area
                                ' ratio. Abs keeps Sqrt away from negative products.
                                Dim cd = Math.Sqrt(Math.Abs((l * c) / (H * B)))

                                Dim fjd As Double = 2 * cd * 0.02 / (3 * .gama_c)

                                ' Additional bearing width from the plate thickness, the plate fy
                                ' and the bearing strength fjd.
                                Dim t As Double = tf * Math.Sqrt(basedata.fy / (3 * fjd * .gamaM0))

                                'cap plastiko rante tou toixou kathws kai tis plakas
                                Dim compDepth, Npla, Aofla As Double
                                compDepth = 0
                                Npla = 0
                                Aofla = 0
                                ' The compression depth grows in steps of 5, adding area over the
                                ' first flange, then the web, then the second flange, each widened
                                ' by t on both sides. It stops once fjd times the area reaches N
                                ' or the depth passes h + 2t + 50.
                                While Npla < N
                                    compDepth += 5
                                    If (compDepth <= 2 * (t) + .Column.tf) Then
                                        Aofla = compDepth * (.Column.b + 2 * (t))
                                    ElseIf compDepth <= 2 * (t) + .Column.tf + .Column.h - 2 * (t) - 2 * .Column.tf Then
                                        Aofla = (2 * (t) + .Column.tf) * (.Column.b + 2 * (t))
                                        Dim p1 = compDepth - 2 * (t) - .Column.tf
                                        Aofla += p1 * (.Column.tw + 2 * (t))

                                    Else
                                        Aofla = (2 * (t) + .Column.tf) * (.Column.b + 2 * (t)) + (.Column.h - 2 * (t) - 2 * .Column.tf) * (.Column.tw + 2 * (t))
                                        Dim p1 = compDepth - 2 * (t) - .Column.tf - .Column.h + 2 * (t) + 2 * .Column.tf
                                        Aofla += p1 * (.Column.b + 2 * (t))

                                    End If
                                    Npla = fjd * Aofla

                                    If compDepth > .Column.h + 2 * t + 50 Then
                                        Exit While
                                    End If

                                End While

                                Dim e1 As Double
                                Dim ef_Rdb As Object
                                Dim Ft_Rd As Double

                                ' Bolt distance inside the overhang: e1 less the width overhang,
                                ' or 0 when the overhang already exceeds e1.
                                If basedata.e1 > basedata.b_over Then e1 = basedata.e1 - basedata.b_over Else e1 = 0
                                Dim e2up = basedata.e2up
                                Dim m = Math.Max(basedata.e2tonosup, basedata.e2beside)
                                Dim N39 = (basedata.e2tonosup + basedata.e2below)

                                Dim Mrd_2, leff1, leff2, N17, leff, Mpl, Btrd, l1, l2 As Double
                                ' Effective length for the rows beside the web, taken as the
                                ' minimum of circular and non-circular patterns using m and the
                                ' row spacing N39.
                                leff1 = Math.Min(Math.Min(Math.Min(2 * Math.PI * m, 4 * m + 1.25 * e1), Math.Min(2 * N39 * m, N39 * m + 2 * e2up)), Math.Min(4 * m + 1.25 * e1, 2 * m + 0.625 * e1 + e2up))

                                N17 = (leff1 * .Column.tw * .Column.fy / 1100)

                                l1 = e1
                                ' The lever arms for the modes are e1 and the distance from it to
                                ' the plate centreline.
                                l2 = ((B / 2) - e1)

                                ' Division by 1100 applies the 1.1 divisor and scales fy to match
                                ' the kN-based bolt term.
                                Mpl = (0.25 * leff1 * (tf ^ 2) * basedata.fy / 1100)
                                ' Ab here is π·tp²/4 in mm². For M20 8.8, Btrd = 1.26 * 0.8 *
                                ' 314.16 / 1.25 = 253.3 kN.
                                Btrd = (1.26 * fub * Ab / 1.25)

                                Dim mode1 = (4 * Mpl) / l2
                                Dim mode2 = ((2 * Mpl) + Btrd) / (l1 + l2)
                                Dim mode3 = (Btrd)
                                Mrd_2 = Math.Min(Math.Min(mode1, mode2), mode3)

                                e2up = basedata.e2up
                                ' Extension rows use Mp1 = e2tonosup and the bolt-to-bolt width B
                                ' - 2 * e1 in their effective lengths.
                                Dim Mp1 = basedata.e2tonosup
                                Dim B_3 = B - 2 * basedata.e1
                                leff1 = Math.Min(Math.Min(2 * Math.PI * Mp1, Math.PI * Mp1 + B_3), Math.PI * Mp1 + 2 * e1)
                                leff2 = Math.Min(Math.Min(4 * Math.PI * Mp1 + 1.25 * e2up, e1 + 2 * Mp1 + 0.625 * e2up), Math.Min(0.5 * B, 0.5 * B_3 + 2 * Mp1 + 0.625 * e2up))
                                leff = Math.Min(leff1, leff2)

                                Mpl = (0.25 * leff * (tf ^ 2) * basedata.fy / 1100)
                                Btrd = (1.26 * fub * Ab / 1.25)

                                mode1 = (4 * Mpl) / l2
                                mode2 = ((2 * Mpl) + Btrd) / (l1 + l2)
                                mode3 = (Btrd)
                                Dim Mrd_1 As Double = Math.Min(Math.Min(mode1, mode2), mode3)

                                ' Bolt group resistance from extension row capacity. Example: 5
                                ' bolts per row with RowsUp + RowsBeside + RowsBelow = 4 give 5 *
                                ' CInt(3.2) * Mrd_1 = 15 * Mrd_1.
                                Dim Mrd_4 = columns * CInt((basedata.RowsUp + basedata.RowsBeside + basedata.RowsBelow) * 0.8) * Mrd_1
                                ef_Rdb = Math.Min(Mrd_4, Mrd_2)
                                ' L1Mf spans the column depth plus both bolt-to-face distances,
                                ' and Zf is twice that.
                                Dim L1Mf = .Column.h + basedata.e2tonosup + basedata.e2below
                                Dim Zf = (2 * L1Mf)


                                ' Eccentricity of the load in mm. Example: My = 50 and N = 200
                                ' give 250.
                                Dim YF As Double = 1000 * [My] / N
                                ' Resistance reduced by the ratio of lever arm to eccentricity.
                                ' Abs keeps the sign of N from flipping the result.
                                Ft_Rd = Math.Abs(((ef_Rdb * Zf) / ((L1Mf / YF) + 1)))

                                ' MinArea, Minfub and Minthick start at 0, but Minctgorias is
                                ' False on the first pass. The first passing candidate is stored
                                ' and the GoTo ends the search.
                                If 1.1 * Ft_Rd / 1000 > [My] And (Not Minctgorias Or Math.Abs(MinArea - H * B) < 15 And fub = Minfub And tf = Minthick) Then
                                    basedata.CopyTo(data.BasePlate)
                                    Minctgorias = True
                                    If H * B < MinArea Then MinArea = H * B
                                    If fub < Minfub Then Minfub = fub
                                    If tf < Minthick Then Minthick = tf
                                    .Bolts = ConvertToIXLATOTypes.GetBolt(bolt.Type, bolt.Quality)
                                    .BasePlate.thickness = Math.Round(tf)
                                    ' Height and width snap to multiples of 10 through CInt, so
                                    ' 505 becomes 500 with CInt's rounding of 50.5.
                                    .BasePlate.height = CDbl(Math.Round(CInt(H / 10) * 10))
                                    .BasePlate.width = CDbl(Math.Round(CInt(B / 10) * 10))
                                    .BasePlate.hcolumn = .Column.h
                                    .BasePlate.tfcolumn = .Column.tf
                                    .BasePlate.bcolumn = .Column.b
                                    ' At least 2. B = 350 and d0 = 22 store 4.
                                    Dim Columns1 = Math.Max(CInt((B - 3 * d0) / (3 * d0)), 2)
                                    .BasePlate.SymmetricHor = True
                                    .BasePlate.SymmetricVer = True
                                    .BasePlate.e1 = Math.Round(1.5 * d0, 0)
                                    .BasePlate.e1tonos = Math.Round(.BasePlate.e1)
                                    .BasePlate.e2up = Math.Round(1.2 * d0, 0)
                                    .BasePlate.e2tonosbelow = Math.Round(1.2 * d0, 0)
                                    .BasePlate.e2tonosup = Math.Round((.BasePlate.height - .Column.h) / 2 - .BasePlate.e2up, 0)
                                    .BasePlate.e2below = Math.Round(.BasePlate.e2tonosup, 0)
                                    .BasePlate.h_over = Math.Round((H - .Column.h) / 2, 0)
                                    .BasePlate.b_over = Math.Round((B - .Column.b) / 2, 0)


                                    ' At least one row beside the web. Example: (300 - 21.4) /
                                    ' 48.4 = 5.76 gives 6.
                                    If CInt((.Column.h - 2 * .Column.tf) / (2.2 * d0)) > 1 Then
                                        .BasePlate.RowsBeside = CInt((.Column.h - 2 * .Column.tf) / (2.2 * d0))
                                    Else
                                        .BasePlate.RowsBeside = 1
                                    End If

                                    .BasePlate.ColumnsBeside = 2
                                    .BasePlate.ColumnsBelow = Columns1
                                    .BasePlate.ColumnsUp = Columns1

                                    If .BasePlate.RowsBeside = 1 Then
                                        .BasePlate.e2beside = Math.Round((.Column.h - 2 * .Column.tf) / 2, 0)
                                        .BasePlate.e2tonosbeside = Math.Round((.Column.h - 2 * .Column.tf) / 2, 0)
                                    Else
                                        .BasePlate.e2beside = Math.Round(1.2 * d0, 0)
                                        .BasePlate.e2tonosbeside = Math.Round(1.2 * d0, 0)
                                    End If


                                    GoTo exitfor
                                End If
                            Next
                        Next
                    Next
                End If
            Next
exitfor:
        End With

    End Sub

    ''' <summary>
    ''' Sizes a shear plate and bolts for force V. Each candidate's bolt shear, bearing and
    ''' net-section utilisations must all be at most 1. The first passing candidate in loop order is
    ''' written and the method exits at once; if none passes, only the symmetry flags are set.
    ''' </summary>
    Sub PredesignPlateWithBolts(ByVal Minwidth As Double, ByVal Maxwidth As Double, ByVal Minheight As Double, ByVal Maxheight As Double, ByVal fy As Double, ByVal fu As Double, ByVal V As Double, ByRef bolts As UILibrary.Boltvalues, ByRef plate As UILibrary.PlateBoltsValues)

        ' Only the magnitude of V matters.
        V = Math.Abs(V)
        'to fy einai se kN/m
        fy = fy / 1000
        ' fu is scaled like fy, so S275 values 275 and 430 become 0.275 and 0.43.
        fu = fu / 1000

        Dim Minbolts As Integer = 100
        Dim MinBolt As Integer = 100

        Dim Es1, Es2, e1, e2, bp, Ft_Rd As Double
        Dim i As Integer
        Dim fi As Double
        Dim Minctgorias As Boolean
        ' Very negative start so any first sum beats it.
        Dim MinK As Double = -10 ^ 10

        Dim row As Integer
        Dim column As Integer
        Dim h As Double
        Dim b As Double
        Dim bolt As BoltTypeAndQualities


        plate.SymmetricHor = True
        plate.SymmetricVer = True


        ' Width varies slowest, so the narrowest plate that passes wins, then the lowest height,
        ' the earliest layout, the thinnest plate and the earliest bolt.
        For b = Minwidth To Maxwidth Step 5
            For h = Minheight To Maxheight Step 5
                For i = 0 To RowsAndColumnsMatrix.GetLength(0) - 1
                    row = RowsAndColumnsMatrix(i, 0)
                    column = RowsAndColumnsMatrix(i, 1)
                    ' Thicknesses 5, 7 and so on up to 19.
                    For fi = 5 To 20 Step 2
                        For Each bolt In BoltsTypeAndQualitiesMatrix
                            Dim dw As Double = CInt(bolt.Type.Remove(0, 1))
                            Dim BoltQuality = bolt.Quality
                            Dim issatisfy As Boolean = True
                            Dim fub = CDbl(BoltQuality.Substring(0, BoltQuality.IndexOf("."))) / 10
                            Dim fyb = (CDbl(BoltQuality.Substring(BoltQuality.IndexOf(".") + 1, BoltQuality.Length - BoltQuality.IndexOf(".") - 1)) / 10) * fub
                            Dim d0, tp1 As Double
                            If dw = 12 Then
                                d0 = dw + 1
                            ElseIf dw >= 16 And dw <= 24 Then
                                d0 = dw + 2
                            Else
                                d0 = dw + 3
                            End If

                            ' tp1 is the vertical edge distance, e1 the horizontal edge distance,
                            ' bp the minimum row pitch and e2 the minimum column spacing. For d0 =
                            ' 22 these are 26 after rounding, 33 after rounding, 48.4 and 66.
                            tp1 = (1.2) * d0
                            e1 = (1.5) * d0
                            bp = (2.2) * d0
                            e2 = (3.0) * d0

                            e1 = Math.Round(e1, 0)
                            tp1 = Math.Round(tp1, 0)

                            Dim Es3 As Double = 0

                            ' Fit check at minimum spacings: M20 (d0 = 22) in three rows needs 2 *
                            ' 26 + 2 * 48.4 = 148.8 mm of height.
                            If 2 * tp1 + (row - 1) * bp > h Then issatisfy = False
                            If 2 * e1 + (column - 1) * e2 > b Then issatisfy = False
                            ' Rows are spread evenly over the height. The pitch may not exceed
                            ' min(14 * (fi - 3), 200); for fi = 7 that is 56, and for fi = 5 it is
                            ' 28, which every multi-row layout exceeds.
                            If row > 1 Then
                                bp = (h - 2 * tp1) / (row - 1)
                                If ((bp > Math.Min(14 * (fi - 3), 200))) Then issatisfy = False
                            Else
                                ' With one row, the huge pitch drops out of the bearing factor and
                                ' the row sits at mid-height.
                                bp = 10 ^ 10
                                tp1 = h / 2
                            End If

                            If column > 1 Then
                                e2 = ((b - 2 * e1) / (column - 1))
                                If ((e2 > Math.Min(14 * (fi - 3), 200))) Then issatisfy = False
                            Else
                                e2 = 10 ^ 10
                                e1 = b / 2
                            End If

                            ' Bolt shear utilisation. Example: V = 100 with two M20 8.8 bolts
                            ' gives 100 / (2 * 0.48 * 0.8... per bolt 0.6 * 0.8 * 314.16 / 1.25 =
                            ' 120.6), so 100 / 241.3 = 0.41.
                            Es3 = V / ((row * column) * 0.6D * fub * Math.PI * dw ^ 2 / 4 / 1.25)

                            ' Bearing factor. Example: tp1 = 26, d0 = 22, bp = 98, fub = 0.8 and
                            ' fu = 0.43 give min(0.394, 1.235, 1.86, 1) = 0.394.
                            Es1 = Math.Min(Math.Min((tp1) / (3 * d0), (bp / (3 * d0) - 0.25)), Math.Min((fub / fu), 1))

                            Es2 = V / ((row * column) * 2.5D * Es1 * fu * dw * fi / 1.25)

                            ' Net lengths times thickness after subtracting one edge distance and
                            ' the holes.
                            Dim b1 = (b - e1 - column * d0) * fi
                            Dim h1 = (h - tp1 - row * d0) * fi

                            ' Utilisation against combined net tension on the width and shear on
                            ' the height.
                            Dim vFt_Rd = V / (fu * b1 / 1.25 + fy * h1 / (Math.Sqrt(3) * 1.1))

                            Dim istrue As Boolean = True

                            ' The sum of the three utilisations is used only as the ranking value
                            ' in the acceptance test.
                            If Es3 <= 1 And Es2 <= 1 And vFt_Rd <= 1 Then
                                Ft_Rd = Es3 + Es2 + vFt_Rd
                            Else
                                istrue = False
                            End If
                            ' MinBolt is lowered only by a layout that passes the checks, so dw =
                            ' MinBolt holds for the smallest passing diameter seen so far.
                            If issatisfy And istrue And dw < MinBolt Then MinBolt = CInt(dw)

                            ' The first passing candidate always sets MinBolt to its own diameter
                            ' on the previous line, so it is accepted here, and every path below
                            ' exits the method.
                            If issatisfy And Ft_Rd > MinK And istrue And dw = MinBolt And (row * column = Minbolts Or Not Minctgorias) Then
                                Minctgorias = True
                                If (row * column) < Minbolts Then Minbolts = (row * column)
                                MinK = Ft_Rd

                                bolts.Type = "M" & dw.ToString
                                bolts.Quality = BoltQuality
                                plate.e1 = Math.Round(e1, 0)
                                plate.e1tonos = Math.Round(e1, 0)
                                plate.e2 = Math.Round(tp1, 0)
                                plate.e2tonos = Math.Round(tp1, 0)
                                plate.Rows = row
                                plate.Columns = column
                                plate.thickness = Math.Round(fi, 0)
                                plate.width = b
                                plate.height = h
                                ' Stored in the divided form, for example 0.275, unlike the
                                ' end-plate methods that store 275.
                                plate.fy = fy
                                plate.fu = fu

                                ' The Select Case only adds the steel name. Every branch and the
                                ' line after it exit, so the first accepted candidate is final.
                                Select Case plate.fy
                                    Case 0.235
                                        plate.SteelQuality = "S235"
                                        Exit Sub
                                    Case 0.275
                                        plate.SteelQuality = "S275"
                                        Exit Sub
                                    Case 0.355
                                        plate.SteelQuality = "S355"
                                        Exit Sub
                                End Select
                                Exit Sub

                            End If
                        Next

                    Next
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' 27 bolt entries, all filled by FillBoltsTypeAndQualitiesMatrix. Entries have a Nothing Type
    ''' until then, and bolt.Type.Remove would throw.
    ''' </summary>
    Public BoltsTypeAndQualitiesMatrix(0 To 26) As BoltTypeAndQualities
    ''' <summary>
    ''' Seven (rows, columns) layouts for PredesignPlateWithBolts, row 0 holding rows and row 1
    ''' holding columns.
    ''' </summary>
    Public RowsAndColumnsMatrix(0 To 6, 0 To 1) As Integer
    ''' <summary>
    ''' Entry order is search order. Lower grades of M12 and M16 come first, then M20 to M30, and
    ''' the higher M12 and M16 grades last, so a search tries all other sizes before those.
    ''' </summary>
    Sub FillBoltsTypeAndQualitiesMatrix()

        Dim i As Integer = 0
        Dim bolttypeandqualities As BoltTypeAndQualities

        bolttypeandqualities.Type = "M12"
        bolttypeandqualities.Quality = "4.6"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M12"
        bolttypeandqualities.Quality = "5.6"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M16"
        bolttypeandqualities.Quality = "4.6"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M16"
        bolttypeandqualities.Quality = "5.6"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M20"
        bolttypeandqualities.Quality = "4.6"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M20"
        bolttypeandqualities.Quality = "5.6"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M20"
        bolttypeandqualities.Quality = "6.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M20"
        bolttypeandqualities.Quality = "8.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M20"
        bolttypeandqualities.Quality = "10.9"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M22"
        bolttypeandqualities.Quality = "6.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M22"
        bolttypeandqualities.Quality = "8.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M22"
        bolttypeandqualities.Quality = "10.9"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M24"
        bolttypeandqualities.Quality = "6.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M24"
        bolttypeandqualities.Quality = "8.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M24"
        bolttypeandqualities.Quality = "10.9"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M27"
        bolttypeandqualities.Quality = "6.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M27"
        bolttypeandqualities.Quality = "8.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M27"
        bolttypeandqualities.Quality = "10.9"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M30"
        bolttypeandqualities.Quality = "6.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M30"
        bolttypeandqualities.Quality = "8.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M30"
        bolttypeandqualities.Quality = "10.9"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        ' Higher M12 and M16 grades go at the end of the list, so each search reaches them only
        ' after trying every larger bolt in the same loop pass.
        bolttypeandqualities.Type = "M12"
        bolttypeandqualities.Quality = "6.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M12"
        bolttypeandqualities.Quality = "8.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M12"
        bolttypeandqualities.Quality = "10.9"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M16"
        bolttypeandqualities.Quality = "6.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M16"
        bolttypeandqualities.Quality = "8.8"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

        bolttypeandqualities.Type = "M16"
        bolttypeandqualities.Quality = "10.9"
        BoltsTypeAndQualitiesMatrix(i) = bolttypeandqualities
        i += 1

    End Sub

    ''' <summary>
    ''' Layouts run from single-column layouts of 2 to 4 rows to a 3 by 3 grid, so
    ''' PredesignPlateWithBolts tries a single column of bolts before two or three columns.
    ''' </summary>
    Sub FillRowsAndColumnsMatrix()

        Dim i As Integer
        i = 0

        RowsAndColumnsMatrix(i, 0) = 2
        RowsAndColumnsMatrix(i, 1) = 1
        i += 1

        RowsAndColumnsMatrix(i, 0) = 3
        RowsAndColumnsMatrix(i, 1) = 1
        i += 1

        RowsAndColumnsMatrix(i, 0) = 4
        RowsAndColumnsMatrix(i, 1) = 1
        i += 1

        RowsAndColumnsMatrix(i, 0) = 1
        RowsAndColumnsMatrix(i, 1) = 2
        i += 1

        RowsAndColumnsMatrix(i, 0) = 2
        RowsAndColumnsMatrix(i, 1) = 2
        i += 1

        RowsAndColumnsMatrix(i, 0) = 3
        RowsAndColumnsMatrix(i, 1) = 2
        i += 1

        RowsAndColumnsMatrix(i, 0) = 3
        RowsAndColumnsMatrix(i, 1) = 3
        i += 1

    End Sub

End Class
