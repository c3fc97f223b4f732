' Stand-in for VisionAPI (the maker's own library, not to be had): RectangleD, the map bounds that
' ctlMapFileViewer reports, in degrees (Left/Right = longitudes, Top/Bottom = latitudes).
Namespace VisionAPI

    Public Structure RectangleD
        Public Left As Double
        Public Right As Double
        Public Top As Double
        Public Bottom As Double
    End Structure

End Namespace
