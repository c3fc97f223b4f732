' Stand-in for EGIS.ShapeFileLib, the EGIS map library that cannot be had: how smoothly the map
' control draws (Low draws without anti-aliasing, High and Auto with it).
Namespace EGIS.ShapeFileLib

    Public Enum RenderQuality
        Low = 0
        High = 1
        Auto = 2
    End Enum

End Namespace
