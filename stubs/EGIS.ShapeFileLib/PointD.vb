' Stand-in for EGIS.ShapeFileLib (see README.md): a point in map coordinates (X = longitude, Y = latitude).
Namespace EGIS.ShapeFileLib

    <Serializable>
    Public Structure PointD
        Public X As Double
        Public Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x
            Me.Y = y
        End Sub
    End Structure

End Namespace
