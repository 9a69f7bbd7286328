''' <summary>
''' Six asset kinds, numbered implicitly from 0 (Well) to 5 (Country).
''' </summary>
Public Enum ftAssetType
    Well
    Reservoir
    Platform
    Field
    Lease
    Country
End Enum
