' Stand-in for ArcViewShapeFileDLL (the ArcView shapefile writer): the attribute columns of the shapefile
' being written (CreateField) and the current record's values (ShapeFields(i).Value, 1-based).
Namespace ArcViewShapeFileDLL

    Public Class ShapeFields

        Friend ReadOnly Fields As New List(Of ShapeField)

        Friend Sub New()
        End Sub

        ''' <summary>Adds a column; fieldType uses the DAO numbers (10 = text), size is the width in characters.</summary>
        Public Sub CreateField(name As String, fieldType As Integer, size As Integer)
            Fields.Add(New ShapeField(name, fieldType, size))
        End Sub

        ''' <summary>The field at index (1-based, in the order they were created).</summary>
        Default Public ReadOnly Property Item(index As Integer) As ShapeField
            Get
                Return Fields(index - 1)
            End Get
        End Property

    End Class

    Public Class ShapeField

        Friend ReadOnly Name As String
        Friend ReadOnly FieldType As Integer
        Friend ReadOnly Size As Integer

        Friend Sub New(name As String, fieldType As Integer, size As Integer)
            Me.Name = name
            Me.FieldType = fieldType
            Me.Size = size
        End Sub

        ''' <summary>The value this field takes in the next CreateShape.</summary>
        Public Property Value As Object

    End Class

End Namespace
