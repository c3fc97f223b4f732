' Stand-in for EGIS.ShapeFileLib, the EGIS map library that cannot be had: how one shapefile layer
' is drawn, and its attribute table. The map control uses the colours, FillInterior, PointSize and
' CustomRenderSettings; the label and tooltip settings are kept as set, since the stand-in draws no
' labels, tooltips or symbols.
Imports System.Drawing

Namespace EGIS.ShapeFileLib

    Public Class RenderSettings
        Private ReadOnly dbf As DbfReader

        Friend Sub New(dbf As DbfReader)
            Me.dbf = dbf
        End Sub

        ''' <summary>The layer's attribute table (its .dbf file).</summary>
        Public ReadOnly Property DbfReader As DbfReader
            Get
                Return dbf
            End Get
        End Property

        ''' <summary>Per-record colours; Nothing draws every record with the colours below.</summary>
        Public Property CustomRenderSettings As ICustomRenderSettings
        Public Property FieldName As String = ""
        Public Property ToolTipFieldName As String = ""
        Public Property Font As Font = SystemFonts.DefaultFont
        Public Property FontColor As Color = Color.Black
        Public Property FillColor As Color = Color.White
        Public Property FillInterior As Boolean = True
        Public Property OutlineColor As Color = Color.Black
        ''' <summary>Diameter in pixels of a point record's marker.</summary>
        Public Property PointSize As Integer = 5

        ''' <summary>The layer's image symbol for point records: none is ever set, so Nothing.</summary>
        Public Function GetImageSymbol() As Image
            Return Nothing
        End Function
    End Class

End Namespace
