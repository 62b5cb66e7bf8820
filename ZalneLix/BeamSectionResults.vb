' A Windows form that draws a stress distribution with ZedGraph beside a picture box. CreateGraph
' plots the given points and keeps a copy in _Points. Once type is set, the Resize handler splits
' the width between the two controls, replots from that copy and calls Draw. Validated calls Draw
' whenever beam is set.
Imports ZedGraph
Public Class BeamSectionResults
    Public beam As CompositeBeam
    Public DeckType As String
    Private type As String
    Public PointsToPlot As ArrayList
    Private _Points As ArrayList
    Public CurrentBeff As Integer
    Private _z0 As Double
    Public ElasticAnalysis As Boolean = False
    Public DeckSectionPoints() As PointF
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Each PointF is plotted with Y as the horizontal stress value and X as the vertical depth.
    ''' Example: points (0,5), (20,-8), (40,3) give xmax 8 and ymax 40. The stress axis then spans
    ''' ±8.8 and depth runs from 0 to 40.
    ''' </summary>
    Public Sub CreateGraph(ByVal Points As ArrayList)
        ' Copies the list so later changes to the caller's list do not alter what a resize
        ' redraws.
        _Points = Points.Clone
        Me.zgc.GraphPane.CurveList.Clear()
        Dim i As Integer
        Dim pp As New PointPairList
        Dim xmax As Double = 0
        Dim ymax As Double = 0
        For i = 0 To Points.Count - 1
            Dim p As PointF = CType(Points(i), PointF)
            pp.Add(p.Y, p.X)
            If xmax < Math.Abs(p.Y) Then xmax = Math.Abs(p.Y)
            If ymax < Math.Abs(p.X) Then ymax = Math.Abs(p.X)
        Next
        ' An all-zero set would give a zero-width scale, so each maximum falls back to 1.
        If xmax = 0 Then xmax = 1
        If ymax = 0 Then ymax = 1

        Dim c As CurveItem = Me.zgc.GraphPane.AddCurve("Line", pp, Color.Blue, SymbolType.Default)

        If My.Application.Culture.TwoLetterISOLanguageName = "el" Then
            zgc.GraphPane.Title.Text = "Κατανομή τάσεων"
        Else
            zgc.GraphPane.Title.Text = "Stress distribution"
        End If
        zgc.GraphPane.TitleGap = 3
        With zgc.GraphPane.XAxis
            .MajorGrid.Color = Color.Red
            .MajorGrid.IsVisible = True
            .Scale.IsReverse = True
            .Scale.IsLabelsInside = True
            .Scale.Max = xmax * 1.1
            .Scale.Min = -xmax * 1.1
            .Cross = 0.0
            .Title.Text = "σ [kN/cm2]"
        End With
        With zgc.GraphPane.YAxis
            .MajorGrid.Color = Color.Red
            .MajorGrid.IsVisible = True
            ' The reversed scale puts depth 0 at the top, with larger z drawn lower.
            .Scale.IsReverse = True
            .Scale.Max = ymax
            .Scale.Min = 0
            .Cross = 0.0
            .Title.Text = "z [cm]"
        End With
        zgc.GraphPane.Legend.IsVisible = False
        zgc.GraphPane.Margin.Top = 0
        zgc.GraphPane.Margin.Bottom = 10
        zgc.AxisChange()
        zgc.Refresh()
    End Sub
    Private Sub BeamSectionResults_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        PictureBox1.BackColor = Color.White
        PictureBox1.Refresh()
        ' Widths follow a 440:460 split of a 910-pixel layout. At Width 910 the picture box gets
        ' 435 and the graph 455, placed 10 pixels to its right.
        PictureBox1.Width = 440 / 910 * Me.Width - 5
        zgc.Width = 460 / 910 * Me.Width - 5
        zgc.Location = New System.Drawing.Point(PictureBox1.Location.X + PictureBox1.Width + 10, PictureBox1.Location.Y)
        If type IsNot Nothing Then
            CreateGraph(_Points)
            Draw("Holorib")
        End If
        PictureBox1.Refresh()
    End Sub


    Private Sub BeamSectionResults_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        If beam Is Nothing Then Exit Sub
        Draw("Holorib")
    End Sub
End Class
