Imports Microsoft.Win32
Imports VisionHunter

''' <summary>
''' File > Save Current Settings / Recall Saved Settings / Recent Settings (.mih files) and
''' Settings > GPS Configuration.
''' </summary>
Public Class SettingsTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Saves through File &gt; Save Current Settings, moves every value away from what was saved,
    ''' then recalls the file. Both the window's fields and the simulated analyzer's settings must
    ''' come back.
    ''' </summary>
    <Fact>
    Public Sub SettingsAndAnalyzerParametersAreSavedAndRecalledThroughTheFileMenu()
        Dim file As String = Path.Combine(Ui.TempFolder(), "field.mih")
        ' Kept saves the registry and the KeptFields of Sam now and restores them on dispose, so
        ' changing ConnectionIP here does not leak into later tests.
        Using kept As New Ui.Kept(KeptFields), analyzer As New Analyzer.Simulator()
            analyzer.Start()
            Dim main As frmVision = Ui.StartMainWindow()
            Sam.ConnectionIP = "127.0.0.2"
            Try
                main.SquelchLimit = -66.5!
                Ui.SetField(main, "HalfGridWidth", 8000)
                analyzer.Execute(":SENSe:FREQuency:CENTer 915000000")
                ' ChooseFile types the path into the save dialog and presses Save once the folder
                ' has been listed.
                Ui.WithDialogs(Sub() main.SaveCurrentSettingsToolStripMenuItem.PerformClick(), Ui.ChooseFile(file))
                Dim saved As String() = IO.File.ReadAllLines(file)
                Assert.Contains("SquelchLimit: -66.5", saved)
                Assert.Contains("HalfGridWidth: 8000", saved)
                Assert.Contains("CenterFrequency: 915000000", saved)
                ' The test never sets the reference level, so the saved -20.00 is whatever the
                ' analyzer held at save time, written with two decimals.
                Assert.Contains("ReferenceLevel: -20.00", saved)

                ' Every value differs from the saved one, including the reference level moved to
                ' -50, so each assertion after the recall shows that the file put it back.
                main.SquelchLimit = -10
                Ui.SetField(main, "HalfGridWidth", 2000)
                analyzer.Execute(":SENSe:FREQuency:CENTer 100000000")
                analyzer.Execute(":DISPlay:WINDow:TRACe:Y:SCALe:RLEVel -50")
                Ui.WithDialogs(Sub() main.RecallSavedSettingsToolStripMenuItem.PerformClick(), Ui.ChooseFile(file))
                Assert.Equal(-66.5!, main.SquelchLimit)
                Assert.Equal(8000, Ui.Field(main, "HalfGridWidth"))
                Assert.Equal("915000000", analyzer.GetSetting(":SENSe:FREQuency:CENTer"))
                Assert.Equal("-20.00", analyzer.GetSetting(":DISPlay:WINDow:TRACe:Y:SCALe:RLEVel"))
                ' The recalled file becomes the first Recent Settings entry, and the entry's Tag
                ' holds its full path.
                Assert.Equal(file, main.RecentSettingsToolStripMenuItem.DropDownItems(0).Tag)
            Finally
                ' Closing answers any prompt with Yes, so the next test starts a fresh main
                ' window.
                Ui.CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Writes a .mih file by hand and recalls it to check how each key name maps to a field and how
    ''' out-of-range numbers are brought back.
    ''' </summary>
    <Fact>
    Public Sub EveryProgramKeyOfAMihFileIsReadBackAndHeldToItsRange()
        Dim file As String = Path.Combine(Ui.TempFolder(), "keys.mih")
        ' The first line is the file's header. The key names differ from the field names (Tones
        ' sets PlayAudioTones, VoicePrompts sets boolSpeak, Squelch sets boolSquelchData), and
        ' SpectrunClearingSaveImage is spelled as the program reads it.
        IO.File.WriteAllLines(file, {"Mobile InterferenceHunter Configuration 1.0", "ButtonSize: 300", "MenuFontSize: 4",
            "VoicePrompts: False", "Tones: True", "MinMaxHold: Min", "Squelch: True", "SquelchLimit: -71.5",
            "GrowingBreadCrumbs: True", "LogWhileStopped: True", "Sensitivity: 9", "PeakDetectThreshold: -3",
            "SpectrumClearingThreshold: -85.3", "SpectrunClearingSaveImage: True", "MultipleEmitterThreshold: 3.5",
            "AutoCentering: True", "GPSInDecimal: True", "boolShowBaseStationsOnMap: False", "ShowCrossHairs: False",
            "ShowTemperatureGrid: False", "ShowLevelAdjustment: True", "HalfGridWidth: 16000", "ShowLineEstimate: True"})
        Using kept As New Ui.Kept(KeptFields)
            Dim main As frmVision = Ui.StartMainWindow()
            Try
                Ui.WithDialogs(Sub() main.RecallSavedSettingsToolStripMenuItem.PerformClick(), Ui.ChooseFile(file))
                ' Worked limits: ButtonSize 300 is brought down to 128, MenuFontSize 4 up to 9,
                ' Sensitivity 9 down to 5, PeakDetectThreshold -3 up to 0, and
                ' SpectrumClearingThreshold -85.3 ends as -85.0.
                Assert.Equal(128, Sam.ButtonSize)
                Assert.Equal(9, Sam.MenuFontSize)
                Assert.Equal(5, Ui.Field(main, "Sensitivity"))
                Assert.Equal(0, Ui.Field(main, "PeakDetectThreshold"))
                Assert.Equal(-85.0!, Ui.Field(main, "SpectrumClearingThreshold"))
                Assert.Equal(3.5!, Ui.Field(main, "MultiEmitterThreshold"))
                Assert.Equal(-71.5!, main.SquelchLimit)
                Assert.Equal(16000, Ui.Field(main, "HalfGridWidth"))
                Assert.Equal("Min", Ui.Field(main, "MinMaxHold").ToString())
                ' Each field here comes from a key written True, and each in the next loop from a
                ' key written False. The name is passed as the assertion message so a failure says
                ' which one.
                For Each name In {"PlayAudioTones", "boolSquelchData", "GrowBreadCrumbs", "boolLogWhileStopped", "SpectrunClearingSaveImage",
                                  "AutoCentering", "boolGPSinDecimal", "ShowLevelAdjustment", "ShowLineEstimate"}
                    Assert.True(CBool(Ui.Field(main, name)), name)
                Next
                For Each name In {"boolSpeak", "boolShowBaseStationsOnMap", "ShowCrossHairs", "ShowTemperatureGrid"}
                    Assert.False(CBool(Ui.Field(main, name)), name)
                Next
            Finally
                Ui.CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Recalls eleven files, then restarts the window to check the recent list is kept, capped at
    ''' ten and reordered on use.
    ''' </summary>
    <Fact>
    Public Sub RecentSettingsKeepTheTenNewestAcrossStartsAndTheirEntriesRecallThem()
        Dim folder As String = Ui.TempFolder()
        Dim files As New List(Of String)
        ' Each file holds only "SquelchLimit: -i", so the squelch value shows which file was
        ' recalled last.
        For i As Integer = 1 To 11
            files.Add(Path.Combine(folder, "s" & i & ".mih"))
            IO.File.WriteAllText(files.Last(), "SquelchLimit: -" & i & vbNewLine)
        Next
        Using kept As New Ui.Kept(KeptFields)
            Dim main As frmVision = Ui.StartMainWindow()
            Try
                For Each saved In files
                    Ui.WithDialogs(Sub() main.RecallSavedSettingsToolStripMenuItem.PerformClick(), Ui.ChooseFile(saved))
                Next
            Finally
                Ui.CloseMainWindow(main)
            End Try

            ' The main window is reopened; Kept has not yet restored the registry, so the list
            ' written on close is what loads.
            main = Ui.StartMainWindow()
            Try
                Dim entries = Function() main.RecentSettingsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Select(Function(it) CStr(it.Tag)).ToList()
                ' Range(2, 10) reversed gives 11 down to 2, so the newest file s11 comes first and
                ' s1, the oldest, has dropped off.
                Assert.Equal(Enumerable.Range(2, 10).Reverse().Select(Function(i) files(i - 1)), entries())
                ' The restarted window loads -11 from the registry written when the window closed.
                Assert.Equal(-11.0!, main.SquelchLimit)
                ' Entry 2 is s9, three from the newest.
                main.RecentSettingsToolStripMenuItem.DropDownItems(2).PerformClick()
                Assert.Equal(-9.0!, main.SquelchLimit)
                ' The used entry moves to the front: s9, s11, s10, s8 are files(8), files(10),
                ' files(9), files(7).
                Assert.Equal({files(8), files(10), files(9), files(7)}, entries().Take(4))
                ' Recalling an entry already listed does not add a duplicate, so the count stays
                ' at ten.
                Assert.Equal(10, entries().Count)
            Finally
                Ui.CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DataServerPortKeepsItsValueWhenTheEntryIsNotANumber()
        Dim main As frmVision = Start()
        ' The port is read before the menu is used so it can be compared afterwards.
        Dim port As Integer = F(main, "TracesPort")
        ' The input box gets "port", which is not a number; every other dialog is answered with OK
        ' and recorded in seen.
        Dim seen = Ui.WithDialogs(Sub() main.HostPortNumberToolStripMenuItem.PerformClick(), Sub(f) If TypeOf f Is FrmInput Then Answer(f, "port") Else Ui.Click(f, "OK"))
        Assert.Contains(seen, Function(s) s.Contains("Port number has not changed"))
        Assert.Equal(port, F(main, "TracesPort"))
    End Sub

    <Fact>
    Public Sub GpsConfigurationFindsNoAdapterAndKeepsTheChosenReceiver()
        Using kept As New Ui.Kept(KeptFields)
            Dim main As frmVision = Ui.StartMainWindow()
            ' The GPS status is kept here and restored in Finally, because the test leaves it
            ' Missing.
            Dim status As Sam.GPSStatus = Sam.GPS.Status
            Try
                Dim shown As String = Nothing
                Ui.WithDialogs(Sub() main.GPSConfigurationToolStripMenuItem.PerformClick(),
                    Sub(f)
                        Dim gps = DirectCast(f, frmGPSConfig)
                        Assert.True(gps.radioInternalGPS.Checked)
                        gps.radioExternalGPS.Checked = True
                        ' No USB-to-serial adapter: the empty port name is refused, so no reader starts.
                        gps.bttnTest.PerformClick()
                        ' The four indicators are joined into one string so that WaitFor can wait
                        ' on all of them at once.
                        Dim state = Function() gps.lblDeviceName.Text & "|" & gps.bttnTest.Text & "|" & gps.lblGPSFix.Text & "|" & Sam.Comport.IsOpen
                        Ui.WaitFor(Function() state() = "Supported device not found|Start|GPS is not active|False")
                        ' The state is captured before Ok closes the dialog, because its controls
                        ' are read only while it is open.
                        shown = state()
                        Ui.Click(f, "Ok")
                    End Sub)
                Assert.Equal("Supported device not found|Start|GPS is not active|False", shown)
                ' With no device found the status is Missing, yet the External choice is still
                ' stored.
                Assert.Equal(Sam.GPSStatus.Missing, Sam.GPS.Status)
                Assert.Equal(Sam.GPSSource.External, Sam.GPSReceiver)

                ' Reopening shows that External was remembered; switching back to Internal checks
                ' the reverse direction.
                Ui.WithDialogs(Sub() main.GPSConfigurationToolStripMenuItem.PerformClick(),
                    Sub(f)
                        Dim gps = DirectCast(f, frmGPSConfig)
                        Assert.True(gps.radioExternalGPS.Checked)
                        gps.radioInternalGPS.Checked = True
                        Ui.Click(f, "Ok")
                    End Sub)
                Assert.Equal(Sam.GPSSource.Internal, Sam.GPSReceiver)
            Finally
                ' Stops any external reader and puts back the saved status before the window
                ' closes.
                Sam.StopExternalGPS = True
                Sam.GPS.Status = status
                Ui.CloseMainWindow(main)
            End Try
        End Using
    End Sub


    ' The Sam fields these tests change (kept with the registry by Ui.Kept).
    Friend Shared ReadOnly KeptFields As String() = {"ConnectionIP", "GPSReceiver", "ButtonSize", "MenuFontSize"}

End Class
