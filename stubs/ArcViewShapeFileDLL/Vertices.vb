' Stand-in for ArcViewShapeFileDLL (the ArcView shapefile writer): the points of the shape being built,
' in map units (x = longitude, y = latitude); CreateShape takes them and starts a new list.
Namespace ArcViewShapeFileDLL

    Public Class Vertices

        Friend ReadOnly Points As New List(Of Vertice)

        Friend Sub New()
        End Sub

        Public Function AddVertice(x As Double, y As Double) As Vertice
            Dim v As New Vertice(x, y)
            Points.Add(v)
            Return v
        End Function

    End Class

    Public Class Vertice

        Friend ReadOnly X As Double
        Friend ReadOnly Y As Double

        Friend Sub New(x As Double, y As Double)
            Me.X = x
            Me.Y = y
        End Sub

    End Class

End Namespace
