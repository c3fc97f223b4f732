''' <summary>
''' The location estimate drawn on the map: a TDOA set of arcs, an area circle or a direction pie.
''' Latitude and Longitude are in degrees. TDOA_Arc and TDOA_Point use indexes 1 to 3.
''' </summary>
Friend Class Estimation

    Friend Enum Modes
        None
        TDOA
        Area
        Direction
    End Enum

    Public EstimationMode As Modes
    Public Latitude As Double
    Public Longitude As Double
    Public Radius As Integer
    Public Angle As Integer
    Public Width As Integer
    Public TDOA_Arc As PointF()()
    Public TDOA_Point() As PointF

    Public Sub New()
        ReDim TDOA_Arc(3)
        ReDim TDOA_Point(3)
    End Sub

End Class

''' <summary>
''' A position estimate in degrees; Size is the drawn circle's size.
''' </summary>
Friend Structure PositionEstimate
    Public Latitude As Double
    Public Longitude As Double
    Public Size As Single
End Structure

Friend Structure LatLongCoordinate
    Public Latitude As Double
    Public Longitude As Double
End Structure
