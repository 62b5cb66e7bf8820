''' <summary>
''' Serializable record of a station number, load number, point list and file name.
''' </summary>
<Serializable()> _
Public Class PlotData
    Public Station As Integer
    Public Load As Integer
    Public Points As New ArrayList
    Public FiLeName As String

End Class
