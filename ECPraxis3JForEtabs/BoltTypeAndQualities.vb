''' <summary>
''' Pairs a bolt type with a quality, both stored as plain strings.
''' </summary>
Public Structure BoltTypeAndQualities
    Public Type As String
    Public Quality As String
End Structure
