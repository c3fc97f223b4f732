' Declares the user32 GetWindowLong and SetWindowLong calls, typed to the extended-style index, so
' callers can read a window's extended style and write it back. Flags are combined with Or.
Imports System.Runtime.InteropServices

Public Class User32Wrappers
    <DllImport("user32.dll")> Public Shared Function GetWindowLong(ByVal hWnd As System.IntPtr, ByVal nIndex As GWL) As Integer
    End Function

    <DllImport("user32.dll")> Public Shared Function SetWindowLong(ByVal hWnd As System.IntPtr, ByVal nIndex As GWL, ByVal dwNewLong As WS_EX) As Integer
    End Function

    Public Enum GWL As Integer
        ExStyle = -20
    End Enum

    Public Enum WS_EX As Integer
        Transparent = &H20
        Layered = &H80000
    End Enum
End Class
