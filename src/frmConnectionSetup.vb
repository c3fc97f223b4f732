''' <summary>
''' Settings > Spectrum Analyzer Connection: the setup wizard's connection page on its own.
''' </summary>
Friend Class frmConnectionSetup
    Inherits frmSetupWizard
End Class
