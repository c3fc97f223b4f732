' Stand-in for EGIS.ShapeFileLib, the EGIS map library that cannot be had: lets the stand-in map
' control (EGIS.Controls.SFMap) read and paint a loaded shapefile through members kept out of the
' public surface.
Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("EGIS.Controls")>
