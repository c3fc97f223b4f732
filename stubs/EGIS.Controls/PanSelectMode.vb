' Stand-in for EGIS.Controls, the EGIS map control library that cannot be had: what dragging the
' mouse over the map does. With Pan, a drag with the left button moves the map with the mouse.
Namespace EGIS.Controls

    Public Enum PanSelectMode
        None = 0
        Pan = 1
    End Enum

End Namespace
