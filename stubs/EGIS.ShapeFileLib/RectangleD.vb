' Stand-in for EGIS.ShapeFileLib, the EGIS map library that cannot be had: a rectangle in map
' coordinates (degrees). X is the smallest longitude, Y the smallest latitude, so X + Width and
' Y + Height are the largest. Top is the northern edge (the larger latitude) and Bottom the southern.
Namespace EGIS.ShapeFileLib

    <Serializable>
    Public Structure RectangleD
        Public X As Double
        Public Y As Double
        Public Width As Double
        Public Height As Double

        Public ReadOnly Property Left As Double
            Get
                Return X
            End Get
        End Property

        Public ReadOnly Property Right As Double
            Get
                Return X + Width
            End Get
        End Property

        Public ReadOnly Property Top As Double
            Get
                Return Y + Height
            End Get
        End Property

        Public ReadOnly Property Bottom As Double
            Get
                Return Y
            End Get
        End Property
    End Structure

End Namespace
