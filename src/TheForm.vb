''' <summary>
''' Form that turns on double buffering and user painting in WM_PAINT so custom drawing repaints
''' without flicker.
''' </summary>
Friend Class TheForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.UpdateStyles()
    End Sub
End Class
