' Persists the main form's settings in the current user's registry and talks to two TCP servers: a
' license server whose messages are encrypted, and a traces server that supplies base station
' lists and time chart images. LoadSettings must run before SaveSettings, because only
' LoadSettings creates the registry key that SaveSettings opens for writing. Base station rows
' from the traces server fill lstBaseStations and the map. Picking a row then requests that
' station's time chart for the fixed unit chosen by SelectedFixed. The remaining handlers flip
' display flags or edit MeasPoints, then redraw through SetDrawWindow or CalcLocation.
Imports System.IO.Ports
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Math
Imports System.Management
Imports System.ComponentModel
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports VisionAPI
Imports Microsoft.Win32
Imports Ionic.Zip

Partial Public Class frmVision
    Inherits Form

#Region "Remove all expired license"
    ''' <summary>
    ''' Rewrites the license file, keeping only rows with exactly three tab-separated fields.
    ''' Non-Network rows are always kept. Network rows survive only when OnlyExpired is True, the
    ''' decoded key has not expired and atcFile exists, so passing False drops every Network row.
    ''' </summary>
    Private Sub RemoveNetworkLicenses(ByVal OnlyExpired As Boolean)
        If File.Exists(LicenseFile) Then
            Dim License() As String = ReadLicenseFile()
            ' Sized one larger than the source because slot 0 is never filled and copied rows
            ' start at slot 1; row 0 of the source is not examined.
            Dim NewFile(License.Count) As String
            Dim ATCLicensePresent As Boolean
            Dim fileCounter As Integer = 1

            ATCLicensePresent = File.Exists(atcFile)
            For row As Integer = 1 To License.Count - 1
                Dim Entry() As String = License(row).Split(vbTab)
                ' Write non-Network based license
                If Entry.Count = 3 Then
                    If Entry(0).StartsWith("Network") Then
                        Dim lic As KeyInfo = DecodeKey(Entry(2))
                        If OnlyExpired Then
                            ' Positive value, license not yet expired
                            If DateDiff(DateInterval.Minute, Now(), lic.ExpiresDate) > 0 Then
                                If ATCLicensePresent Then
                                    NewFile(fileCounter) = License(row)
                                    fileCounter += 1
                                End If
                            End If
                        End If
                    Else
                        NewFile(fileCounter) = License(row)
                        fileCounter += 1
                    End If
                End If
            Next
            ' Trims to the rows actually kept. Example: 5 source rows give 6 slots; if rows 1 and
            ' 3 survive, fileCounter ends at 3 and the array becomes slots 0 to 2.
            ReDim Preserve NewFile(fileCounter - 1)
            WriteLicenseFile(NewFile)
        End If
    End Sub
#End Region

#Region "Send Request To License Server"
    ''' <summary>
    ''' Only meaningful after SendServerRequest, because each call to it replaces LicenseNumber with
    ''' a fresh random value; the server is expected to echo that value back.
    ''' </summary>
    Private Function HasLicenseNumber(ByVal ServerResponse As String) As Boolean
        Return (ServerResponse.Trim = LicenseNumber.Trim)
    End Function

    ''' <summary>
    ''' Builds "Request: number,hostname,hours", encrypts it and sends it as ASCII. It returns the
    ''' decrypted text of a single read. On any exception it shows a message and returns an empty
    ''' string.
    ''' </summary>
    Private Function SendServerRequest(ByVal Request As String, Optional ByVal Hours As Integer = 0) As String
        Dim Response As String = ""
        Dim strHostName As String = Dns.GetHostName()

        ' Generate the random number to identify this user
        Randomize()
        ' Rnd is in [0,1), so this is a non-negative whole number of up to 19 digits, formatted
        ' without decimals or separators. It is stored in LicenseNumber for HasLicenseNumber to
        ' compare against.
        LicenseNumber = (Rnd() * CDbl(Long.MaxValue)).ToString("0")

        Dim client As New TcpClient
        Try
            ' Connect to the license server
            client.Connect(LicenseServerHost, LicenseServerPort)
            ' Create a NetworkStream object
            Dim NwStream As NetworkStream = client.GetStream()
            ' Read from and write to the NetworkStream object
            If NwStream.CanWrite And NwStream.CanRead Then
                Dim Msg As String = Encrypt(Request & ": " & LicenseNumber & "," & strHostName & "," & Hours.ToString)
                Dim bytesToSend As Byte() = System.Text.Encoding.ASCII.GetBytes(Msg)
                ' Write to the network stream the user name and machine name
                NwStream.Write(bytesToSend, 0, bytesToSend.Length)

                ' A VB array bound is the upper index, so this holds ReceiveBufferSize + 1 bytes.
                ' Slots the read leaves untouched stay zero, which is why null characters are
                ' stripped below.
                Dim bytesToRead(client.ReceiveBufferSize) As Byte
                ' Read the server response
                NwStream.Read(bytesToRead, 0, client.ReceiveBufferSize)
                Response = System.Text.Encoding.ASCII.GetString(bytesToRead).Replace(vbNullChar, "")
            ElseIf Not NwStream.CanRead Then
                Console.WriteLine("cannot not write data to this stream")
                client.Close()
            ElseIf Not NwStream.CanWrite Then
                Console.WriteLine("cannot read data from this stream")
                client.Close()
            End If
            ' When the stream cannot read or write, Response is still empty and Decrypt receives
            ' that empty string.
            Return Decrypt(Response)
        Catch ex As Exception
            ' something went wrong with the server
            ShowMessage("Failure communicating with the License Server." & vbCrLf _
                          & vbCrLf & "Please verify the server name and port number." _
                               & vbCrLf & "You may also need to contact the system administrator" _
                                    & vbCrLf & "and verify that the License Server is up and running.", MsgBoxStyle.Critical, AppName)
            Console.WriteLine("6. " & ex.Message)
            Return ""
        End Try
    End Function

    Private Sub LicenseServerSetupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LicenseServerSetupToolStripMenuItem.Click
        Dim Result As DialogResult
        Dim dlg As New frmLicSrvSetup

        dlg.txtHostname.Text = LicenseServerHost
        dlg.txtPortNumber.Text = LicenseServerPort.ToString("0")
        ' Clamps the stored days into 1 to the spinner's Maximum before assigning it, since
        ' NumericUpDown.Value throws when given a number outside its range.
        dlg.updnDays.Value = Max(Min(NetworkLicenseDays, dlg.updnDays.Maximum), 1D)
        Result = dlg.ShowDialog

        If Result = DialogResult.OK Then
            LicenseServerHost = dlg.txtHostname.Text
            ' On text that is not a number, TryParse sets LicenseServerPort to 0, and that 0 is
            ' what gets saved.
            Integer.TryParse(dlg.txtPortNumber.Text, LicenseServerPort)
            NetworkLicenseDays = dlg.updnDays.Value
            SaveSettings()
        End If

    End Sub

#End Region

#Region "Send Request To Traces Server"
    ''' <summary>
    ''' Sends the plain ASCII request unencrypted and returns what one read delivers, with null
    ''' characters removed. Any failure shows a message and returns an empty string; the Finally
    ''' block closes the connection in every case.
    ''' </summary>
    Private Function SendTracesServerRequest(ByVal Request As String) As String
        Dim Response As String = ""

        Dim client As New TcpClient
        Try
            ' Set before Connect: a read that waits longer than 5 seconds raises an exception,
            ' which the Catch turns into an empty result.
            client.ReceiveTimeout = 5000
            client.ReceiveBufferSize = 48000

            ' Connect to the server
            client.Connect(TracesHost, TracesPort)

            ' Create a NetworkStream object
            Dim NwStream As NetworkStream = client.GetStream()
            ' Read from and write to the NetworkStream object
            If NwStream.CanWrite And NwStream.CanRead Then
                Dim bytesToSend As Byte() = System.Text.Encoding.ASCII.GetBytes(Request)
                ' Write the request to the network stream
                NwStream.Write(bytesToSend, 0, bytesToSend.Length)

                Dim bytesToRead(client.ReceiveBufferSize) As Byte
                ' Read the server response
                NwStream.Read(bytesToRead, 0, client.ReceiveBufferSize)
                Response = System.Text.Encoding.ASCII.GetString(bytesToRead).Replace(vbNullChar, "")
            ElseIf Not NwStream.CanRead Then
                Console.WriteLine("cannot not write data to this stream")
                client.Close()
            ElseIf Not NwStream.CanWrite Then
                Console.WriteLine("cannot read data from this stream")
                client.Close()
            End If
            Return Response
        Catch ex As Exception
            ' something went wrong with the server
            ShowMessage("Failure communicating with the data server." & vbCrLf _
                                & "Please verify the server name and port number." & vbCrLf _
                                     & "You may need to contact the system administrator" & vbCrLf _
                                          & "and verify that the data server is up and running.", MsgBoxStyle.Critical, AppName)
            Console.WriteLine("7. " & ex.Message)
            Return ""
        Finally
            client.Close()
        End Try
    End Function

    ''' <summary>
    ''' Like SendTracesServerRequest, but it returns raw bytes trimmed to the count actually read
    ''' and waits up to 15 seconds. If nothing is read, the caller gets the initial one-element zero
    ''' array.
    ''' </summary>
    Private Function SendServerRequest4Bytes(ByVal Request As String) As Byte()
        Dim bytesToRead(0) As Byte
        Dim bytesRead As Integer

        Dim client As New TcpClient
        Try
            client.ReceiveTimeout = 15000
            client.ReceiveBufferSize = 48000

            ' Connect to the server
            client.Connect(TracesHost, TracesPort)

            ' Create a NetworkStream object
            Dim NwStream As NetworkStream = client.GetStream()
            ' Read from and write to the NetworkStream object
            If NwStream.CanWrite And NwStream.CanRead Then
                Dim bytesToSend As Byte() = System.Text.Encoding.ASCII.GetBytes(Request)
                ' Write the request to the network stream
                NwStream.Write(bytesToSend, 0, bytesToSend.Length)

                ReDim bytesToRead(client.ReceiveBufferSize)
                ' Read the server response
                bytesRead = NwStream.Read(bytesToRead, 0, client.ReceiveBufferSize)
                ' Shrinks the buffer to the bytes received. A read of 0 bytes gives ReDim (-1),
                ' which is an empty array.
                ReDim Preserve bytesToRead(bytesRead - 1)
            ElseIf Not NwStream.CanRead Then
                Console.WriteLine("cannot not write data to this stream")
                client.Close()
            ElseIf Not NwStream.CanWrite Then
                Console.WriteLine("cannot read data from this stream")
                client.Close()
            End If
        Catch ex As Exception
            ' something went wrong with the server
            ShowMessage("Failure communicating with the data server." & vbCrLf _
                                & "Please verify the server name and port number." & vbCrLf _
                                     & "You may need to contact the system administrator" & vbCrLf _
                                          & "and verify that the data server is up and running.", MsgBoxStyle.Critical, AppName)
            Console.WriteLine("8. " & ex.Message)
        End Try
        client.Close()

        Return bytesToRead

    End Function
#End Region

#Region "Load and Save Settings"
    ''' <summary>
    ''' Each GetValue passes the field's current value as the default, so a missing registry value
    ''' leaves that field unchanged. Any exception skips all later values: settings above the
    ''' failure stay loaded and those below keep their defaults.
    ''' </summary>
    Private Sub LoadSettings()
        Dim srkRegKey As Microsoft.Win32.RegistryKey = Nothing
        Try

            ' CreateSubKey guarantees the key exists on first run, so the read-only OpenSubKey
            ' below cannot return Nothing; SaveSettings also depends on the key existing.
            srkRegKey = Registry.CurrentUser.CreateSubKey("Software\Vision\Hunter")
            srkRegKey.Close()
            srkRegKey = Registry.CurrentUser.OpenSubKey("Software\Vision\Hunter", False)

            Left = srkRegKey.GetValue("Left", Left)
            Width = srkRegKey.GetValue("Width", Width)
            Top = srkRegKey.GetValue("Top", Top)
            Height = srkRegKey.GetValue("Height", Height)
            HideExpiredLicenses = srkRegKey.GetValue("HideExpired", HideExpiredLicenses)
            Alpha = srkRegKey.GetValue("Alpha", Alpha)

            ButtonSize = srkRegKey.GetValue("ButtonSize", ButtonSize)
            ' Applies the value to the UI right away. The other Set calls after a GetValue in this
            ' method follow the same pattern.
            SetButtonSize(ButtonSize)
            MenuFontSize = srkRegKey.GetValue("MenuFontSize", MenuFontSize)
            MenuStrip1.Font = New Font(MenuStrip1.Font.Name, MenuFontSize, FontStyle.Regular)
            StatusStrip1.Font = New Font(MenuStrip1.Font.Name, MenuFontSize, FontStyle.Regular)

            boolSpeak = srkRegKey.GetValue("VoicePrompts", boolSpeak)
            SetVoicePromptsOnOff(boolSpeak)

            Sensitivity = srkRegKey.GetValue("Sensitivity", Sensitivity)
            PeakDetectThreshold = srkRegKey.GetValue("PeakDetectThreshold", PeakDetectThreshold)
            ' Derived, not stored: Sensitivity 3 gives a stopped distance of 7.
            StoppedDistance = 1 + 2 * Sensitivity
            SetSensitivityIcon()

            SpectrumClearingThreshold = srkRegKey.GetValue("SpectrumClearingThreshold", SpectrumClearingThreshold)
            MultiEmitterThreshold = srkRegKey.GetValue("MultipleEmitterThreshold", MultiEmitterThreshold)
            SquelchLimit = srkRegKey.GetValue("SquelchLimit", SquelchLimit)

            AutoCentering = srkRegKey.GetValue("AutoCentering", AutoCentering)
            SetAutoCentering(AutoCentering)

            LicenseServerHost = srkRegKey.GetValue("LicenseServerName", LicenseServerHost)
            LicenseServerPort = srkRegKey.GetValue("LicenseServerPort", LicenseServerPort)
            NetworkLicenseDays = srkRegKey.GetValue("LicenseServerDays", NetworkLicenseDays)
            ' True only when the stored text is exactly "Normal"; a missing value falls back to
            ' "Abnormal" and so gives False.
            ShowVisionMenus = (CStr(srkRegKey.GetValue("ColorScheme", "Abnormal")) = "Normal")
            strBSColor = srkRegKey.GetValue("BasestationIconColorName", strBSColor)
            clrBSColor = ColorTranslator.FromHtml(srkRegKey.GetValue("BaseStationIconColor", "#D2B48C"))

            Dim ms As Integer = srkRegKey.GetValue("MapSource", MapSource)
            ' A missing MapSource forces OpenSource whatever the field held. A stored number that
            ' matches none of the branches below selects Google.
            If srkRegKey.GetValue("MapSource") Is Nothing Then ms = MapSources.OpenSource
            If ms = MapSources.OpenSource Then
                MapSource = MapSources.OpenSource
                MapFiles = srkRegKey.GetValue("MapFiles", MapFiles)
                OSMZoom = srkRegKey.GetValue("OSMZoomLevel", 1000)
            ElseIf ms = MapSources.Baidu Then
                MapSource = MapSources.Baidu
            ElseIf ms = MapSources.ImageFile Then
                MapSource = MapSources.ImageFile
                ' With no ImageMap value stored, the current MapFiles value is used as the image
                ' path.
                ImageMapFile = srkRegKey.GetValue("ImageMap", MapFiles)
            Else
                MapSource = MapSources.Google
            End If

            Dim FilePath As String = srkRegKey.GetValue("DataPath", DataFolder)
            ' Accepts only drive-letter paths such as "D:\..." whose drive root exists; otherwise
            ' DataFolder keeps its default. A stored string shorter than three characters throws
            ' here and ends loading through the Catch.
            If FilePath.Substring(1, 2) = ":\" Then
                If Directory.Exists(FilePath.Substring(0, 3)) Then DataFolder = FilePath
            End If
            FilePath = srkRegKey.GetValue("ScreenPath", ScreenFolder)
            If FilePath.Substring(1, 2) = ":\" Then
                If Directory.Exists(FilePath.Substring(0, 3)) Then ScreenFolder = FilePath
            End If

            ShowCrossHairs = srkRegKey.GetValue("ShowCrossHairs", ShowCrossHairs)
            ShowTemperatureGrid = srkRegKey.GetValue("ShowTemperatureGrid", ShowTemperatureGrid)
            ShowLevelAdjustment = srkRegKey.GetValue("ShowLevelAdjustment", ShowLevelAdjustment)
            HalfGridWidth = srkRegKey.GetValue("HalfGridWidth", HalfGridWidth)
            ShowLineEstimate = srkRegKey.GetValue("ShowLineEstimate", ShowLineEstimate)

            TracesHost = srkRegKey.GetValue("TracesHost", TracesHost)
            TracesPort = srkRegKey.GetValue("TracesPort", TracesPort)
            boolGPSinDecimal = srkRegKey.GetValue("GPSInDecimal", boolGPSinDecimal)
            ConnectionIP = srkRegKey.GetValue("ConnectionIP", ConnectionIP)

            ' ColorMode is matched by enum name text; a missing value or an unknown name leaves
            ' ColorMode as it was.
            Dim sRegValue As String = srkRegKey.GetValue("ColorMode")
            If sRegValue = CircleColors.RedGreen.ToString Then ColorMode = CircleColors.RedGreen
            If sRegValue = CircleColors.BlueYellow.ToString Then ColorMode = CircleColors.BlueYellow
            If sRegValue = CircleColors.WhiteBlack.ToString Then ColorMode = CircleColors.WhiteBlack
            CircleColor1 = Color.FromArgb(srkRegKey.GetValue("CircleColor1", CircleColor1.ToArgb))
            CircleColor2 = Color.FromArgb(srkRegKey.GetValue("CircleColor2", CircleColor2.ToArgb))
            CircleTransparency = srkRegKey.GetValue("CircleTransparency", CircleTransparency)

            ' Clamps zoom into 12 to 16: a stored 18 loads as 16 and a stored 5 as 12.
            MapZoomLevel = Max(Min(CInt(srkRegKey.GetValue("ZoomLevel", MapZoomLevel)), 16), 12)
            MapLatitiude = srkRegKey.GetValue("Latitude", MapLatitiude)
            MapLongitude = srkRegKey.GetValue("Longitude", MapLongitude)
            ' Out-of-range coordinates are replaced by fixed fallback values instead of being
            ' clamped.
            If Abs(MapLatitiude) > 90 Then MapLatitiude = -38
            If Abs(MapLongitude) > 180 Then MapLongitude = 97

            ' Stored as an integer by SaveSettings and cast back to the enum here.
            ColorScale = DirectCast(srkRegKey.GetValue("ColorScale", CInt(ColorScale)), ColorScaling)
            ScaleUpperLimit = srkRegKey.GetValue("ScaleUpperLimit", ScaleUpperLimit)
            ScaleLowerLimit = srkRegKey.GetValue("ScalelowerLimit", ScaleLowerLimit)
            ColorMap = DirectCast(srkRegKey.GetValue("ColorMap", CInt(ColorMap)), ColorMapping)
            ' Called only after the scale, both limits and the color map are loaded, so the table
            ' is built from the loaded values.
            GenerateColorTable()
            UpdateColorScale()

            sRegValue = srkRegKey.GetValue("GPSReceiver", GPSReceiver)
            ' SaveSettings writes the enum name, so any stored text other than "External" means
            ' Internal.
            If sRegValue = "External" Then
                GPSReceiver = GPSSource.External
            Else
                GPSReceiver = GPSSource.Internal
            End If

            UseSecureConnection = srkRegKey.GetValue("SecureConnection", UseSecureConnection)

        Catch ex As Exception
            Console.WriteLine("9. " & ex.Message)
        Finally
            If Not IsNothing(srkRegKey) Then srkRegKey.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Writes every setting back under the same key. The key must already exist, because OpenSubKey
    ''' returns Nothing when it is missing. There is no Try here, so registry errors reach the
    ''' caller.
    ''' </summary>
    Private Sub SaveSettings()
        Dim srkRegKey As Microsoft.Win32.RegistryKey

        srkRegKey = Registry.CurrentUser.OpenSubKey("Software\Vision\Hunter", True)

        srkRegKey.SetValue("Left", Left)
        srkRegKey.SetValue("Width", Width)
        srkRegKey.SetValue("Top", Top)
        srkRegKey.SetValue("Height", Height)
        srkRegKey.SetValue("HideExpired", HideExpiredLicenses)
        srkRegKey.SetValue("Alpha", Alpha)
        srkRegKey.SetValue("ButtonSize", ButtonSize)
        srkRegKey.SetValue("MenuFontSize", MenuFontSize)
        srkRegKey.SetValue("VoicePrompts", boolSpeak)

        srkRegKey.SetValue("ZoomLevel", MapZoomLevel)
        srkRegKey.SetValue("Latitude", MapLatitiude)
        srkRegKey.SetValue("Longitude", MapLongitude)
        srkRegKey.SetValue("MapSource", CInt(MapSource))
        srkRegKey.SetValue("MapFiles", MapFiles)
        srkRegKey.SetValue("ImageMap", ImageMapFile)
        ' Saves the live map control's zoom rather than the OSMZoom field that LoadSettings fills.
        srkRegKey.SetValue("OSMZoomLevel", easyGISMap.ZoomLevel)

        srkRegKey.SetValue("DataPath", DataFolder)

        srkRegKey.SetValue("Sensitivity", Sensitivity)
        srkRegKey.SetValue("PeakDetectThreshold", PeakDetectThreshold)
        srkRegKey.SetValue("SpectrumClearingThreshold", SpectrumClearingThreshold)
        srkRegKey.SetValue("MultipleEmitterThreshold", MultiEmitterThreshold)
        srkRegKey.SetValue("SquelchLimit", SquelchLimit)

        srkRegKey.SetValue("AutoCentering", AutoCentering)
        srkRegKey.SetValue("LicenseServerName", LicenseServerHost)
        srkRegKey.SetValue("LicenseServerPort", LicenseServerPort)
        srkRegKey.SetValue("LicenseServerDays", NetworkLicenseDays)

        srkRegKey.SetValue("ShowCrossHairs", ShowCrossHairs)
        srkRegKey.SetValue("ShowTemperatureGrid", ShowTemperatureGrid)
        srkRegKey.SetValue("ShowLevelAdjustment", ShowLevelAdjustment)
        srkRegKey.SetValue("HalfGridWidth", HalfGridWidth)
        srkRegKey.SetValue("ShowLineEstimate", ShowLineEstimate)

        srkRegKey.SetValue("TracesHost", TracesHost)
        srkRegKey.SetValue("TracesPort", TracesPort)
        srkRegKey.SetValue("GPSInDecimal", boolGPSinDecimal)
        srkRegKey.SetValue("ConnectionIP", ConnectionIP)
        srkRegKey.SetValue("ConnectionMode", ConnectionMode)

        srkRegKey.SetValue("ColorMode", ColorMode)
        srkRegKey.SetValue("CircleColor1", CircleColor1.ToArgb)
        srkRegKey.SetValue("CircleColor2", CircleColor2.ToArgb)
        srkRegKey.SetValue("CircleTransparency", CircleTransparency)

        srkRegKey.SetValue("BasestationIconColorName", strBSColor)
        ' Written as "#rrggbb" in lowercase hex so that ColorTranslator.FromHtml in LoadSettings
        ' can parse it back; alpha is not kept.
        srkRegKey.SetValue("BaseStationIconColor", "#" & clrBSColor.R.ToString("x2") & clrBSColor.G.ToString("x2") & clrBSColor.B.ToString("x2"))

        srkRegKey.SetValue("GPSReceiver", GPSReceiver.ToString)

        srkRegKey.SetValue("ColorScale", CInt(ColorScale))
        srkRegKey.SetValue("ScaleUpperLimit", ScaleUpperLimit)
        srkRegKey.SetValue("ScalelowerLimit", ScaleLowerLimit)
        srkRegKey.SetValue("ColorMap", CInt(ColorMap))

        srkRegKey.SetValue("SecureConnection", UseSecureConnection)

        srkRegKey.Close()
    End Sub

#End Region

#Region "Show Temperature Grid"
    Private Sub TemperaturePlotToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TemperaturePlotToolStripMenuItem.Click
        ShowTemperatureGrid = True
        SetDrawWindow()
    End Sub

    Private Sub EstimationCircleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EstimationCircleToolStripMenuItem.Click
        ShowTemperatureGrid = False
        SetDrawWindow()
    End Sub
#End Region

#Region "Change Drawing Area Size"

    ''' <summary>
    ''' Uses CalcLocation(True) instead of SetDrawWindow. The grid width handlers below do the same.
    ''' </summary>
    Private Sub AllowLevelAdjustmentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AllowLevelAdjustmentToolStripMenuItem.Click
        ShowLevelAdjustment = Not ShowLevelAdjustment
        CalcLocation(True)
    End Sub

    Private Sub ShowCrossHairsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowCrossHairsToolStripMenuItem.Click
        ShowCrossHairs = Not ShowCrossHairs
        SetDrawWindow()
    End Sub

    Private Sub KilometersToolStripMenuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KilometersToolStripMenuItem4.Click
        ' The four grid menu items set half widths of 2000, 4000, 8000 and 16000, each double the
        ' one before.
        HalfGridWidth = 2000
        CalcLocation(True)
    End Sub

    Private Sub KilometersToolStripMenuItem8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KilometersToolStripMenuItem8.Click
        HalfGridWidth = 4000
        CalcLocation(True)
    End Sub

    Private Sub KilometersToolStripMenuItem16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KilometersToolStripMenuItem16.Click
        HalfGridWidth = 8000
        CalcLocation(True)
    End Sub

    Private Sub KilometersToolStripMenuItem32_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KilometersToolStripMenuItem32.Click
        HalfGridWidth = 16000
        CalcLocation(True)
    End Sub

#End Region

#Region "Line Estimate"
    Private Sub ShowLineEstimateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowLineEstimateToolStripMenuItem.Click
        ShowLineEstimate = Not ShowLineEstimate
        SetDrawWindow()
    End Sub

    Private Sub ToggleLineEstimateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToggleLineEstimateToolStripMenuItem.Click
        ToggleLineEstimateCurrentPoint()
    End Sub

    ''' <summary>
    ''' Does nothing when PointSelector is outside 0 to Count - 1, for example -1 when no point is
    ''' selected.
    ''' </summary>
    Private Sub ToggleLineEstimateCurrentPoint()
        If PointSelector >= 0 And PointSelector < MeasPoints.Count Then
            MeasPoints(PointSelector).PerpLine = Not MeasPoints(PointSelector).PerpLine

            UpdatePowerBars()
            SetDrawWindow()
        End If
    End Sub

    Private Sub ClearAllLineEstimatesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearAllLineEstimatesToolStripMenuItem.Click

        For Index As Integer = 0 To MeasPoints.Count - 1
            MeasPoints(Index).PerpLine = False
        Next

        UpdatePowerBars()
        SetDrawWindow()
    End Sub

#End Region

#Region "Delete All Except Active"
    ''' <summary>
    ''' Peak search needs at least two points. Trimming inactive points needs more than
    ''' MaxPointCount. The selection items need SelectionRight beyond SelectionLeft, and the -1/-1
    ''' reset used elsewhere counts as no selection.
    ''' </summary>
    Private Sub ContextMenuPowerGraph_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ContextMenuPowerGraph.Opening
        PeakSearchToolStripMenuItem.Enabled = (MeasPoints.Count > 1)
        DeleteAllToolStripMenuItem.Enabled = (MeasPoints.Count > 0)
        DeleteInactiveMeasurementsToolStripMenuItem.Enabled = (MeasPoints.Count > MaxPointCount)

        DeleteSelectionToolStripMenuItem.Enabled = (SelectionRight > SelectionLeft)
        TrimToSelectionToolStripMenuItem.Enabled = (SelectionRight > SelectionLeft)
    End Sub

    ''' <summary>
    ''' Keeps only the newest MaxPointCount points by moving them to the front of MeasPoints.
    ''' </summary>
    Private Sub DeleteInactiveMeasurementsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteInactiveMeasurementsToolStripMenuItem.Click
        If MeasPoints.Count > MaxPointCount Then
            ' Example: 10 points with MaxPointCount 4 copy indices 6 to 9 into 0 to 3. The source
            ' index is never below the destination, so copying forward never overwrites a point
            ' before it is read.
            For Index As Integer = 0 To MaxPointCount - 1
                MeasPoints(Index) = MeasPoints(MeasPoints.Count - MaxPointCount + Index)
            Next

            ReDim Preserve MeasPoints(MaxPointCount - 1)
            ' PointCounter must match the shortened array, and the selection is cleared because
            ' the old indices no longer refer to the same points.
            PointCounter = MeasPoints.Count

            SelectionRight = -1
            SelectionLeft = -1

            UpdatePowerBars()
            SetDrawWindow()
        End If

    End Sub

#End Region

#Region "Load Base Stations From Server"
    ''' <summary>
    ''' Expects CRLF-terminated lines of "name,latitude,longitude,URL". Lines with any other number
    ''' of fields are skipped. An empty server reply just leaves the list and the map probes
    ''' cleared.
    ''' </summary>
    Private Sub LoadBaseStationsFromServer()
        Dim BaseStationString As String

        ' Send a request to the server
        BaseStationString = SendTracesServerRequest("BaseStationList")

        ' and add the returned base stations to the list box
        lstBaseStations.Items.Clear()
        ' The same four-slot argument array is passed, still unfilled, to deleteProbes, and is
        ' then refilled for each addProbe call.
        Dim ScriptArgs(3) As Object
        Dim lines() As String = BaseStationString.Split({vbCrLf}, StringSplitOptions.None)
        Dim Fields() As String
        Dim ProbeInfoBS As ProbeInfo = Nothing
        If Not IsNothing(wbMap.Document) Then wbMap.Document.InvokeScript("deleteProbes", ScriptArgs)
        ' Stops at Length - 2 because text ending in CRLF splits into a final empty element.
        For row As Integer = 0 To lines.Length - 2
            Fields = lines(row).Split(",")
            If Fields.Length = 4 Then
                Dim item As ListViewItem = lstBaseStations.Items.Add(Fields(0))
                ProbeInfoBS.Name = Fields(0)
                ' A coordinate that fails to parse is set to 0 by TryParse, but the row is still
                ' listed and sent to the map as its original text.
                Double.TryParse(Fields(1), ProbeInfoBS.Latitude)
                Double.TryParse(Fields(2), ProbeInfoBS.Longitude)
                ProbeInfoBS.URL = Fields(3)
                item.Tag = ProbeInfoBS

                If Not IsNothing(wbMap.Document) Then
                    ScriptArgs(0) = Fields(1)
                    ScriptArgs(1) = Fields(2)
                    ScriptArgs(2) = Fields(0)
                    ' The map script receives latitude, longitude and name from the reply, plus
                    ' the fixed value "4".
                    ScriptArgs(3) = "4"
                End If
                ' put basestation on map
                If Not IsNothing(wbMap.Document) Then wbMap.Document.InvokeScript("addProbe", ScriptArgs)
            End If
        Next

    End Sub
#End Region

#Region "Load Time Chart From Traces Server"
    ''' <summary>
    ''' Requests a time chart image for one base station and channel. It sizes pctrTimeChart to the
    ''' image and stores the image in FixedTimeCharts for that unit.
    ''' </summary>
    Private Sub LoadTimeChartFromServer(ByVal UnitIndex As Integer, ByVal BSName As String, ByVal Channel As Integer)
        Dim response() As Byte

        ' Send a request to the server
        response = SendServerRequest4Bytes("TimeChart: " & BSName & ", " & Channel.ToString)
        Try
            ' This first copy only supplies the dimensions and is disposed below. GDI+ needs an
            ' image's source stream to stay open for the image's lifetime, so the stored image
            ' gets its own stream. An empty or one-byte reply fails to decode and ends up in the
            ' Catch.
            Dim backgroundImage1 As Image = Image.FromStream(New MemoryStream(response))
            pctrTimeChart.Width = backgroundImage1.Width
            pctrTimeChart.Height = backgroundImage1.Height
            FixedTimeCharts(UnitIndex) = Image.FromStream(New MemoryStream(response))
            pctrTimeChart.BackgroundImage = FixedTimeCharts(UnitIndex)
            backgroundImage1.Dispose()
        Catch ex As Exception
            Console.WriteLine("10. " & ex.Message)
        End Try
    End Sub
#End Region

#Region "Select Base station"
    Private Sub lstBaseStations_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lstBaseStations.MouseEnter
        pnlVolume.Visible = False
    End Sub

    ''' <summary>
    ''' Reacts only when exactly one row is selected, which ignores the deselect event that fires
    ''' while the selection changes.
    ''' </summary>
    Private Sub lstBaseStations_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBaseStations.SelectedIndexChanged
        Dim Channel As Integer

        If lstBaseStations.SelectedItems.Count = 1 Then

            ' The channel comes from spinUnit1, spinUnit2 or spinUnit3 for SelectedFixed 0, 1 or
            ' 2.
            Channel = CInt(spinUnit1.Value)
            If (SelectedFixed = 1) Then Channel = CInt(spinUnit2.Value)
            If (SelectedFixed = 2) Then Channel = CInt(spinUnit3.Value)

            SetFixedProbe(SelectedFixed, lstBaseStations.SelectedItems(0).Index, Channel)
            ' Send request to traces server for the time chart
            LoadTimeChartFromServer(SelectedFixed, lstBaseStations.SelectedItems(0).Text, Channel)

            lstBaseStations.SelectedItems(0).EnsureVisible()

            ' Moves to the next fixed unit when it has no trace yet, so successive picks fill
            ' units 0, 1 and 2 in turn. It never advances past 2.
            If (SelectedFixed < 2) Then
                If IsNothing(FixedProbe(SelectedFixed + 1).Trace) Then
                    SelectedFixed += 1
                    RedrawPanels(True)
                End If
            End If
        End If

    End Sub

#End Region

End Class
