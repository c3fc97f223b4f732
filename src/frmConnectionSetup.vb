''' <summary>
''' Settings > Spectrum Analyzer Connection: the setup wizard's connection page on its own.
''' </summary>
Friend Class frmConnectionSetup
    Inherits frmSetupWizard

    Private Sub frmConnectionSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs after the wizard's Load: page 7 alone, without page buttons, and Finish closes as OK.
        Text = "Spectrum Analyzer Connection"
        bttnPage7.PerformClick()
        GroupBox5.Visible = False : bttnPrevious.Visible = False : bttnNext.Visible = False
        bttnFinish.Text = "OK"
    End Sub
End Class
