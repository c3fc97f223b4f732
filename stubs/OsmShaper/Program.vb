' Stand-in for OsmShaper\osmshaper.exe, the outside converter that Open Source Map starts for an .osm
' file (frmVision.MapSourcesAndLogLoading.vb ProcessOSMFile): osmshaper.exe "<file.osm>" "<map folder>". It reads the .osm
' with OsmSharp and writes each open way as a line into roads.shp in the map folder, with the two
' fields the program reads: "Name" (its labels) and "type" (the way's highway, railway or waterway
' value, which RoadTypeCustomRenderSettings colours by). Closed ways (areas) are left out; writing is
' handed on to NetTopologySuite.IO.Esri.Shapefile.
Imports System.IO
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf.Fields
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers
Imports OsmSharp
Imports OsmSharp.Streams

Namespace OsmShaper

    Public Module Program

        Public Function Main(args As String()) As Integer
            If args.Length <> 2 Then
                Console.Error.WriteLine("usage: osmshaper.exe <file.osm> <map folder>")
                Return 1
            End If
            ' An .osm file lists its nodes before the ways that use them.
            Dim nodes As New Dictionary(Of Long, Coordinate)
            Dim factory As New GeometryFactory()
            Dim options As New ShapefileWriterOptions(ShapeType.PolyLine, New DbfCharacterField("Name", 100), New DbfCharacterField("type", 30))
            Using input As Stream = File.OpenRead(args(0)), source As New XmlOsmStreamSource(input),
                  writer As ShapefileWriter = Shapefile.OpenWrite(Path.Combine(args(1), "roads.shp"), options)
                For Each item As OsmGeo In source
                    Dim node As Node = TryCast(item, Node)
                    If node IsNot Nothing AndAlso node.Latitude.HasValue AndAlso node.Longitude.HasValue Then
                        nodes(node.Id.Value) = New Coordinate(node.Longitude.Value, node.Latitude.Value)
                    End If
                    Dim way As Way = TryCast(item, Way)
                    If way Is Nothing OrElse way.Nodes Is Nothing OrElse way.Nodes.Length < 2 OrElse way.Nodes(0) = way.Nodes(way.Nodes.Length - 1) Then Continue For
                    ' Nodes outside the extract are not in the file; the line joins those that are.
                    Dim points As Coordinate() = way.Nodes.Where(Function(id) nodes.ContainsKey(id)).Select(Function(id) nodes(id)).ToArray()
                    If points.Length < 2 Then Continue For
                    writer.Geometry = factory.CreateLineString(points)
                    writer.Fields(0).Value = Tag(way, "name")
                    writer.Fields(1).Value = Tag(way, "highway", "railway", "waterway")
                    writer.Write()
                Next
            End Using
            Return 0
        End Function

        ' The value of the first of the keys that the way has, or "" (longer values are cut to the field).
        Private Function Tag(way As Way, ParamArray keys As String()) As String
            Dim value As String = Nothing
            For Each key As String In keys
                If way.Tags IsNot Nothing AndAlso way.Tags.TryGetValue(key, value) Then Return value
            Next
            Return ""
        End Function

    End Module

End Namespace
