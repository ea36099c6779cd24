''' <summary>
''' Tab page frmImageProperties opens on (TabMode); the values are the tab indexes.
''' </summary>
Friend Enum eSection As Short
    ImageInfo = 0
    IPTC = 1
    GPSTag = 2
End Enum
