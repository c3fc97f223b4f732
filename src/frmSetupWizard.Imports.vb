Imports VISA = NationalInstruments.VisaNS
Imports System.Timers
Imports System.Threading


Partial Public Class frmSetupWizard
    Inherits System.Windows.Forms.Form

End Class
