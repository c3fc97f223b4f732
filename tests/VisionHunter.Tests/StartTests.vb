Imports Microsoft.Win32
Imports VisionHunter

Public Class StartTests
    Inherits MainWindowTest

    <Fact>
    Public Sub MainWindowLoadsToTheEndAndClosingSavesTheSettings()
        Dim main As frmVision = Ui.StartMainWindow()
        ' The last lines of frmVision_Load ran: the recent-settings list, the unit and update timers, the
        ' hidden licence-server menus.
        Assert.NotNull(Ui.Field(main, "m_MruList"))
        Assert.True(main.TimerCheck4Unit.Enabled)
        Assert.True(main.UpdateTimer.Enabled)
        Assert.False(main.RetrieveNetworkLicenseToolStripMenuItem.Available)
        Assert.False(main.LicenseServerSetupToolStripMenuItem.Available)

        main.SquelchLimit = -77.5!
        Assert.Empty(Ui.CloseMainWindow(main))
        Dim saved As String = Registry.CurrentUser.OpenSubKey("Software\Vision\Hunter").GetValue("SquelchLimit")
        Assert.Equal(-77.5, CDbl(saved), 3)

        main = Ui.StartMainWindow()
        Assert.Equal(-77.5!, main.SquelchLimit)
        ' With the button captions shown, closing asks first; No keeps the window. The question
        ' and its buttons fit the message box.
        If Not main.ShowButtonCaptionsToolStripMenuItem.Checked Then main.ShowButtonCaptionsToolStripMenuItem.PerformClick()
        Dim fits As Boolean
        Ui.WithDialogs(Sub() main.Close(),
                       Sub(f)
                           Dim label As Label = Ui.Field(f, "lblMessage"), no As Button = Ui.Field(f, "bttnNo"), yes As Button = Ui.Field(f, "bttnYes")
                           fits = label.Right <= f.ClientSize.Width AndAlso label.Bottom <= no.Top AndAlso yes.Right < no.Left AndAlso no.Right <= f.ClientSize.Width
                           Ui.Click(f, "No")
                       End Sub)
        Assert.True(fits AndAlso main.Visible)
        main.ShowButtonCaptionsToolStripMenuItem.PerformClick()
        Ui.CloseMainWindow(main)
    End Sub

End Class
