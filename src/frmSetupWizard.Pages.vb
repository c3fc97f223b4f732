' Drives the setup wizard's pages and the live instrument page. SetPanel is the hub: the Previous,
' Next and page buttons change the shared CurrentPanel and call it to show one panel. On page 8 it
' checks which analyzer answers and, for the Pepsi platform, reads the analyzer's settings into
' the page controls with LoadParams. From then on each edit is sent as a SCPI command and the
' instrument's reply is read back into the control. The boolLoading and boolUpdatingBW flags keep
' handlers from sending while controls are filled in code, and a timer repeatedly copies the
' analyzer's screen into a picture box while Run is chosen.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D

Partial Public Class frmSetupWizard
    Inherits Form

#Region "Edit MenuSet"
    ''' <summary>
    ''' Shows the page numbered by CurrentPanel and sets the navigation buttons to match. Pages 1 to
    ''' 7 are plain panels, while page 8 probes the connected analyzer before anything on it can be
    ''' used. Every call ends by stopping the screen-capture timer, so moving to any page halts the
    ''' live screen until Run is chosen again.
    ''' </summary>
    Private Sub SetPanel()

        ' Each comparison is true for at most one panel, so a CurrentPanel outside 1 to 7 leaves
        ' all seven panels hidden.
        pnlModeSettings.Visible = (CurrentPanel = 1)
        pnlAudioSettings.Visible = (CurrentPanel = 2)
        pnlViewSettings1.Visible = (CurrentPanel = 3)
        pnlViewSettings2.Visible = (CurrentPanel = 4)
        pnlPerformance1.Visible = (CurrentPanel = 5)
        pnlPerformance2.Visible = (CurrentPanel = 6)
        pnlConnectionSetup.Visible = (CurrentPanel = 7)
        ' The instrument panel is hidden for every page and shown again only in the page 8 branch
        ' below.
        pnlUnitSetup1.Visible = False

        ' Previous is disabled on page 1 and Next is disabled on page MaxPanels; the click
        ' handlers check the same bounds.
        bttnPrevious.Enabled = (CurrentPanel > 1)
        pnlNotSupported.Visible = False

        bttnNext.Enabled = (CurrentPanel < MaxPanels)

        ' The current page's button turns light green and gets a brighter hover colour; no branch
        ' here changes the other page buttons.
        If CurrentPanel = 1 Then : bttnPage1.BackColor = Color.LightGreen
            bttnPage1.FlatAppearance.MouseOverBackColor = Color.LawnGreen
        ElseIf CurrentPanel = 2 Then : bttnPage2.BackColor = Color.LightGreen
            bttnPage2.FlatAppearance.MouseOverBackColor = Color.LawnGreen
        ElseIf CurrentPanel = 3 Then : bttnPage3.BackColor = Color.LightGreen
            bttnPage3.FlatAppearance.MouseOverBackColor = Color.LawnGreen
        ElseIf CurrentPanel = 4 Then : bttnPage4.BackColor = Color.LightGreen
            bttnPage4.FlatAppearance.MouseOverBackColor = Color.LawnGreen
        ElseIf CurrentPanel = 5 Then : bttnPage5.BackColor = Color.LightGreen
            bttnPage5.FlatAppearance.MouseOverBackColor = Color.LawnGreen
        ElseIf CurrentPanel = 6 Then : bttnPage6.BackColor = Color.LightGreen
            bttnPage6.FlatAppearance.MouseOverBackColor = Color.LawnGreen
        ElseIf CurrentPanel = 7 Then : bttnPage7.BackColor = Color.LightGreen
            bttnPage7.FlatAppearance.MouseOverBackColor = Color.LawnGreen
        ElseIf CurrentPanel = 8 Then

            Dim sPlatform As String = ""
            ' While the platform is being read, the not-supported panel fills the page and shows a
            ' searching message, with its analyzer label and link hidden.
            pnlNotSupported.Dock = DockStyle.Fill : pnlNotSupported.Visible = True
            pnlNotSupported.BringToFront()
            lblSPANotSupported.Visible = False
            lblNotSupported.Text = "Looking for the connected instrument ..."
            LinkLabel1.Visible = False

            pnlUnitSetup1.Visible = True
            ' The platform text returned through sPlatform is not used after this call; the
            ' branches below go by Sam.CurrentPlatform alone.
            Sam.GetPlatform(sPlatform)
            ' The overlay comes off only for the Pepsi platform, and every other platform keeps it
            ' with a message chosen in the Else branch.
            pnlNotSupported.Visible = (Sam.CurrentPlatform <> Sam.SupportedPlatforms.Pepsi)
            If Sam.CurrentPlatform = Sam.SupportedPlatforms.Pepsi Then
                radioSPAPause.Select()

                ' The help texts are read from a file named Wizard in the program folder, split on
                ' "|" into WizardText, and indexed by UpdateHelpText (0 to 13). If the file is
                ' absent, WizardText keeps whatever it held before.
                If System.IO.File.Exists(Application.StartupPath & "\Wizard") Then
                    Dim sText As String = System.IO.File.ReadAllText(Application.StartupPath & "\Wizard")
                    WizardText = sText.Split("|")
                End If

                ' The address typed in the box becomes the connection address before the Ethernet
                ' check below uses it.
                Sam.ConnectionIP = txtIPAddress.Text.Trim
                bttnPage8.BackColor = Color.LightGreen
                bttnPage8.FlatAppearance.MouseOverBackColor = Color.LawnGreen
                ' Settings are loaded only when the chosen connection responds: over USB the unit
                ' must be registered, and over Ethernet Sam.Ping with 3000 must return zero or
                ' more.
                If Sam.ConnectionMode = Sam.ConnectionTypes.USB AndAlso USBDeviceList.IsUnitRegistered() Then
                    pnlUnitSetup1.Enabled = True : pnlInstrumentHelp.Visible = False
                    LoadParams()
                ElseIf Sam.ConnectionMode = Sam.ConnectionTypes.Ethernet AndAlso Sam.Ping(Sam.ConnectionIP, 3000) >= 0 Then
                    pnlUnitSetup1.Enabled = True : pnlInstrumentHelp.Visible = False
                    LoadParams()
                Else
                    ' No analyzer answered, so the help panel fills the page with fixed connection
                    ' instructions in place of the settings.
                    pnlInstrumentHelp.Dock = DockStyle.Fill : pnlInstrumentHelp.Visible = True
                    pnlInstrumentHelp.BringToFront() : wbHelpViewer.Navigate("about:blank")
                    wbHelpViewer.Document.Write(String.Empty)

                    Dim sHTML As String = "<H3>Could not find a connected Rendalor Spectrum Analyzer.</H3>"
                    sHTML &= "<p>You must connect a Spectrum Analyzer to enable this page of the setup wizard.</p>"
                    sHTML &= "<p>Use the Connection Settings Dialog under the Settings menu to configure and test your instrument connection.</p>"
                    sHTML &= "<p style=""margin-bottom:0px;"">If using USB:</p>"
                    sHTML &= "<ul style=""margin-top:0px;""><li>Usa a standard USB 2.0 Mini‑B device connector cable to connect the instrument directly to this PC.</li>"
                    sHTML &= "<li>The first time the instrument is connected to a PC, the normal USB device detection by the computer operating system takes place.</li></ul>"
                    sHTML &= "<p style=""margin-bottom:0px;"">If using Ethernet:</p>"
                    sHTML &= "<ul style=""margin-top:0px;""><li>You can use a cross over cable for a direct connection. This requires a static IP address on the instrument.</li>"
                    sHTML &= "<li>If you have an Ethernet switch with a DHCP server, use the DHCP setting on the spectrum analyzer.</li></ul>"
                    wbHelpViewer.DocumentText = sHTML
                    pnlUnitSetup1.Enabled = True
                End If

            Else
                ' Platforms other than Pepsi keep the overlay and get a platform-specific message.
                ' The link, where shown, is handled by LinkLabel1_LinkClicked.
                pnlNotSupported.Dock = DockStyle.Fill : pnlNotSupported.Visible = True
                pnlNotSupported.BringToFront()
                lblSPANotSupported.Visible = True
                If Sam.CurrentPlatform = Sam.SupportedPlatforms.Jacuzzi Then
                    lblNotSupported.Text = "The MS2760A provides a full UI that runs on your computer. Please use that to setup and configure the spectrum analyzer."
                    LinkLabel1.Text = "Launch the MS2760A software interface"
                    ' For Jacuzzi the link appears only if the analyzer's PC program exists at
                    ' this path under Program Files (x86); LinkLabel1_LinkClicked starts the same
                    ' path.
                    Dim SWinterfaceName As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Rendalor\MS2760A_Software\MS2760A_Software.exe"
                    LinkLabel1.Visible = System.IO.File.Exists(SWinterfaceName)
                ElseIf Sam.CurrentPlatform = Sam.SupportedPlatforms.Raptor Then
                    lblNotSupported.Text = "Please use the instrument itself, or use the PC application that comes with the Field Master Pro, to setup and configure the spectrum analyzer."
                    LinkLabel1.Visible = False
                ElseIf Sam.CurrentPlatform = Sam.SupportedPlatforms.SleepyHollow Then
                    ' For SleepyHollow the link always shows and opens the analyzer's address in a
                    ' browser.
                    lblNotSupported.Text = "This analyzer provides a rich user interface accessed through your web browser."
                    LinkLabel1.Text = "Launch your browser and load the Spectrum Analyzer interface."
                    LinkLabel1.Visible = True
                Else
                    lblNotSupported.Text = "Could not determine instrument type.  Instrument setup cannot be done here."
                    LinkLabel1.Visible = False
                End If
                pnlUnitSetup1.Enabled = True
            End If
        End If
        ' This stop runs after every page change, including a change to page 8.
        TimerCaptureUnitScreen.Stop()

    End Sub
    ''' <summary>
    ''' Steps back one page and never goes below 1.
    ''' </summary>
    Private Sub bttnPrevious_Click(sender As System.Object, e As System.EventArgs) Handles bttnPrevious.Click
        If CurrentPanel > 1 Then
            CurrentPanel -= 1
            SetPanel()
        End If
    End Sub
    ''' <summary>
    ''' Steps forward one page and never goes past MaxPanels.
    ''' </summary>
    Private Sub bttnNext_Click(sender As System.Object, e As System.EventArgs) Handles bttnNext.Click
        If CurrentPanel < MaxPanels Then
            CurrentPanel += 1
            SetPanel()
        End If
    End Sub
    ''' <summary>
    ''' Setting DialogResult closes a dialog shown modally, and FormClosed then keeps or restores
    ''' the connection address according to this result.
    ''' </summary>
    Private Sub bttnFinish_Click(sender As System.Object, e As System.EventArgs) Handles bttnFinish.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub bttnCancel_Click(sender As System.Object, e As System.EventArgs) Handles bttnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub frmSetupWizard_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The box's address is the connection address only while the dialog is open; only OK keeps it.
        ' Going back closes the other address's connection, so the next command connects to this one.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK AndAlso Sam.ConnectionIP <> OpenedWithIP Then Sam.CloseEthernetConnection() : Sam.ConnectionIP = OpenedWithIP
    End Sub

    Private Sub chkSquelch_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSquelch.CheckedChanged
        updnSquelchThreshold.Enabled = chkSquelch.Checked
    End Sub
    Private Sub radioMultipleEmitter_CheckedChanged(sender As System.Object, e As System.EventArgs) _
                Handles radioMultipleEmitter.CheckedChanged
        updnMultipleEmitterThreshold.Enabled = radioMultipleEmitter.Checked
    End Sub

    Private Sub radioSpectrumClearing_CheckedChanged(sender As System.Object, e As System.EventArgs) _
                Handles radioSpectrumClearing.CheckedChanged
        updnSpectrumClearingThreshold.Enabled = radioSpectrumClearing.Checked
        chkSpectrumClearingSaveImages.Enabled = radioSpectrumClearing.Checked
    End Sub
    ''' <summary>
    ''' The six sensitivity positions 0 to 5 run from no averaging to dense urban; any other value
    ''' leaves the label unchanged.
    ''' </summary>
    Private Sub TrackBar1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TrackBar1.ValueChanged
        Select Case TrackBar1.Value
            Case 0 : lblSensitivity.Text = "Full Sensitivity (No Averaging)"
            Case 1 : lblSensitivity.Text = "Rural (High Sensitivity)"
            Case 2 : lblSensitivity.Text = "Light Suburban"
            Case 3 : lblSensitivity.Text = "Suburban"
            Case 4 : lblSensitivity.Text = "Urban"
            Case 5 : lblSensitivity.Text = "Dense Urban (Low Sensitivity)"
        End Select
    End Sub
    ''' <summary>
    ''' Positions 0 to 2 name the peak-detect threshold from Low to High.
    ''' </summary>
    Private Sub TrackBar2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TrackBar2.ValueChanged
        Select Case TrackBar2.Value
            Case 2 : lblPeakDetectThreshold.Text = "High (Usually Set To High)"
            Case 1 : lblPeakDetectThreshold.Text = "Medium (Usually Set To High)"
            Case 0 : lblPeakDetectThreshold.Text = "Low (Usually Set To High)"
        End Select
    End Sub
    Private Sub radioTraceMinHold_CheckedChanged(sender As System.Object, e As System.EventArgs) _
                Handles radioTraceMinHold.CheckedChanged, radioTraceMaxHold.CheckedChanged
        ' As the main window's SetMinMaxHoldState: the hold period shows only while a hold is chosen.
        Dim bHold As Boolean = radioTraceMinHold.Checked OrElse radioTraceMaxHold.Checked
        tbMinMaxPeriod.Visible = bHold : lblMinMaxTime.Visible = bHold
        ' Both this line and the Scroll handler produce the same text for an integer value; for
        ' example, 30 gives "30 s" and 0 gives "0 s".
        lblMinMaxTime.Text = String.Format("{0} s", tbMinMaxPeriod.Value)
    End Sub
    Private Sub tbMinMaxPeriod_Scroll(sender As System.Object, e As System.EventArgs) Handles tbMinMaxPeriod.Scroll
        lblMinMaxTime.Text = tbMinMaxPeriod.Value.ToString("#0 s")
    End Sub

    ''' <summary>
    ''' Asks the analyzer for its screen and decodes the run-length reply into an 800 x 600 bitmap,
    ''' then crops it into pctBox. Returns False, and stops the capture timer, when the reply has 10
    ''' bytes or fewer; otherwise it returns True even if the picture was not replaced.
    ''' </summary>
    Private Function GetUnitScreen(ByRef pctBox As System.Windows.Forms.PictureBox) As Boolean
        Dim X, Y As Integer
        Dim RedByte, GreenByte, BlueByte As Short
        Dim TotalX As Integer = 800
        ' Decoding starts at byte index 4, so the first four bytes of the reply are never read as
        ' pixels.
        Dim OffsetX As Integer = 0, OffsetY As Integer = 0, StartIndex As Integer = 4

        Dim sBytes() As Byte
        If Sam.ConnectionMode = Sam.ConnectionTypes.USB Then
            ' Over USB, the device is looked up first when sUSBDevice holds fewer than 4
            ' characters.
            If Sam.sUSBDevice.Length < 4 Then Sam.GetUSBDevice(False)
            sBytes = Sam.SendSCPI4BytesUSB("SYSTem:SCREen?")
        Else
            sBytes = Sam.SendSCPI4BytesEthernet("SYSTem:SCREen?", Sam.ConnectionIP)
        End If

        If sBytes.Length <= 10 Then
            TimerCaptureUnitScreen.Stop()
            Return False
        End If
        Dim ScreenImage As New Bitmap(800, 600)
        Dim RepeatCount As Integer
        Dim intX As Integer = 0
        Dim intY As Integer = 0
        Dim PixelCount As Integer = 0

        ' Lock the bitmap's bits.
        Dim oFPx As New FastPixel(ScreenImage)
        oFPx.Lock()

        Try
            ' X is also advanced inside the loop when a run length takes a second byte, so each
            ' step consumes one or two bytes.
            For X = StartIndex To sBytes.Length - 1
                Dim Ch As Byte = sBytes(X)

                ' The top two bits give a run of 1 to 3 pixels. The value 0 means the following
                ' byte holds the run length, from 0 to 255.
                RepeatCount = (Ch And &HC0) >> 6
                If RepeatCount = 0 Then
                    X += 1
                    RepeatCount = sBytes(X)
                End If

                ' Each colour has two bits, which move to the top of its 8-bit channel. For
                ' example, byte &H6C gives a run of 1, red &H80 (191 once filled below), green
                ' &HC0 (255 once filled), and blue 0, so each channel ends as 0, 127, 191 or 255.
                RedByte = (Ch And &H30) << 2
                GreenByte = (Ch And &HC) << 4
                BlueByte = (Ch And &H3) << 6

                'fill in the remaining bits with ones, so luminance at reduced color bits is maximum
                If RedByte > 0 Then RedByte = RedByte Or &H3F
                If GreenByte > 0 Then GreenByte = GreenByte Or &H3F
                If BlueByte > 0 Then BlueByte = BlueByte Or &H3F

                ' Pixels are laid out row by row, 800 to a row. For example, PixelCount 1605 lands
                ' at x 5, y 2.
                For Y = 0 To RepeatCount - 1
                    intX = PixelCount Mod TotalX + OffsetX
                    intY = PixelCount \ TotalX + OffsetY
                    With oFPx
                        ' Pixels past the bitmap (PixelCount 480000 and up gives y 600 or more)
                        ' are counted but not drawn. A reply longer than one frame therefore still
                        ' reaches y 599 below.
                        If intX >= 0 And intX < oFPx.Width And intY >= 0 And intY < oFPx.Height Then
                            oFPx.SetPixel(intX, intY, Color.FromArgb(RedByte, GreenByte, BlueByte))
                        End If
                    End With
                    PixelCount += 1
                Next
            Next
        Catch ex As Exception
        End Try

        ' Unlock the bits.
        oFPx.Unlock(True)
        ' Writes the position of the last decoded pixel to the console.
        System.Console.WriteLine(intX.ToString & ", " & intY.ToString)

        ' The crop keeps x 109 to 665 and y 66 to 531 of the decoded frame, a 557 by 466 picture.
        Dim rectCrop As New Rectangle(0 + 109, 0 + 66, 800 - 243, 600 - 134)
        ' The picture box is replaced only when the last decoded pixel lies on the last row (599)
        ' or later, as a full 800 x 600 frame does. A shorter stream leaves the previous image in
        ' place.
        If intY >= 599 Then
            ' The cropped bitmap becomes the picture box's background, and the full frame is
            ' disposed in both branches.
            Dim ImageCrop As New Bitmap(rectCrop.Width, rectCrop.Height)

            Using g As Graphics = Graphics.FromImage(ImageCrop)
                g.DrawImage(ScreenImage, New Rectangle(0, 0, rectCrop.Width, rectCrop.Height), rectCrop, GraphicsUnit.Pixel)
                ScreenImage.Dispose()
                pctBox.BackgroundImage = ImageCrop
            End Using
        Else
            ScreenImage.Dispose()
        End If

        Return True
    End Function
    ''' <summary>
    ''' The timer is stopped for the whole capture so ticks cannot overlap. It restarts only while
    ''' Run is still checked and the capture returned True, so a failed capture ends the live view.
    ''' </summary>
    Private Sub TimerCaptureUnitScreen_Tick(sender As System.Object, e As System.EventArgs) Handles TimerCaptureUnitScreen.Tick
        TimerCaptureUnitScreen.Stop() : If radioSPARun.Checked AndAlso GetUnitScreen(PictureBox4) Then TimerCaptureUnitScreen.Start()
    End Sub
    ''' <summary>
    ''' Choosing Run starts the capture ticks, and choosing Pause or changing page stops them.
    ''' </summary>
    Private Sub radioSPARun_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radioSPARun.CheckedChanged
        If radioSPARun.Checked Then TimerCaptureUnitScreen.Start()
    End Sub
    Private Sub radioSPAPause_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radioSPAPause.CheckedChanged
        If radioSPAPause.Checked Then TimerCaptureUnitScreen.Stop()
    End Sub
    ''' <summary>
    ''' Puts the help panel exactly over the screen picture and shows help text 0 in it. Docking is
    ''' cleared first because the no-instrument case in SetPanel docks the same panel to fill the
    ''' page.
    ''' </summary>
    Private Sub radioSPASetupHelp_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radioSPASetupHelp.CheckedChanged
        If radioSPASetupHelp.Checked Then
            UpdateHelpText(0)

            pnlInstrumentHelp.Dock = DockStyle.None
            pnlInstrumentHelp.Location = PictureBox4.Location
            pnlInstrumentHelp.Size = PictureBox4.Size
            pnlInstrumentHelp.Visible = True
            pnlInstrumentHelp.BringToFront()
        Else
            pnlInstrumentHelp.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Reads the analyzer's current settings into the page 8 controls, one query after another with
    ''' short pauses. boolLoading stays True throughout, so the bandwidth and recall-setup handlers
    ''' do not send or prompt while their selections are set here. The panel is disabled during the
    ''' load and enabled again whether or not the unit answered.
    ''' </summary>
    Private Sub LoadParams()
        boolLoading = True
        pnlUnitSetup1.Enabled = False
        ' Whatever CanTalk2Unit or the queries leave in Sam.sUSBDevice is replaced at the end by
        ' the value saved here. UpdateField and UpdateBandwidth do the same.
        Dim sTempUSBdeviceID As String = Sam.sUSBDevice
        If Sam.CanTalk2Unit(False) Then

            Cursor = Cursors.WaitCursor
            FormatFrequency(Sam.SendSCPI("FREQuency:CENTer?", True, 2000, False), txtFrequency, lblFreqUnits) : Sam.Pause(0.05)
            FormatFrequency(Sam.SendSCPI("FREQuency:SPAN?", True, 2000, False), txtSpan, lblSpanUnits) : Sam.Pause(0.05)

            ' The reply is formatted the way the combo items read, then matched by prefix. No
            ' match gives index -1, which leaves the combo with no selection.
            Dim index As Integer = cmboRBW.FindString(FormatBandwidth(Sam.SendSCPI("BWIDth?", True, 2000, False))) : Sam.Pause(0.05)
            cmboRBW.SelectedIndex = index

            index = cmboVBW.FindString(FormatBandwidth(Sam.SendSCPI("BWIDth:VIDeo?", True, 3000, False))) : Sam.Pause(0.05)
            cmboVBW.SelectedIndex = index

            txtRefLevel.Text = Sam.SendSCPI(":DISPlay:WINDow:TRACe:Y:RLEVel?", True, 2000, False) : Sam.Pause(0.05)
            txtRFOffset.Text = Sam.SendSCPI(":DISPlay:WINDow:TRACe:Y:RLEVel:OFFSet?", True, 2000, False) : Sam.Pause(0.05)

            FormatFrequency(Sam.SendSCPI("CHPower:BWIDth:INTegration?", True, 2000, False), txtChPwrWidth, lblCPWidthUnits) : Sam.Pause(0.05)

            ' The preamp counts as on only when the reply is exactly "1"; any other reply shows
            ' Off.
            Dim bPreampOn As Boolean = (Sam.SendSCPI(":POWer:GAIN?", True, 2000, False) = "1") : Sam.Pause(0.05)
            radioPreampOn.Checked = bPreampOn : radioPreampOff.Checked = Not bPreampOn

            ' The detection and trace-mode handlers are not guarded by boolLoading. Calling them
            ' sends each combo's current choice to the analyzer and then shows the analyzer's
            ' reply.
            cmboDetection_SelectedIndexChanged(New Object, New EventArgs)
            cmboTraceMode_SelectedIndexChanged(New Object, New EventArgs)

            ' Refills the recall list and selects its first entry; boolLoading keeps that
            ' selection from asking to load it.
            Call LoadSetupFileList("")
            Cursor = Cursors.Default
        End If
        Sam.sUSBDevice = sTempUSBdeviceID
        pnlUnitSetup1.Enabled = True : boolLoading = False
    End Sub
    ''' <summary>
    ''' Shows a frequency reply in the largest unit it exceeds, with three decimals. For example,
    ''' 2400000000 shows "2.400" GHz, and exactly 1000000 is not above the MHz limit, so it shows
    ''' "1000.000" kHz. A value of 1000 or less keeps the reply text unchanged, in Hz.
    ''' </summary>
    Sub FormatFrequency(ByVal Freq As String, ByVal txt As TextBox, ByVal lbl As Label)
        Dim lVal As Long = Sam.rlVal(Freq)
        If lVal > 1000000000 Then
            txt.Text = (lVal / 1000000000).ToString("F3") : lbl.Text = "GHz"
        ElseIf lVal > 1000000 Then
            txt.Text = (lVal / 1000000).ToString("F3") : lbl.Text = "MHz"
        ElseIf lVal > 1000 Then
            txt.Text = (lVal / 1000).ToString("F3") : lbl.Text = "kHz"
        Else
            txt.Text = Freq : lbl.Text = "Hz"
        End If
    End Sub
    ''' <summary>
    ''' Builds the text the bandwidth combo items are matched against. Values of 1000000 or more
    ''' become whole MHz and values of 1000 or more become whole kHz, with CInt rounding halves to
    ''' even, so 2500000 gives "2 MHz". Smaller values give the reply text plus " Hz".
    ''' </summary>
    Private Function FormatBandwidth(ByVal Value As String) As String
        FormatBandwidth = Value
        Dim lVal As Long = Sam.rlVal(Value)
        If lVal >= 1000000 Then
            FormatBandwidth = CInt(lVal / 1000000).ToString & " MHz"
        ElseIf lVal >= 1000 Then
            FormatBandwidth = CInt(lVal / 1000).ToString & " kHz"
        Else
            FormatBandwidth = Value & " Hz"
        End If
    End Function
    ''' <summary>
    ''' Each hover handler shows one WizardText entry, numbered 0 to 13 in the order of the page's
    ''' controls; both preamp buttons share entry 8.
    ''' </summary>
    Private Sub lblUnitSetup1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUnitSetup1.MouseHover
        UpdateHelpText(0)
    End Sub
    Private Sub txtFrequency_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFrequency.MouseHover
        UpdateHelpText(1)
    End Sub
    Private Sub txtFrequency_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtFrequency.KeyPress
        UpdateField("FREQuency:CENTer", txtFrequency, lblFreqUnits, e)
    End Sub
    Private Sub txtSpan_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpan.MouseHover
        UpdateHelpText(2)
    End Sub
    Private Sub txtSpan_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSpan.KeyPress
        UpdateField("FREQuency:SPAN", txtSpan, lblSpanUnits, e)
    End Sub
    Private Sub cmboRBW_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmboRBW.MouseHover
        UpdateHelpText(3)
    End Sub
    ''' <summary>
    ''' Only a user's choice is sent; selections made by LoadParams or by UpdateBandwidth's
    ''' read-back are skipped through the two flags.
    ''' </summary>
    Private Sub cmboRBW_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmboRBW.SelectedIndexChanged
        If Not boolUpdatingBW AndAlso Not boolLoading Then UpdateBandwidth("BWIDth", cmboRBW)
    End Sub
    Private Sub cmboVBW_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmboVBW.MouseHover
        UpdateHelpText(4)
    End Sub
    Private Sub cmboVBW_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmboVBW.SelectedIndexChanged
        If Not boolUpdatingBW AndAlso Not boolLoading Then UpdateBandwidth("BWIDth:VIDeo", cmboVBW)
    End Sub
    Private Sub txtRefLevel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRefLevel.MouseHover
        UpdateHelpText(5)
    End Sub
    Private Sub txtRefLevel_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtRefLevel.KeyPress
        ' The reference level and offset pass a new empty Label, which makes UpdateField send the
        ' typed text unchanged, with no unit scaling or unit keys.
        UpdateField(":DISPlay:WINDow:TRACe:Y:RLEVel", txtRefLevel, New Label, e)
    End Sub
    Private Sub txtRFOffset_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRFOffset.MouseHover
        UpdateHelpText(6)
    End Sub
    Private Sub txtRFOffset_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtRFOffset.KeyPress
        UpdateField(":DISPlay:WINDow:TRACe:Y:RLEVel:OFFSet", txtRFOffset, New Label, e)
    End Sub
    Private Sub txtChPwrWidth_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtChPwrWidth.MouseHover
        UpdateHelpText(7)
    End Sub
    Private Sub txtChPwrWidth_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtChPwrWidth.KeyPress
        UpdateField("CHPower:BWIDth:INTegration", txtChPwrWidth, lblCPWidthUnits, e)

    End Sub
    Private Sub radioPreampOn_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioPreampOn.MouseHover
        UpdateHelpText(8)
    End Sub
    ''' <summary>
    ''' Click is used rather than CheckedChanged, so setting the radios from the analyzer's reply in
    ''' SetPreamp does not send again.
    ''' </summary>
    Private Sub radioPreampOn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioPreampOn.Click
        Call SetPreamp(True)
    End Sub
    Private Sub radioPreampOff_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioPreampOff.MouseHover
        UpdateHelpText(8)
    End Sub
    Private Sub radioPreampOff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radioPreampOff.Click
        Call SetPreamp(False)
    End Sub
    Private Sub cmboDetection_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmboDetection.MouseHover
        UpdateHelpText(9)
    End Sub
    ''' <summary>
    ''' Sends the chosen detector for indexes 0 to 4, then asks which detector is set and selects
    ''' the item that starts with the reply. If that changes the index, this handler runs again with
    ''' the new choice and settles once the reply and the selection agree.
    ''' </summary>
    Private Sub cmboDetection_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmboDetection.SelectedIndexChanged
        Select Case cmboDetection.SelectedIndex
            Case 0 : Sam.SendSCPI(":DETector POS", False, 2000, False)
            Case 1 : Sam.SendSCPI(":DETector RMS", False, 2000, False)
            Case 2 : Sam.SendSCPI(":DETector NEG", False, 2000, False)
            Case 3 : Sam.SendSCPI(":DETector SAMP", False, 2000, False)
            Case 4 : Sam.SendSCPI(":DETector QUASI", False, 2000, False)
        End Select
        Dim index As Integer = cmboDetection.FindString(Sam.SendSCPI(":DETector?", True, 2000, False))
        ' When the reply matches no item, the first item is selected, which sends index 0's
        ' detector on the next pass.
        If index = -1 And cmboDetection.Items.Count > 0 Then
            cmboDetection.SelectedIndex = 0
        Else
            cmboDetection.SelectedIndex = index
        End If
    End Sub
    Private Sub cmboTraceMode_MouseHover(sender As Object, e As System.EventArgs) Handles cmboTraceMode.MouseHover
        UpdateHelpText(10)
    End Sub
    ''' <summary>
    ''' Pepsi and the other platforms use different SCPI trace commands and mode words. Both
    ''' branches send the choice, read the mode back, and select the item starting with its first
    ''' three letters. A reply of two characters or fewer leaves the selection as it is.
    ''' </summary>
    Private Sub cmboTraceMode_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmboTraceMode.SelectedIndexChanged
        If Sam.CurrentPlatform = Sam.SupportedPlatforms.Pepsi Then
            Select Case cmboTraceMode.SelectedIndex
                Case 0 : Sam.SendSCPI("TRACe1:OPERation NORM", False, 2000, False)
                Case 1 : Sam.SendSCPI("TRACe1:OPERation MAXH", False, 2000, False)
                Case 2 : Sam.SendSCPI("TRACe1:OPERation MINH", False, 2000, False)
                Case 3 : Sam.SendSCPI("TRACe1:OPERation AVER", False, 2000, False)
            End Select
            Dim sLine As String = Sam.SendSCPI("TRACe1:OPERation?", True, 2000, False)
            If sLine.Length > 2 Then
                cmboTraceMode.SelectedIndex = cmboTraceMode.FindString(sLine.Substring(0, 3))
            End If
        Else
            Select Case cmboTraceMode.SelectedIndex
                Case 0 : Sam.SendSCPI("TRACe1:type NORM", False, 2000, False)
                Case 1 : Sam.SendSCPI("TRACe1:type MAX", False, 2000, False)
                Case 2 : Sam.SendSCPI("TRACe1:type MIN", False, 2000, False)
                Case 3 : Sam.SendSCPI("TRACe1:type AVER", False, 2000, False)
            End Select
            Dim sLine As String = Sam.SendSCPI("TRACe1:type?", True, 2000, False)
            If sLine.Length > 2 Then
                cmboTraceMode.SelectedIndex = cmboTraceMode.FindString(sLine.Substring(0, 3))
            End If
        End If
    End Sub
    Private Sub cmboRecallSetup_MouseHover(sender As Object, e As System.EventArgs) Handles cmboRecallSetup.MouseHover
        UpdateHelpText(11)
    End Sub
    ''' <summary>
    ''' A user's selection asks for confirmation and then loads the named file on the analyzer. For
    ''' example, "Setup1" sends :MMEMory:LOAD:STATe 1,"Setup1.stp", with a 5000 wait for the longer
    ''' operation.
    ''' </summary>
    Private Sub cmboRecallSetup_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmboRecallSetup.SelectedIndexChanged
        If boolLoading = False AndAlso MsgBox("Load setup file on instrument?" & vbNewLine & vbNewLine & "Filename:  " &
                            Me.cmboRecallSetup.Text, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Load Setup") = MsgBoxResult.Ok Then
            Sam.SendSCPI(":MMEMory:LOAD:STATe 1,""" & cmboRecallSetup.Text & ".stp""", False, 5000, False)
        End If
    End Sub
    Private Sub bttnStoreSetup_MouseHover(sender As Object, e As System.EventArgs) Handles bttnStoreSetup.MouseHover
        UpdateHelpText(12)
    End Sub
    ''' <summary>
    ''' After the analyzer stores a setup, the list is refilled and the new name selected.
    ''' boolLoading is False here, so a change of selection brings up the load prompt.
    ''' </summary>
    Private Sub bttnStoreSetup_Click(sender As Object, e As System.EventArgs) Handles bttnStoreSetup.Click
        Dim SelectSetup As String = ""
        If Sam.SaveInstrumentSetup(SelectSetup) Then
            LoadSetupFileList(SelectSetup)
        End If
    End Sub
    Private Sub bttnReloadParams_MouseHover(sender As Object, e As System.EventArgs) Handles bttnReloadParams.MouseHover
        UpdateHelpText(13)
    End Sub
    Private Sub bttnReloadParams_Click(sender As Object, e As System.EventArgs) Handles bttnReloadParams.Click
        Call LoadParams()
    End Sub
    ''' <summary>
    ''' Handles every key typed into a settings box. Enter sends the box to the analyzer and shows
    ''' the analyzer's read-back. Other keys mark the box as edited, switch the unit label, and
    ''' filter what may be typed.
    ''' </summary>
    Private Sub UpdateField(ByVal SCPI As String, ByVal txtbox As TextBox, ByVal lbl As Label, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = vbCr Then
            Dim sTempUSBdeviceID As String = Sam.sUSBDevice
            If Sam.CanTalk2Unit(False) Then
                ' An empty label means the text is sent as typed, and the reply replaces it.
                If lbl.Text.Length = 0 Then
                    Sam.SendSCPI(SCPI & " " & txtbox.Text, False, 2000, False)
                    txtbox.Text = Sam.SendSCPI(SCPI & "?", True, 2000, False)
                Else
                    ' With a unit label, the number is scaled to Hz and sent as a whole number.
                    ' For example, "2.4" with MHz sends 2400000.
                    Dim Freq As Double = Sam.rVal(txtbox.Text)
                    If lbl.Text.ToUpper = "GHZ" Then
                        Freq = 1000000000 * Freq
                    ElseIf lbl.Text.ToUpper = "MHZ" Then
                        Freq = 1000000 * Freq
                    ElseIf lbl.Text.ToUpper = "KHZ" Then
                        Freq = 1000 * Freq
                    End If
                    Sam.SendSCPI(SCPI & " " & CLng(Freq).ToString, False, 2000, False)
                    ' The read-back waits 0.35 so the analyzer has applied the new value, then is
                    ' shown in the unit FormatFrequency picks, which may differ from the typed
                    ' one.
                    Sam.Pause(0.35)
                    FormatFrequency(Sam.SendSCPI(SCPI & "?", True, 2000, False), txtbox, lbl)
                End If
                ' White marks a box whose value has been sent and read back; if the unit does not
                ' answer, the box stays marked as edited.
                txtbox.BackColor = Color.White
            End If
            Sam.sUSBDevice = sTempUSBdeviceID
            ' Marking Enter as handled keeps the carriage return out of the text box.
            txtbox.Refresh() : e.Handled = True
        Else
            ' Light yellow marks an edit not yet sent.
            txtbox.BackColor = Color.LemonChiffon
            ' In a frequency box, G, M, K or H switch the unit label. The filter below then
            ' rejects the letter itself, so it never enters the text.
            If lbl.Text.Contains("Hz") Then
                If Char.ToUpper(e.KeyChar) = "G" Then
                    lbl.Text = "GHz"
                ElseIf Char.ToUpper(e.KeyChar) = "M" Then
                    lbl.Text = "MHz"
                ElseIf Char.ToUpper(e.KeyChar) = "K" Then
                    lbl.Text = "kHz"
                ElseIf Char.ToUpper(e.KeyChar) = "H" Then
                    lbl.Text = "Hz"
                End If
            End If
            ' Allowed keys are digits, one decimal point, a minus sign only at the start and only
            ' once, and Backspace; every other key is swallowed.
            If Not IsNumeric(e.KeyChar) AndAlso Not (e.KeyChar = "." And Not txtbox.Text.Contains(".")) AndAlso Not (e.KeyChar = "-" And Not txtbox.Text.Contains("-") And txtbox.SelectionStart = 0) AndAlso e.KeyChar <> Convert.ToChar(Keys.Back) Then
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sends a bandwidth choice, waits 3 for the analyzer to settle, and selects the item matching
    ''' its reply. boolUpdatingBW stays True meanwhile, so the read-back selection does not send
    ''' again. If the unit does not answer, nothing is sent and the user's choice stays shown.
    ''' </summary>
    Private Sub UpdateBandwidth(ByVal SCPI As String, ByVal cmbo As ComboBox)
        Dim sTempUSBdeviceID As String = Sam.sUSBDevice
        If Sam.CanTalk2Unit(False) Then
            boolUpdatingBW = True
            If cmbo.Text = "Auto" Then
                Sam.SendSCPI(SCPI & ":AUTO ON", False, 3000, False)
            Else
                ' The number taken from the item text is scaled by its unit. If Sam.rlVal reads
                ' 300 from "300 kHz", the command carries 300000.
                Dim Value As Long = Sam.rlVal(cmbo.Text)
                If cmbo.Text.Contains("MHz") Then Value = Value * 1000000
                If cmbo.Text.Contains("kHz") Then Value = Value * 1000
                Sam.SendSCPI(SCPI & " " & Value.ToString, False, 3000, False)
            End If
            Sam.Pause(3)
            Dim sLine As String = Sam.SendSCPI(SCPI & "?", True, 5000, False)
            ' A reply that matches no item gives index -1, leaving the combo blank.
            cmbo.SelectedIndex = cmbo.FindString(FormatBandwidth(sLine))
            boolUpdatingBW = False
        End If
        Sam.sUSBDevice = sTempUSBdeviceID
    End Sub
    ''' <summary>
    ''' Sets the preamp, waits 0.5, then shows the analyzer's reported state on both radios. The
    ''' display therefore follows the instrument, not the click.
    ''' </summary>
    Private Sub SetPreamp(ByVal OnOff As Boolean)
        If OnOff Then
            Sam.SendSCPI(":POWer:GAIN 1", False, 3000, False)
        Else
            Sam.SendSCPI(":POWer:GAIN 0", False, 3000, False)
        End If
        Sam.Pause(0.5)
        Dim bPreampOn As Boolean = (Sam.SendSCPI(":POWer:GAIN?", True, 3000, False) = "1")
        radioPreampOn.Checked = bPreampOn : radioPreampOff.Checked = Not bPreampOn
    End Sub
    ''' <summary>
    ''' Fills the recall combo from the analyzer's saved setups and selects fileName, or the first
    ''' entry when fileName is blank. No match selects nothing, and an empty list leaves the
    ''' selection untouched.
    ''' </summary>
    Private Sub LoadSetupFileList(Optional ByVal fileName As String = "")
        Dim sLine As String
        Dim sLines() As String
        Dim FileList As String() = Sam.GetSavedSetups()
        cmboRecallSetup.Items.Clear()

        For Each sLine In FileList
            sLines = sLine.Split(",")
            ' Only lines that split into exactly three comma-separated fields are listed, by their
            ' first field.
            If sLines.Length = 3 Then

                cmboRecallSetup.Items.Add(sLines(0))
            End If
        Next
        If cmboRecallSetup.Items.Count > 0 Then
            If String.IsNullOrWhiteSpace(fileName) Then
                cmboRecallSetup.SelectedIndex = 0
            Else
                cmboRecallSetup.SelectedIndex = cmboRecallSetup.FindStringExact(fileName)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Clears the help browser and shows WizardText(Index) when that entry exists. With no help
    ''' file, or an index past its entries, the browser is left blank.
    ''' </summary>
    Private Sub UpdateHelpText(ByVal Index As Integer)
        ' Document stays Nothing where the browser has no engine (Mono); the text is then not shown.
        wbHelpViewer.Navigate("about:blank") : wbHelpViewer.Document?.Write(String.Empty)
        If Not IsNothing(WizardText) AndAlso WizardText.Length > Index Then
            wbHelpViewer.DocumentText = WizardText(Index)
        End If
    End Sub
    ''' <summary>
    ''' One handler serves all eight page buttons; each button's Tag must hold its page number for
    ''' CInt to read.
    ''' </summary>
    Private Sub bttnPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles bttnPage1.Click, bttnPage2.Click, bttnPage3.Click, bttnPage4.Click, bttnPage5.Click, bttnPage6.Click, bttnPage7.Click, bttnPage8.Click

        Dim bttn As Button = CType(sender, Button)
        CurrentPanel = CInt(bttn.Tag)
        SetPanel()
    End Sub
    Private Sub radioUSB_CheckedChanged(sender As System.Object, e As System.EventArgs) _
                Handles radioUSB.CheckedChanged, radioEthernet.CheckedChanged
        ' The checked radio is the connection the program uses. The USB resource is looked up
        ' without the licence check.
        If radioUSB.Checked Then
            Sam.ConnectionMode = Sam.ConnectionTypes.USB
            ' Reading the USB resource into the label also clears the test result through the
            ' TextChanged handler.
            lblUSBConnectString.Text = Sam.GetUSBDevice(False)
        ElseIf radioEthernet.Checked Then
            Sam.ConnectionMode = Sam.ConnectionTypes.Ethernet
        End If
    End Sub
    Private Sub txtIPAddress_TextChanged(sender As System.Object, e As System.EventArgs) _
                Handles txtIPAddress.TextChanged, lblUSBConnectString.TextChanged
        ' A changed address or USB resource has not been tested yet.
        lblTestStatus.Text = "" : lblTestResult.Text = ""
    End Sub
    Private Sub txtIPAddress_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtIPAddress.KeyPress
        ' Only digits, dots and Backspace enter the address.
        If Not IsNumeric(e.KeyChar) AndAlso e.KeyChar <> "." AndAlso e.KeyChar <> ControlChars.Back Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtIPAddress_LostFocus(sender As Object, e As System.EventArgs) Handles txtIPAddress.LostFocus
        ' A full dotted address becomes the connection address while the dialog is open (Test
        ' Connection and the LAN buttons talk to it). Anything else is refused: the box
        ' shows the connection address again and the status line says why.
        Dim addr As Net.IPAddress = Nothing
        ' IPAddress.TryParse also accepts short forms such as "10.1", so the text must split into
        ' four dotted parts as well.
        If Net.IPAddress.TryParse(txtIPAddress.Text, addr) AndAlso txtIPAddress.Text.Split(".").Length = 4 Then
            ' A changed address closes the open Ethernet link, so the next command connects to the
            ' new address.
            If txtIPAddress.Text <> Sam.ConnectionIP Then Sam.CloseEthernetConnection()
            Sam.ConnectionIP = txtIPAddress.Text
        ElseIf txtIPAddress.Text <> Sam.ConnectionIP Then
            Dim sRefused As String = txtIPAddress.Text
            txtIPAddress.Text = Sam.ConnectionIP
            lblTestStatus.Text = "Not a valid IP address: " & sRefused
        End If
    End Sub
    Private Sub bttnTestConnection_Click(sender As System.Object, e As System.EventArgs) Handles bttnTestConnection.Click
        ' *IDN? shows whether an analyzer answers; unlike LicenseIsValid it asks for no licence.
        Dim idn As String = ""
        ' The typed address is checked and adopted first, even if the box still has focus.
        If radioEthernet.Checked Then txtIPAddress_LostFocus(sender, e)
        lblTestStatus.Text = "Testing ..." : lblTestResult.Text = "" : Refresh()
        ' The text returned in idn is shown in both outcomes, so a failed test still shows any
        ' reply that arrived.
        If Sam.CanTalk2Unit(True) AndAlso Sam.GetPlatform(idn) Then
            lblTestStatus.Text = idn : lblTestResult.Text = "Connection OK"
        Else
            lblTestStatus.Text = idn : lblTestResult.Text = "No Rendalor spectrum analyzer answered."
        End If
    End Sub
    Private Sub bttnGetIP_Click(sender As System.Object, e As System.EventArgs) Handles bttnGetIP.Click
        ' Reads the analyzer's own LAN address, for example over USB.
        If Sam.CanTalk2Unit(False) Then
            ' Quote marks are removed from the reply. A non-empty result is put in the box and
            ' goes through the same check as a typed address.
            Dim sIP As String = Sam.SendSCPI(":SYSTem:COMMunicate:LAN:IP?", True, 3000, False).Replace("""", "")
            If sIP.Length > 0 Then txtIPAddress.Text = sIP : txtIPAddress_LostFocus(sender, e)
        End If
    End Sub
    Private Sub bttnSetIP_Click(sender As System.Object, e As System.EventArgs) Handles bttnSetIP.Click
        ' Gives the analyzer the address in the box as a fixed address, behind this PC's gateway.
        Dim gateway As Net.IPAddress = Sam.GetDefaultGateway()
        If Sam.CanTalk2Unit(False) Then
            ' DHCP is switched off before the fixed address is sent. The gateway is sent only when
            ' the PC reports one.
            Sam.SendSCPI(":SYSTem:COMMunicate:LAN:DHCP OFF", False, 3000, False)
            Sam.SendSCPI(":SYSTem:COMMunicate:LAN:IP " & txtIPAddress.Text, False, 3000, False)
            If gateway IsNot Nothing Then Sam.SendSCPI(":SYSTem:COMMunicate:LAN:GATEway " & gateway.ToString, False, 3000, False)
        End If
    End Sub
    Private Sub bttnSetDHCP_Click(sender As System.Object, e As System.EventArgs) Handles bttnSetDHCP.Click
        ' The analyzer takes its address from a DHCP server; Get IP reads it afterwards.
        If Sam.CanTalk2Unit(False) Then Sam.SendSCPI(":SYSTem:COMMunicate:LAN:DHCP ON", False, 3000, False)
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The MS2760A has its own PC program; the other analyzers serve their interface to a browser.
        If Sam.CurrentPlatform = Sam.SupportedPlatforms.Jacuzzi Then
            System.Diagnostics.Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\Rendalor\MS2760A_Software\MS2760A_Software.exe")
        Else
            System.Diagnostics.Process.Start("http://" & Sam.ConnectionIP)
        End If
    End Sub
    ''' <summary>
    ''' Clips the button to a circle as wide as the button less 2, drawn from point (1,1). For
    ''' example, a width of 30 gives a circle 28 across, and only the width sets its size.
    ''' </summary>
    Private Sub CreateRoundedButton(ByVal bttn As Button)
        Dim Diameter As Integer = bttn.Width - 2
        Dim ButtonPath As New GraphicsPath
        ButtonPath.StartFigure()
        ButtonPath.AddArc(New Rectangle(1, 1, Diameter, Diameter), 0, 360)
        ButtonPath.CloseFigure()

        bttn.Region = New Region(ButtonPath)
    End Sub
#End Region

End Class
