''' <summary>
''' The frame section of one member (dimensions and properties in m), read from the ETABS frame
''' section tables.
''' </summary>
<Serializable()> Public Class Section
    ''' <summary>
    ''' Values are the drawing codes of the section shapes in CustomOpenGL.
    ''' </summary>
    Public Enum SectionShape
        I_Section = 1
        CISquare = 1
        TubeRect = 2
        Pipe = 3
        Channel = 4
        ISOAngle = 5
        DoubleChannel = 6
        TWOAngle = 7
    End Enum

    Public Name, Material As String
    Public Shape As SectionShape
    Public h, bfo, tfo, bfu, tfu, tw As Double
    Public Area, TorsionConst, I33, I22, A2, A3, S33, S22, Z33, Z22, R33, R22 As Double
    ''' <summary>
    ''' True for a section not taken from a section file (a built-up, welded section).
    ''' </summary>
    Public Welded As Boolean

    Private Const SelectSql As String = "SELECT P.SectionName, P.Material, P.Shape, P.t3, P.t2, P.tf, P.tw, P.t2b, P.tfb, P.Area, P.TorsConst, P.I33, P.I22, P.AS2, P.AS3, P.S33, P.S22, P.Z33, P.Z22, P.R33, P.R22, P.FromFile " & _
        "FROM [Frame Section Assignments] AS A, [Frame Section Properties] AS P WHERE A.Story=? AND A.Line=? AND P.SectionName=A.AnalysisSect"

    ''' <summary>
    ''' Reads the analysis section assigned to the member lmLabel on lmStory. Without a row every
    ''' value stays unset.
    ''' </summary>
    Public Sub SetData(ByVal lmStory As Story, ByVal lmLabel As String, ByVal cn As ADODB.Connection)
        Dim dbRdr As New dbReader(cn, SelectSql, lmStory.Name, lmLabel)
        dbRdr.Open()
        Dim row(,) As Object = dbRdr.GetTable()
        dbRdr.Close()
        If row Is Nothing Then Exit Sub

        Name = CStr(row(0, 0))
        Material = CStr(row(0, 1))
        Select Case CStr(row(0, 2))
            Case "I/Wide Flange"
                Shape = SectionShape.I_Section
            Case "Box/Tube"
                Shape = SectionShape.TubeRect
            Case "Pipe"
                Shape = SectionShape.Pipe
            Case "Channel"
                Shape = SectionShape.Channel
            Case "Angle"
                Shape = SectionShape.ISOAngle
            Case "Double Channel"
                Shape = SectionShape.DoubleChannel
            Case "Double Angle"
                Shape = SectionShape.TWOAngle
        End Select
        h = CDbl(row(0, 3))
        bfo = CDbl(row(0, 4))
        tfo = CDbl(row(0, 5))
        tw = CDbl(row(0, 6))
        bfu = CDbl(row(0, 7))
        tfu = CDbl(row(0, 8))
        Area = CDbl(row(0, 9))
        TorsionConst = CDbl(row(0, 10))
        I33 = CDbl(row(0, 11))
        I22 = CDbl(row(0, 12))
        A2 = CDbl(row(0, 13))
        A3 = CDbl(row(0, 14))
        S33 = CDbl(row(0, 15))
        S22 = CDbl(row(0, 16))
        Z33 = CDbl(row(0, 17))
        Z22 = CDbl(row(0, 18))
        R33 = CDbl(row(0, 19))
        R22 = CDbl(row(0, 20))
        Welded = CStr(row(0, 21)) <> "Yes"
    End Sub
End Class
