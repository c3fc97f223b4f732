' Stand-in for EGIS.ShapeFileLib, the EGIS map library that cannot be had: one shapefile layer
' (.shp with its .dbf). Reading is handed on to NetTopologySuite.IO.Esri.Shapefile: the whole file
' is read when the layer is loaded, its shapes are kept as lists of points in degrees and its
' attributes as text. The layer draws itself for the map control: each record's outline (lines,
' polygon rings, point markers), filled where FillInterior is set, in its RenderSettings colours.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports NetTopologySuite.Geometries
Imports Esri = NetTopologySuite.IO.Esri

Namespace EGIS.ShapeFileLib

    Public Class ShapeFile
        Private Enum ShapeKind
            Points
            Lines
            Polygons
        End Enum

        ''' <summary>One record: what it is, its bounds and its parts (rings, lines or points).</summary>
        Private Class ShapeRecord
            Public Kind As ShapeKind
            Public Bounds As RectangleD
            Public Parts As New List(Of PointD())
        End Class

        Private ReadOnly records As New List(Of ShapeRecord)
        Private ReadOnly settings As RenderSettings
        Private ReadOnly bounds As RectangleD

        ''' <summary>Reads the shapefile and its .dbf; throws when they cannot be read.</summary>
        Friend Sub New(path As String)
            Dim rows As New List(Of String())
            Dim fieldNames As String()
            ' Shapes are taken as stored, as EGIS draws them: a ring that passes through a point more
            ' than once (Import Base Stations writes such rings) is kept, not rejected.
            Dim options As New Esri.Shapefiles.Readers.ShapefileReaderOptions() With {.GeometryBuilderMode = Esri.Shapefiles.Readers.GeometryBuilderMode.IgnoreInvalidShapes}
            Using reader As Esri.Shapefiles.Readers.ShapefileReader = Esri.Shapefile.OpenRead(path, options)
                fieldNames = reader.Fields.Select(Function(f) f.Name).ToArray()
                Dim deleted As Boolean
                While reader.Read(deleted)
                    ' Deleted records keep their place, so record numbers match the .dbf rows, but
                    ' are not drawn.
                    records.Add(ToRecord(If(deleted, Nothing, reader.Geometry)))
                    rows.Add(reader.Fields.Select(Function(f) ToText(f.Value)).ToArray())
                End While
                Dim box As Envelope = reader.BoundingBox
                If box IsNot Nothing AndAlso Not box.IsNull Then bounds = ToRectangle(box)
            End Using
            settings = New RenderSettings(New DbfReader(fieldNames, rows))
        End Sub

        Public ReadOnly Property RenderSettings As RenderSettings
            Get
                Return settings
            End Get
        End Property

        ''' <summary>The bounds of the file's shapes in degrees, from the .shp header.</summary>
        Friend ReadOnly Property Extent As RectangleD
            Get
                Return bounds
            End Get
        End Property

        ''' <summary>
        ''' Draws the records that lie within visible (degrees); toPixel turns a point in degrees into
        ''' a pixel position.
        ''' </summary>
        Friend Sub Render(g As Graphics, visible As RectangleD, toPixel As Func(Of PointD, PointF))
            Dim custom As ICustomRenderSettings = settings.CustomRenderSettings
            For i As Integer = 0 To records.Count - 1
                Dim rec As ShapeRecord = records(i)
                If rec.Parts.Count = 0 OrElse Not Overlaps(rec.Bounds, visible) Then Continue For
                Dim fill As Color = settings.FillColor
                Dim outline As Color = settings.OutlineColor
                If custom IsNot Nothing Then
                    If Not custom.RenderShape(i) Then Continue For
                    fill = custom.GetRecordFillColor(i)
                    outline = custom.GetRecordOutlineColor(i)
                End If
                Using pen As New Pen(outline), brush As New SolidBrush(fill)
                    Select Case rec.Kind
                        Case ShapeKind.Points
                            Dim size As Single = Math.Max(1, settings.PointSize)
                            For Each part As PointD() In rec.Parts
                                For Each pt As PointD In part
                                    Dim p As PointF = toPixel(pt)
                                    Dim box As New RectangleF(p.X - size / 2, p.Y - size / 2, size, size)
                                    If settings.FillInterior Then g.FillEllipse(brush, box)
                                    g.DrawEllipse(pen, box)
                                Next
                            Next
                        Case ShapeKind.Lines
                            For Each part As PointD() In rec.Parts
                                If part.Length >= 2 Then g.DrawLines(pen, part.Select(toPixel).ToArray())
                            Next
                        Case ShapeKind.Polygons
                            ' All rings in one path, so holes stay empty when filled.
                            Using path As New GraphicsPath(FillMode.Alternate)
                                For Each part As PointD() In rec.Parts
                                    If part.Length >= 3 Then path.AddPolygon(part.Select(toPixel).ToArray())
                                Next
                                If settings.FillInterior Then g.FillPath(brush, path)
                                g.DrawPath(pen, path)
                            End Using
                    End Select
                End Using
            Next
        End Sub

        Private Shared Function ToRecord(geometry As Geometry) As ShapeRecord
            Dim rec As New ShapeRecord
            If geometry Is Nothing OrElse geometry.IsEmpty Then Return rec
            If TypeOf geometry Is NetTopologySuite.Geometries.Point OrElse TypeOf geometry Is MultiPoint Then
                rec.Kind = ShapeKind.Points
            ElseIf TypeOf geometry Is Polygon OrElse TypeOf geometry Is MultiPolygon Then
                rec.Kind = ShapeKind.Polygons
            Else
                rec.Kind = ShapeKind.Lines
            End If
            rec.Bounds = ToRectangle(geometry.EnvelopeInternal)
            AddParts(geometry, rec.Parts)
            Return rec
        End Function

        Private Shared Sub AddParts(geometry As Geometry, parts As List(Of PointD()))
            If geometry Is Nothing OrElse geometry.IsEmpty Then Return
            If TypeOf geometry Is Polygon Then
                Dim polygon As Polygon = DirectCast(geometry, Polygon)
                parts.Add(ToPoints(polygon.ExteriorRing.Coordinates))
                For Each ring As LineString In polygon.InteriorRings
                    parts.Add(ToPoints(ring.Coordinates))
                Next
            ElseIf TypeOf geometry Is GeometryCollection Then
                For i As Integer = 0 To geometry.NumGeometries - 1
                    AddParts(geometry.GetGeometryN(i), parts)
                Next
            Else
                parts.Add(ToPoints(geometry.Coordinates))
            End If
        End Sub

        Private Shared Function ToPoints(coordinates As Coordinate()) As PointD()
            Return coordinates.Select(Function(c) New PointD(c.X, c.Y)).ToArray()
        End Function

        Private Shared Function ToRectangle(box As Envelope) As RectangleD
            Dim r As RectangleD
            r.X = box.MinX
            r.Y = box.MinY
            r.Width = box.Width
            r.Height = box.Height
            Return r
        End Function

        Private Shared Function Overlaps(a As RectangleD, b As RectangleD) As Boolean
            Return a.Left <= b.Right AndAlso b.Left <= a.Right AndAlso a.Bottom <= b.Top AndAlso b.Bottom <= a.Top
        End Function

        Private Shared Function ToText(value As Object) As String
            If value Is Nothing Then Return ""
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
