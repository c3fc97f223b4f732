''' <summary>
''' Keeps the spectrogram picture as wide as its panel and the centre-frequency label centred after
''' a resize or a text change; the check box sets always-on-top.
''' </summary>
Public Class FrmSpectrogram

    Private Sub FrmSpectrogram_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        pctrSpectrogram.Width = pnlSpectrogram.ClientSize.Width
        lblCenterFreq.Left = (Panel1.Width - lblCenterFreq.Width) \ 2
    End Sub

    Private Sub chkOnTop_CheckedChanged(sender As Object, e As EventArgs) Handles chkOnTop.CheckedChanged
        Me.TopMost = chkOnTop.Checked
    End Sub

    Private Sub lblCenterFreq_TextChanged(sender As Object, e As EventArgs) Handles lblCenterFreq.TextChanged
        lblCenterFreq.Left = (Panel1.Width - lblCenterFreq.Width) \ 2
    End Sub

End Class
