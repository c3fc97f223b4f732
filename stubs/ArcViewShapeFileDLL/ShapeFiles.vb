' Stand-in for ArcViewShapeFileDLL (the ArcView shapefile writer used by Import Base Stations,
' frmImportBS.vb): OpenShape starts a new shapefile, ShapeFields holds the attribute columns and the
' current record's values, Vertices collects the current shape's points and CreateShape adds them as one
' polygon record. The real library has no close call, so every CreateShape rewrites the .shp, .shx and
' .dbf with all records so far; the writing itself is handed on to NetTopologySuite.IO.Esri.Shapefile.
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf.Fields
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers

Namespace ArcViewShapeFileDLL

    Public Class ShapeFiles

        Private Const ModeCreate As Integer = 1
        Private Const ShapeTypePolygon As Integer = 5

        Private ReadOnly _fields As New ShapeFields()
        Private ReadOnly _vertices As New Vertices()
        Private ReadOnly _factory As New GeometryFactory()
        Private ReadOnly _shapes As New List(Of Polygon)
        Private ReadOnly _records As New List(Of Object())
        Private _path As String

        Public ReadOnly Property ShapeFields As ShapeFields
            Get
                Return _fields
            End Get
        End Property

        Public ReadOnly Property Vertices As Vertices
            Get
                Return _vertices
            End Get
        End Property

        ''' <summary>Starts a shapefile at path (mode 1 = create; shape type 5 = polygon, the only ones used).</summary>
        Public Sub OpenShape(path As String, mode As Integer, shapeType As Integer)
            If mode <> ModeCreate Then Throw New NotSupportedException("Only mode 1 (create) is supported.")
            If shapeType <> ShapeTypePolygon Then Throw New NotSupportedException("Only shape type 5 (polygon) is supported.")
            _path = path
            _fields.Fields.Clear()
            _vertices.Points.Clear()
            _shapes.Clear()
            _records.Clear()
        End Sub

        ''' <summary>Fixes the field list and writes the (still empty) shapefile.</summary>
        Public Sub AppendFieldDefs()
            WriteAll()
        End Sub

        ''' <summary>Adds the vertices given since the last shape as one polygon, with the current field values.</summary>
        Public Sub CreateShape()
            Dim pts As New List(Of Coordinate)
            For Each v As Vertice In _vertices.Points
                pts.Add(New Coordinate(v.X, v.Y))
            Next
            If pts.Count < 3 Then Throw New InvalidOperationException("A polygon needs at least three vertices.")
            If Not pts(0).Equals2D(pts(pts.Count - 1)) Then pts.Add(pts(0).Copy())
            _shapes.Add(_factory.CreatePolygon(pts.ToArray()))
            _records.Add(_fields.Fields.Select(Function(f) f.Value).ToArray())
            _vertices.Points.Clear()
            WriteAll()
        End Sub

        ' Rewrites .shp/.shx/.dbf with every record so far, so the files are complete after each call.
        Private Sub WriteAll()
            If _path Is Nothing Then Throw New InvalidOperationException("OpenShape was not called.")
            Dim dbfFields As DbfField() = _fields.Fields.Select(Function(f) MakeDbfField(f)).ToArray()
            Dim options As New ShapefileWriterOptions(ShapeType.Polygon, dbfFields)
            Using writer As ShapefileWriter = Shapefile.OpenWrite(_path, options)
                For i As Integer = 0 To _shapes.Count - 1
                    writer.Geometry = _shapes(i)
                    For j As Integer = 0 To _fields.Fields.Count - 1
                        writer.Fields(j).Value = DbfValue(_fields.Fields(j), _records(i)(j))
                    Next
                    writer.Write()
                Next
            End Using
        End Sub

        ' Field type numbers are the DAO ones (frmImportBS passes 10 = text): 10 text and 12 memo (and
        ' dBase "C") become character fields; everything else is numeric, with no decimals for the DAO
        ' integer types 2 (byte), 3 (integer) and 4 (long).
        Private Shared Function IsCharacter(f As ShapeField) As Boolean
            Return f.FieldType = 10 OrElse f.FieldType = 12 OrElse f.FieldType = AscW("C"c)
        End Function

        Private Shared Function MakeDbfField(f As ShapeField) As DbfField
            If IsCharacter(f) Then Return New DbfCharacterField(f.Name, Math.Max(1, Math.Min(254, f.Size)))
            Dim length As Integer = Math.Max(1, Math.Min(20, f.Size))
            Dim decimals As Integer = If(f.FieldType >= 2 AndAlso f.FieldType <= 4, 0, Math.Min(6, length \ 2))
            Return New DbfNumericDoubleField(f.Name, length, decimals)
        End Function

        Private Shared Function DbfValue(f As ShapeField, value As Object) As Object
            If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
            If IsCharacter(f) Then
                Dim s As String = CStr(value)
                Return If(s.Length > f.Size, s.Substring(0, f.Size), s)
            End If
            If TypeOf value Is String AndAlso Not IsNumeric(value) Then Return Nothing
            Return CDbl(value)
        End Function

    End Class

End Namespace
