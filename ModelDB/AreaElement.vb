''' <summary>
''' The section type of an area: the type of its section in [Area Section Properties].
''' </summary>
Public Enum eAreaElementSectionType
    Decking = 1
    Slab = 2
    Wall = 3
End Enum

''' <summary>
''' An area whose section is no deck, slab or wall section (as ETABS's NONE) only stiffens the model.
''' </summary>
Public Enum SectionTypes
    Stiffener = 0
End Enum

''' <summary>
''' One floor, ramp or wall of a story, read from the ETABS area tables.
''' </summary>
<Serializable()> Public Class AreaElement
    Public Story As String
    Public Area As String
    Public AreaType As String
    Public Section As String
    Public SectionType As eAreaElementSectionType
    Public Diaphragm As String
    Public LocalAxis As Double
    Public ObjectArea, Perimeter, CentroidX, CentroidY, CentroidZ, PolarInertia As Double
    Public NumCorners As Integer
    ''' <summary>
    ''' The corner nodes, in the order of the connectivity table.
    ''' </summary>
    Public NodesList As New ArrayList
    ''' <summary>
    ''' The corners as Single() {X, Y, Z}, for drawing.
    ''' </summary>
    Public PointsList As New ArrayList
    ''' <summary>
    ''' Indexes in Model.LinearMemberList of the beams lying on this area.
    ''' </summary>
    Public BeamList As New ArrayList
    Public SlabGeometry As New ZalneLix.SlabSectionGeometry
    Public DeckGeometry As ZalneLix.DeckSectionGeometry
    Public IsSelected As Boolean

    ''' <summary>
    ''' Reads the area areaLabel of the story storyName. areaType ("Floor", "Ramp" or "Wall") names
    ''' the connectivity table; without one the area gets no corners.
    ''' </summary>
    Public Sub SetData(ByVal stories As ArrayList, ByVal storyName As String, ByVal areaLabel As String, ByVal areaType As String, ByVal hasConnectivityTable As Boolean, ByVal cn As ADODB.Connection)
        Dim dbRdr As dbReader, row(,) As Object
        Story = storyName
        Area = areaLabel
        Me.AreaType = areaType

        dbRdr = New dbReader(cn, "SELECT Section, Diaphragm, LocalAxis, ObjectArea, Perimeter, CentroidX, CentroidY, CentroidZ, PolarInertia FROM [Area Assignments Summary] WHERE Story=? AND Area=?", storyName, areaLabel)
        dbRdr.Open()
        row = dbRdr.GetTable()
        dbRdr.Close()
        If Not row Is Nothing Then
            Section = CStr(row(0, 0))
            Diaphragm = CStr(row(0, 1))
            LocalAxis = CDbl(row(0, 2))
            ObjectArea = CDbl(row(0, 3))
            Perimeter = CDbl(row(0, 4))
            CentroidX = CDbl(row(0, 5))
            CentroidY = CDbl(row(0, 6))
            CentroidZ = CDbl(row(0, 7))
            PolarInertia = CDbl(row(0, 8))
        End If

        If hasConnectivityTable Then
            ' Rows are {label, NumPoints, Point1, Point2, ...}, one per label for all stories.
            dbRdr = New dbReader(cn, "SELECT * FROM [" & areaType & " Connectivity Data] WHERE [" & areaType & "]=?", areaLabel)
            dbRdr.Open()
            row = dbRdr.GetTable()
            dbRdr.Close()
            If Not row Is Nothing Then
                NumCorners = CInt(row(0, 1))
                For i As Integer = 0 To NumCorners - 1
                    Dim nd As New Node
                    ' A ramp or wall runs down to the story below: its second half of points lies there.
                    nd.SetAreaData(stories, storyName, CStr(row(0, i + 2)), areaType <> "Floor" And i >= NumCorners / 2, cn)
                    NodesList.Add(nd)
                    PointsList.Add(New Single() {nd.X, nd.Y, nd.Z})
                Next
            End If
        End If

        ' Section dimensions in m; the composite-beam geometry takes them in cm.
        dbRdr = New dbReader(cn, "SELECT Type, Thickness, DeckType, RibDepth, RibWidthTop, RibWidthBot, RibSpacing, ShearThick FROM [Area Section Properties] WHERE Section=?", Section)
        dbRdr.Open()
        row = dbRdr.GetTable()
        dbRdr.Close()
        If row Is Nothing Then
            SectionType = SectionTypes.Stiffener
            Exit Sub
        End If
        Select Case CStr(row(0, 0))
            Case "Deck"
                SectionType = eAreaElementSectionType.Decking
                SlabGeometry.d = CDbl(row(0, 1)) * 100
                SlabGeometry.CompositeSlab = CStr(row(0, 2)) = "Filled"
                DeckGeometry = New ZalneLix.DeckSectionGeometry(CDbl(row(0, 4)) * 100, (CDbl(row(0, 6)) - CDbl(row(0, 5))) * 100, CDbl(row(0, 5)) * 100, CDbl(row(0, 3)) * 100, CDbl(row(0, 7)) * 100, ZalneLix.DeckType.Floor)
            Case "Slab"
                SectionType = eAreaElementSectionType.Slab
                SlabGeometry.d = CDbl(row(0, 1)) * 100
                SlabGeometry.CompositeSlab = False
            Case "Wall"
                SectionType = eAreaElementSectionType.Wall
        End Select
    End Sub
End Class
