''' <summary>
''' The section picture: slab, deck ribs and steel section of the current station, with its
''' stress diagram beside them to the same depth scale.
''' </summary>
Partial Class BeamSectionResults
    ''' <summary>
    ''' Draws into PictureBox1 the slab at the effective width of station CurrentBeff, the deck's ribs
    ''' under a composite slab, the steel section, and the stress diagram of the last CreateGraph.
    ''' Depth z runs down from the slab top, as in the PlotData points (z, σ).
    ''' </summary>
    Public Sub Draw(ByVal deckType As String)
        If beam Is Nothing Then Exit Sub
        type = deckType
        Me.DeckType = deckType
        PointsToPlot = _Points
        ElasticAnalysis = beam.Beam.AnalysisParams.ElasticAnalysis
        Dim s As BeamSectionGeometry = beam.BeamSectionGeometry
        Dim dk As DeckSectionGeometry = s.DeckSection
        Dim beff As Double = s.beff
        If beam.Beam.beff IsNot Nothing AndAlso CurrentBeff < beam.Beam.beff.Length Then beff = beam.Beam.beff(CurrentBeff)
        Dim bmp As New Bitmap(Math.Max(PictureBox1.Width, 1), Math.Max(PictureBox1.Height, 1))
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.Clear(Color.White)
        ' The section takes the left 60% of the picture and the diagram the rest; depth fills 90%.
        _z0 = 0.05 * bmp.Height
        Dim sy As Double = 0.9 * bmp.Height / (s.d + dk.hp + s.h)
        Dim sx As Double = 0.55 * bmp.Width / Math.Max(beff, s.bfo)
        Dim xc As Double = 0.3 * bmp.Width
        Dim At As Func(Of Double, Double, PointF) = Function(x, z) New PointF(CSng(xc + x * sx), CSng(_z0 + z * sy))
        g.FillPolygon(Brushes.LightGray, {At(-beff / 2, 0), At(beff / 2, 0), At(beff / 2, s.d), At(-beff / 2, s.d)})
        ' One rib of concrete: top opening bo at the slab, bottom width bb on the flange.
        DeckSectionPoints = New PointF() {New PointF(-dk.bo / 2, s.d), New PointF(dk.bo / 2, s.d), New PointF(dk.bb / 2, s.d + dk.hp), New PointF(-dk.bb / 2, s.d + dk.hp)}
        Dim pitch As Double = dk.bo + dk.ba
        If pitch > 0 And beam.Beam.SlabSection.CompositeSlab Then
            For x As Double = -Math.Floor(beff / 2 / pitch) * pitch To beff / 2 Step pitch
                Dim rib(3) As PointF
                For i As Integer = 0 To 3
                    rib(i) = At(x + DeckSectionPoints(i).X, DeckSectionPoints(i).Y)
                Next
                g.FillPolygon(Brushes.LightGray, rib)
                g.DrawPolygon(Pens.Navy, rib)
            Next
        End If
        Dim zt As Double = s.d + dk.hp
        g.FillPolygon(Brushes.SteelBlue, {At(-s.bfo / 2, zt), At(s.bfo / 2, zt), At(s.bfo / 2, zt + s.tfo), At(s.tw / 2, zt + s.tfo), At(s.tw / 2, zt + s.h - s.tfu), At(s.bfu / 2, zt + s.h - s.tfu), _
                                          At(s.bfu / 2, zt + s.h), At(-s.bfu / 2, zt + s.h), At(-s.bfu / 2, zt + s.h - s.tfu), At(-s.tw / 2, zt + s.h - s.tfu), At(-s.tw / 2, zt + s.tfo), At(-s.bfo / 2, zt + s.tfo)})
        ' The diagram: σ across a vertical axis at 80% of the width, compression to the right as in
        ' the chart, to the same depth scale.
        If PointsToPlot IsNot Nothing AndAlso PointsToPlot.Count > 1 Then
            Dim smax As Double = 0
            For Each p As PointF In PointsToPlot
                smax = Math.Max(smax, Math.Abs(p.Y))
            Next
            If smax = 0 Then smax = 1
            Dim x0 As Single = CSng(0.8 * bmp.Width)
            Dim ss As Double = 0.18 * bmp.Width / smax
            Dim line(PointsToPlot.Count - 1) As PointF
            For i As Integer = 0 To PointsToPlot.Count - 1
                Dim p As PointF = CType(PointsToPlot(i), PointF)
                line(i) = New PointF(CSng(x0 - p.Y * ss), CSng(_z0 + p.X * sy))
                g.DrawLine(Pens.LightBlue, x0, line(i).Y, line(i).X, line(i).Y)
            Next
            g.DrawLines(Pens.Blue, line)
            g.DrawLine(Pens.Black, x0, CSng(_z0), x0, CSng(_z0 + (zt + s.h) * sy))
        End If
        Dim caption As String = If(ElasticAnalysis, "Elastic", "Plastic")
        If My.Application.Culture.TwoLetterISOLanguageName = "el" Then caption = If(ElasticAnalysis, "Ελαστική", "Πλαστική")
        g.DrawString(caption & " - " & deckType, Me.Font, Brushes.Black, 2, 2)
        g.Dispose()
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        PictureBox1.Image = bmp
    End Sub
End Class
