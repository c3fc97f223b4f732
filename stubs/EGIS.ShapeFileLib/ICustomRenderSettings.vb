' Stand-in for EGIS.ShapeFileLib, the EGIS map library that cannot be had: per-record colours and
' choices a program can give a shapefile layer through RenderSettings.CustomRenderSettings.
' Record numbers run from 0 to the record count less one, in file order.
Imports System.Drawing

Namespace EGIS.ShapeFileLib

    Public Interface ICustomRenderSettings
        Function GetRecordFillColor(recordNumber As Integer) As Color
        Function GetRecordOutlineColor(recordNumber As Integer) As Color
        Function GetRecordFontColor(recordNumber As Integer) As Color
        Function GetRecordImageSymbol(recordNumber As Integer) As Image
        Function GetRecordToolTip(recordNumber As Integer) As String
        ''' <summary>False leaves the record off the map.</summary>
        Function RenderShape(recordNumber As Integer) As Boolean
        ReadOnly Property UseCustomImageSymbols As Boolean
        ReadOnly Property UseCustomTooltips As Boolean
    End Interface

End Namespace
