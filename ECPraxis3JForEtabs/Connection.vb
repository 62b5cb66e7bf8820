''' <summary>
''' Nine connection kinds with fixed values zero through eight, NotKnown last.
''' </summary>
Public Enum Connection
    BasePlate = 0
    EndPlateBeamColumn = 1
    BeamColumnDoubleCleat = 2
    BeamColumnPlate = 3
    BeamOnBeam = 4
    FlangeWebPlatesSplices = 5
    EndPlateSplices = 6
    Bracing = 7
    NotKnown = 8

End Enum
