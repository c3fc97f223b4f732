Partial Public Class frmVision
    Inherits System.Windows.Forms.Form

#Region "Designer controls"
#End Region
End Class
