Imports VisionHunter

''' <summary>
''' Drives the setup wizard and the connection dialog of a running frmVision through Ui.WithDialogs,
''' which opens each dialog from a menu click and hands it to a callback that fills in fields and
''' presses buttons. Each test starts its own main window and closes it in a Finally block. The two
''' analyzer tests run Analyzer.Simulator instances for the dialog to reach. They also save
''' Sam.ConnectionIP first and restore it afterwards, because the dialog writes to that shared
''' setting.
''' </summary>
Public Class WizardTests
    Inherits MainWindowTest

    ''' <summary>Help > Setup Wizard, answered by the given action on the open wizard.</summary>
    Private Shared Sub RunWizard(main As frmVision, answer As Action(Of frmSetupWizard))
        Ui.WithDialogs(Sub() main.SetupWizardToolStripMenuItem1.PerformClick(),
                       Sub(f)
                           ' Any other dialog, such as a message the wizard raises, is answered
                           ' with OK so that it cannot block the run.
                           If TypeOf f Is frmSetupWizard Then answer(DirectCast(f, frmSetupWizard)) Else Ui.Click(f, "OK")
                       End Sub)
    End Sub

    <Fact>
    Public Sub WizardStepsThroughItsPagesAndOkAppliesTheChangedSettings()
        Dim main As frmVision = Ui.StartMainWindow()
        Try
            ' A non-default threshold set before opening lets the check on shownThreshold prove
            ' that the wizard loads the current setting rather than its own default.
            Ui.SetField(main, "SpectrumClearingThreshold", -80.0!)
            Dim pages As New List(Of String)
            Dim shownThreshold As Decimal
            RunWizard(main, Sub(w)
                                shownThreshold = w.updnSpectrumClearingThreshold.Value
                                Dim panels As Panel() = {w.pnlModeSettings, w.pnlAudioSettings, w.pnlViewSettings1, w.pnlViewSettings2,
                                                         w.pnlPerformance1, w.pnlPerformance2, w.pnlConnectionSetup}
                                ' Each pass records which of the seven panels are visible, then
                                ' presses Next; Next must stay enabled even on the seventh page.
                                For page As Integer = 0 To 6
                                    ' Page 0, for example, records "1,0,0,0,0,0,0" when only the
                                    ' mode panel shows.
                                    pages.Add(String.Join(",", panels.Select(Function(p) If(p.Visible, "1", "0"))))
                                    Assert.True(w.bttnNext.Enabled)
                                    w.bttnNext.PerformClick()
                                Next
                                ' These choices are made after paging through, so Finish must
                                ' apply them whatever page is showing.
                                w.radioMultipleEmitter.Checked = True
                                w.updnMultipleEmitterThreshold.Value = 17
                                w.radioTraceMaxHold.Checked = True
                                w.tbMinMaxPeriod.Value = 5
                                w.bttnFinish.PerformClick()
                            End Sub)
            ' Each of pages 1 to 7 shows its own panel alone.
            For page As Integer = 0 To 6
                ' For page 2 the expected string is "0,0,1,0,0,0,0".
                Assert.Equal(String.Join(",", Enumerable.Range(0, 7).Select(Function(i) If(i = page, "1", "0"))), pages(page))
            Next
            Assert.Equal(-80D, shownThreshold)
            Assert.Equal(frmVision.Modes.MultipleEmitter, Ui.Field(main, "OperationMode"))
            Assert.Equal(17.0!, Ui.Field(main, "MultiEmitterThreshold"))
            ' The Max Hold radio button maps to MinMax.Max, and the slider value 5 passes
            ' unchanged into MinMaxHoldTime.
            Assert.Equal(frmVision.MinMax.Max, Ui.Field(main, "MinMaxHold"))
            Assert.Equal(5, Ui.Field(main, "MinMaxHoldTime"))
        Finally
            Ui.CloseMainWindow(main)
        End Try
    End Sub

    <Fact>
    Public Sub ConnectionDialogKeepsAnInvalidAddressOutAndTestsTheAnalyzer()
        Dim main As frmVision = Ui.StartMainWindow()
        Dim saved As String = Sam.ConnectionIP
        Using analyzer As New Analyzer.Simulator(), other As New Analyzer.Simulator(New Analyzer.AnalyzerOptions With {.Address = "127.0.0.3", .Model = "MS2038C"})
            analyzer.Start() : other.Start()
            Try
                ' A known address that neither simulator uses makes any change by the dialog
                ' visible.
                Sam.ConnectionIP = "10.9.8.7"
                Dim refused, first, result As String
                ' An address typed and left, then Cancel: the connection keeps the one it had.
                Ui.WithDialogs(Sub() main.ConnectionModeToolStripMenuItem.PerformClick(),
                               Sub(f)
                                   DirectCast(f, frmConnectionSetup).txtIPAddress.Text = "10.1.1.1"
                                   ' Leaving the box is simulated here so that its focus-lost
                                   ' handling runs before Cancel.
                                   Ui.Raise(DirectCast(f, frmConnectionSetup).txtIPAddress, "OnLostFocus")
                                   Ui.Click(f, "Cancel")
                               End Sub)
                Assert.Equal("10.9.8.7", Sam.ConnectionIP)
                Ui.WithDialogs(Sub() main.ConnectionModeToolStripMenuItem.PerformClick(),
                               Sub(f)
                                   Dim c As frmConnectionSetup = DirectCast(f, frmConnectionSetup)
                                   Assert.True(c.pnlConnectionSetup.Visible)
                                   ' An octet of 300 is not a valid address. The recorded pair
                                   ' shows that the box falls back to the kept address and that
                                   ' the connection setting stays as it was.
                                   c.txtIPAddress.Text = "300.1.2.3"
                                   c.bttnTestConnection.PerformClick()
                                   refused = c.txtIPAddress.Text & " " & Sam.ConnectionIP
                                   ' Another address after a tested one: its own analyzer answers.
                                   c.txtIPAddress.Text = "127.0.0.3"
                                   c.bttnTestConnection.PerformClick()
                                   first = c.lblTestStatus.Text
                                   c.txtIPAddress.Text = "127.0.0.2"
                                   c.bttnTestConnection.PerformClick()
                                   result = c.lblTestResult.Text & " " & c.lblTestStatus.Text
                                   ' Finish keeps the last tested address, 127.0.0.2.
                                   c.bttnFinish.PerformClick()
                               End Sub)
                Assert.Equal("10.9.8.7 10.9.8.7", refused)
                Assert.StartsWith("Rendalor,MS2038C", first)
                Assert.StartsWith("Connection OK Rendalor,MS2090A", result)
                Assert.Equal("127.0.0.2", Sam.ConnectionIP)
            Finally
                Sam.ConnectionIP = saved
                Ui.CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub InstrumentPageShowsTheAnalyzersSettingsAndScreen()
        Dim main As frmVision = Ui.StartMainWindow()
        Dim saved As String = Sam.ConnectionIP
        Using analyzer As New Analyzer.Simulator(New Analyzer.AnalyzerOptions With {.Model = "MS2038C"})
            analyzer.Start()
            Try
                Sam.ConnectionIP = "127.0.0.2"
                Dim frequency, refLevel As String
                Dim screen As Image = Nothing
                RunWizard(main, Sub(w)
                                    ' Page 8 is reached directly by its button rather than by
                                    ' stepping with Next.
                                    w.bttnPage8.PerformClick()
                                    frequency = w.txtFrequency.Text & " " & w.lblFreqUnits.Text
                                    refLevel = w.txtRefLevel.Text
                                    ' Choosing the spectrum-analyzer run option makes the wizard
                                    ' fetch the instrument's screen; WaitFor polls until the image
                                    ' arrives.
                                    w.radioSPARun.Checked = True
                                    Ui.WaitFor(Function() w.PictureBox4.BackgroundImage IsNot Nothing)
                                    screen = w.PictureBox4.BackgroundImage
                                    w.bttnCancel.PerformClick()
                                End Sub)
                ' Cancelling the wizard still leaves the platform that the analyzer reported.
                Assert.Equal(Sam.SupportedPlatforms.Pepsi, Sam.CurrentPlatform)
                Assert.StartsWith("450", frequency)
                Assert.Contains("MHz", frequency)
                ' The shown reference level must match the simulator's own value for that query.
                Assert.Equal(analyzer.GetSetting("DISPlay:WINDow:TRACe:Y:RLEVel"), refLevel)
                Assert.Equal(New Size(557, 466), screen.Size)
            Finally
                Sam.ConnectionIP = saved
                Ui.CloseMainWindow(main)
            End Try
        End Using
    End Sub

End Class
