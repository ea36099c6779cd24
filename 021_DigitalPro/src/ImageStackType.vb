''' <summary>
''' Three stack kinds with explicit underlying values 0, 1 and 2.
''' </summary>
Public Enum ImageStackType
    Panorama = 0
    HDR = 1
    Similar = 2
End Enum
