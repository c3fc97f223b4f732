' Stand-in for EGIS.ShapeFileLib, the EGIS map library that cannot be had: the attribute table of
' a loaded shapefile. The values are read from the .dbf file by NetTopologySuite.IO.Esri.Shapefile
' when the shapefile is loaded (see ShapeFile.vb) and kept here as text, one row per record.
Namespace EGIS.ShapeFileLib

    Public Class DbfReader
        Private ReadOnly fieldNames As String()
        Private ReadOnly rows As List(Of String())
        Private ReadOnly header As DbfFileHeader

        Friend Sub New(fieldNames As String(), rows As List(Of String()))
            Me.fieldNames = fieldNames
            Me.rows = rows
            header = New DbfFileHeader(rows.Count)
        End Sub

        Public ReadOnly Property DbfRecordHeader As DbfFileHeader
            Get
                Return header
            End Get
        End Property

        ''' <summary>The index of the named field, ignoring case, or -1 when there is none.</summary>
        Public Function IndexOfFieldName(name As String) As Integer
            For i As Integer = 0 To fieldNames.Length - 1
                If String.Equals(fieldNames(i), name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>The value of one field of one record as text ("" for an empty value).</summary>
        Public Function GetField(recordNumber As Integer, fieldIndex As Integer) As String
            Return rows(recordNumber)(fieldIndex)
        End Function
    End Class

    Public Class DbfFileHeader
        Private ReadOnly count As Integer

        Friend Sub New(recordCount As Integer)
            count = recordCount
        End Sub

        Public ReadOnly Property RecordCount As Integer
            Get
                Return count
            End Get
        End Property
    End Class

End Namespace
