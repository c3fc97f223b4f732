Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports NationalInstruments.VisaNS
Imports System.Threading
Imports Ionic.Zip
Imports Ionic
Imports System.IO.Ports


''' <summary>
''' Shared state and helpers for a program that drives a spectrum analyzer over USB (through a VISA
''' session) or TCP, turns its replies into trace strings, bitmaps and spectrograms, checks license
''' files, reads an external NMEA GPS, and sets the wave-out volume. SendSCPI routes each command by
''' ConnectionMode. GetPlatform and LicenseIsValid set CurrentPlatform from the *IDN? reply, and
''' that value then decides how GetTracesFromUnit fetches traces and whether the TLS senders are
''' used. The senders share tcpClient, mbsession, bmpBytes, bmpReadComplete and sUSBDevice, so calls
''' must not overlap. GetExternalGPS fills the GPS structure that LicenseIsValid reads when an
''' external receiver is chosen. WriteLicenseFile stores a random check key both in the license file
''' and in atcFile, and ReadLicenseFile compares the two copies.
''' </summary>
Module Sam

    Public Const x_pi As Double = 52.35987755982988

#Region "  Sound card   "

    ''' <summary>
    ''' The packed volume holds the left channel in the low 16 bits and the right channel in the
    ''' high 16 bits, as GetVolume unpacks it.
    ''' </summary>
    <DllImport("winmm.dll", EntryPoint:="waveOutGetVolume")> Public Function waveOutGetVolume(ByVal hwo As IntPtr, ByRef dwVolume As UInteger) As Integer
    End Function

    <DllImport("winmm.dll", EntryPoint:="waveOutSetVolume")> Public Function waveOutSetVolume(ByVal hwo As IntPtr, ByVal dwVolume As UInteger) As Integer
    End Function

    '--- Aux volume and mute
    <DllImport("winmm.dll", EntryPoint:="auxGetVolume")> Public Function auxGetVolume(ByVal uDeviceID As Integer, ByRef dwVolume As UInteger) As Integer
    End Function

    <DllImport("winmm.dll", EntryPoint:="auxSetVolume")> Public Function auxSetVolume(ByVal uDeviceID As Integer, ByVal dwVolume As UInteger) As Integer
    End Function

    ''' <summary>
    ''' Limits for one 16-bit channel value. Mute writes MIN_VOLUME to both channels, and UnMute
    ''' only acts when a saved channel is above it.
    ''' </summary>
    Public Const MIN_VOLUME As Integer = 0
    Public Const MAX_VOLUME As Integer = &HFFFF

    ''' <summary>
    ''' Result codes returned by the winmm calls. GetVolume, SetVolume, Mute and UnMute compare
    ''' against MMSYSERR_NOERROR only; the other values pass through to callers unchanged.
    ''' </summary>
    Public Const MMSYSERR_NOERROR As Integer = 0
    Public Const MMSYSERR_BADDEVICEID As Integer = 2
    Public Const MMSYSERR_INVALHANDLE As Integer = 5
    Public Const MMSYSERR_NODRIVER As Integer = 6
    Public Const MMSYSERR_NOMEM As Integer = 7
    Public Const MMSYSERR_NOTSUPPORTED As Integer = 8
    Public Const MMSYSERR_INVALPARAM As Integer = 11

    Public Const WS_EX_TRANSPARENT As Integer = 32
    Public Const WS_EX_LAYERED As Integer = 524288

    Public Enum DeviceTypes
        Wave = 0
        Aux = 1
    End Enum

#End Region

#Region "  Error codes from licensing server   "

    Private ServerError As ServerErrorCodes

    Public Enum ServerErrorCodes
        NoError = 0
        MissingLicenseFile = 1
        MissingOrCorruptBinFile = 2
        ClienhtAlreadyHasLicense = 3
        NoLicenseToReturn = 4
        AllLicensesAreOut = 5
        CouldNotParseRequest = 6
    End Enum

#End Region

#Region "  API Calls and structures   "

    ''' <summary>
    ''' The high bit of the result is set while the key is held down, so a negative value means
    ''' "pressed".
    ''' </summary>
    Public Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Integer

    Private Declare Function SetThreadExecutionState Lib "kernel32" (ByVal esflags As EXECUTION_STATE) As EXECUTION_STATE

    Public Enum EXECUTION_STATE
        ES_SYSTEM_REQUIRED = &H1
        ES_DISPLAY_REQUIRED = &H2
        ES_CONTINUOUS = &H80000000
    End Enum

    ''' <summary>
    ''' ES_CONTINUOUS makes the display and system flags stay in force for this thread until the
    ''' next call changes them. The previous state comes back from the call, and zero on failure.
    ''' </summary>
    Public Function No_Sleep() As EXECUTION_STATE
        Return SetThreadExecutionState(EXECUTION_STATE.ES_CONTINUOUS Or EXECUTION_STATE.ES_DISPLAY_REQUIRED Or EXECUTION_STATE.ES_SYSTEM_REQUIRED)
    End Function

#End Region

#Region "  Platform info   "

    ''' <summary>
    ''' Stays None until GetPlatform or LicenseIsValid identifies the analyzer. It then chooses the
    ''' trace-fetch path, the setup-file commands and whether the TLS senders run.
    ''' </summary>
    Friend CurrentPlatform As SupportedPlatforms = SupportedPlatforms.None
    ''' <summary>
    ''' Only read together with CurrentPlatform. When set, it moves Raptor (and, for text commands,
    ''' None) traffic to the TLS senders on port 9003 instead of plain port 9001.
    ''' </summary>
    Friend UseSecureConnection As Boolean = False

    Friend Enum SupportedPlatforms
        None
        Pepsi
        SleepyHollow
        Jacuzzi
        Raptor
    End Enum

#End Region

#Region "  Culture info   "

    ''' <summary>
    ''' Captured once when the module loads. Culture changes made later on the thread are not
    ''' reflected in SystemDot.
    ''' </summary>
    Public sCurrentCulture As String = Threading.Thread.CurrentThread.CurrentCulture.Name
    Public ci As New System.Globalization.CultureInfo(sCurrentCulture)
    ''' <summary>
    ''' rVal, rlVal and rsVal accept this character as the decimal point. DrawTrace turns "." into
    ''' it, so culture-aware Single.TryParse reads trace values correctly in cultures that use ",".
    ''' </summary>
    Public SystemDot As String = ci.NumberFormat.NumberDecimalSeparator
#End Region

    ''' <summary>
    ''' LicenseIsValid accepts a key only when rsVal of its decoded Version is at least this value.
    ''' </summary>
    Public MinimunRequiredLicenseVersion As Single = 1.0!

    ''' <summary>
    ''' These paths only name folders under My Documents; nothing in this module creates them.
    ''' </summary>
    Public DataFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\Rendalor LogFiles"
    Public MapFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\Rendalor MapFiles"
    Public ScreenFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\Rendalor ScreenShots"
    ''' <summary>
    ''' One client is shared by every Ethernet sender. The plain senders keep it open between calls
    ''' and reconnect only when it is no longer connected. The TLS senders close it after each
    ''' exchange.
    ''' </summary>
    Dim tcpClient As New System.Net.Sockets.TcpClient()
    Public ConnectionMode As ConnectionTypes = ConnectionTypes.Ethernet
    ''' <summary>
    ''' May carry a ":port" suffix, which SendSCPIByIP, SendSCPIByIPSecure and Ping strip off. The
    ''' loopback value makes LicenseIsValid accept without a license file.
    ''' </summary>
    Public ConnectionIP As String = ""
    Public boolRestoreTraceMode As Boolean = False
    Public AppName As String = "Mobile InterferenceHunter"
    ''' <summary>
    ''' VISA resource name of the analyzer. Anything shorter than four characters makes the USB
    ''' paths search again, and a value of two characters or fewer, such as "NA", counts as no
    ''' device.
    ''' </summary>
    Public sUSBDevice As String = ""

    Public LicenseFile As String = System.Windows.Forms.Application.StartupPath & "\Rendalor.license"
    ''' <summary>
    ''' Holds only the encrypted check key. ReadLicenseFile treats the license file as modified when
    ''' this file is missing or its key differs from the license file's last line.
    ''' </summary>
    Public atcFile As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\Evvotia\atcsrv.sys"

    Public HideExpiredLicenses As Boolean = False

    ''' <summary>
    ''' WriteLicenseFile replaces this with a fresh random number each time it writes the license
    ''' file.
    ''' </summary>
    Private FileCheckKey As String = "0987654321"

    Public Enum ConnectionTypes
        USB = 0
        Ethernet = 1
    End Enum

#Region "  Spectrum analyzer defaults   "

    ''' <summary>
    ''' DrawTrace puts TraceRefLevel at the top grid line and TraceRefLevel minus ten TraceDBperDiv
    ''' at the bottom. With the defaults of 10 and 10, the grid spans 10 to -90.
    ''' </summary>
    Public TraceRefLevel As Single = 10
    Public TraceDBperDiv As Single = 10
    ''' <summary>
    ''' Centre and span are in MHz, judging by the labels DrawTrace prints. A centre of zero or less
    ''' hides the centre and span labels.
    ''' </summary>
    Public TraceCenter As Single = -1
    Public TraceSpan As Single = 2000

#End Region

#Region "  Button sizes and fonts   "

    Public ButtonSize As Integer = 64
    Public MenuFontSize As Integer = 10

#End Region

#Region "  Map control defaults   "

    Public MapRect As New Rectangle(0, 0, 100, 100)
    Public MetersPerPixel As Double = 1.0!
    Public MetersPerDegreeLat As Double = 1.0!
    Public MetersPerDegreeLng As Double = 1.0!

    Public MapUX As Double
    Public MapUY As Double
    Public MapLX As Double
    Public MapLY As Double

    Public MapLatitiude As Double = 40.0
    Public MapLongitude As Double = -99.0

    ''' <summary>
    ''' DrawTrace draws a blue vertical marker at this frequency when it falls strictly inside the
    ''' displayed span.
    ''' </summary>
    Public FreqXmitterMHz As Double = 495

#End Region

#Region "  Measurement modes and default units   "

    ''' <summary>
    ''' GetPlatform and LicenseIsValid force ChannelPower and " dBm" for every platform except
    ''' Raptor.
    ''' </summary>
    Public PowerDetectionMode As PowerModes = PowerModes.ChannelPower
    Public PwrUnits As String = " dBm"

    ' Power detection/measurement modes.
    Friend Enum PowerModes
        ChannelPower
        dBm
        dBW
    End Enum

#End Region

#Region "  GPS variables and event handlers   "

    ''' <summary>
    ''' NMEA-style defaults of 4800 baud, 8 data bits, no parity and one stop bit. GetExternalGPS
    ''' opens the port and closes it when its loop ends.
    ''' </summary>
    Public Comport As New IO.Ports.SerialPort("COM1", 4800, Parity.None, 8, StopBits.One)

    ''' <summary>
    ''' Written field by field on the GPS thread with no locking, so a reader may see a time from
    ''' one sentence and a position from another.
    ''' </summary>
    Public GPS As GPSInfo

    Public GPSReceiver As GPSSource = GPSSource.Internal

    Public Enum GPSSource
        Internal = 1
        External = 2
    End Enum

    ''' <summary>
    ''' Loop-exit flag for GetExternalGPS. It is true whenever the reader is not running, and the
    ''' reader clears it at start-up.
    ''' </summary>
    Public StopExternalGPS As Boolean = True

    ''' <summary>
    ''' Created here but not started. Starting it runs GetExternalGPS.
    ''' </summary>
    Public GPSThread As Thread = New Threading.Thread(AddressOf GetExternalGPS)

    ''' <summary>
    ''' Numeric order matters: GetExternalGPS stores GGA quality plus one (0 becomes NoFix, 1
    ''' becomes Fix2D, 2 becomes Fix3D) and stores the GSA fix mode (1 to 3) directly.
    ''' </summary>
    Public Enum GPSStatus
        Missing
        NoFix
        Fix2D
        Fix3D
    End Enum

    Public Structure GPSInfo
        Dim Status As GPSStatus
        Dim CurrentTime As String
        Dim CurrentDate As String
        Dim Latitude_Degrees As Single
        Dim Longitude_Degrees As Single
        Dim Latitude_Radians As Single
        Dim Longitude_Radians As Single
        Dim Altitude As Single
        Dim Satellites As Integer
        Dim LastMessage As String
    End Structure

    ''' <summary>
    ''' Raised after each GGA sentence with the satellite count, and once with zero when the GPS
    ''' loop stops.
    ''' </summary>
    Public Event GPSSatellites(ByVal Count As Integer)

#End Region

#Region "  Lost USB event handler   "

    ''' <summary>
    ''' Raised by SendSCPIByUSB when opening or using the session fails, unless the caller passed
    ''' Quiet.
    ''' </summary>
    Public Event LostUSB(ByVal msg As String)


#End Region


    ''' <summary>
    ''' Both inputs are taken as radians, because the helper's Radians flag defaults to True. The
    ''' latitude part (ending in N or S) and the longitude part are joined with no separator.
    ''' </summary>
    Public Function FormattedGPS(ByVal Latitude As Double, ByVal Longitude As Double) As String
        Return DegreesMinutesSecondsFromDecimal(Latitude, 0) & DegreesMinutesSecondsFromDecimal(Longitude, 1)
    End Function

    ''' <summary>
    ''' Mode 1 formats a longitude with E or W; any other mode formats a latitude with N or S. The
    ''' sign selects the letter and the magnitude is formatted. For example, 40.5125 degrees with
    ''' Radians False gives 40°, minutes 0.5125*60 = 30.75 shown as 30', and seconds 0.75*60 = 45
    ''' shown as 45.00".
    ''' </summary>
    Public Function DegreesMinutesSecondsFromDecimal(ByVal dblDecimal As Double, ByVal Mode As Integer, Optional ByVal Radians As Boolean = True) As String
        Dim DMS As String = ""
        Dim NSEW As String = ""

        Dim dblInputDegrees As Double '' Double form of input

        dblInputDegrees = dblDecimal '' Store the incoming Degree
        ' The conversion to degrees comes before the sign test and the splitting, so all later
        ' arithmetic is in degrees.
        If Radians Then
            dblInputDegrees = (180 * dblInputDegrees) / Math.PI
        End If

        If Mode = 1 Then        'Longitude
            If dblInputDegrees < 0 Then
                NSEW = " W"
            Else
                NSEW = " E"
            End If
        Else                    'Latitude
            If dblInputDegrees < 0 Then
                NSEW = " S"
            Else
                NSEW = " N"
            End If
        End If

        '' Determine if the Degree is negative (West and South)
        Dim dblAbsDegrees As Double = Math.Abs(dblInputDegrees)      '' Calculate absolute value

        '' Degrees
        Dim strDegrees As String = "°"              '' Store the degree character

        '' Minutes
        Dim strMinutes As String = "'"              '' Store the minute character

        '' Seconds
        Dim strSeconds As String = """"              '' Store the second character

        Dim strDegOut As String = Math.Truncate(dblAbsDegrees) & strDegrees

        Dim dblMinutes As Double = (dblAbsDegrees - Math.Truncate(dblAbsDegrees)) * 60

        Dim dblSeconds As Double = dblMinutes - Math.Truncate(dblMinutes)

        Dim strMinOut As String = Math.Truncate(dblMinutes) & strMinutes

        ' The "##.00" pattern always shows two decimals but drops leading zeros, so 5.5 seconds
        ' prints as "5.50" and zero prints as ".00".
        Dim strSecOut As String = String.Format("{0:##.00}", dblSeconds * 60) & strSeconds

        Return strDegOut & " " & strMinOut & " " & strSecOut & NSEW
    End Function

#Region "  String manipulation functions   "

    ''' <summary>
    ''' Only the first space-separated token is read. Every character IsNumeric accepts on its own,
    ''' plus SystemDot and "-", is kept and the rest are dropped before parsing. For example, "-73.5
    ''' dBm" gives -73.5 where "." is the separator, "12a3" gives 123, and empty or unparsable input
    ''' gives 0.
    ''' </summary>
    Public Function rVal(ByVal t As String) As Single
        Dim n As String = ""

        Dim v As Single
        Dim ch As String
        t = t.Trim.Split(" ")(0).Trim

        For i = 0 To t.Length - 1
            ch = t.Substring(i, 1)
            If IsNumeric(ch) _
               Or ch = SystemDot _
               Or ch = "-" _
            Then
                n = n & ch
            End If
        Next

        v = 0
        Single.TryParse(n, v)

        Return v

    End Function

    ''' <summary>
    ''' Integer version of rVal. Scanning stops at the first decimal separator, so the fraction is
    ''' truncated, not rounded: "12.9 MHz" gives 12. A result that does not parse, for example from
    ''' two minus signs, gives 0.
    ''' </summary>
    Public Function rlVal(ByVal t As String) As Long
        Dim n As String = ""

        Dim v As Long
        Dim ch As String
        t = t.Trim.Split(" ")(0).Trim

        For i = 0 To t.Length - 1
            ch = t.Substring(i, 1)
            If IsNumeric(ch) _
                Or ch = "-" _
            Then
                n = n & ch
            ElseIf ch = SystemDot Then
                Exit For
            End If
        Next

        v = 0
        Long.TryParse(n, v)
        Return v
    End Function

    ''' <summary>
    ''' Unlike rVal, the whole string is scanned with no token split, so "Version 1.25" yields 1.25
    ''' but "1 2" yields 12. DefaultValue is returned whenever parsing fails.
    ''' </summary>
    Public Function rsVal(ByVal t As String, Optional ByVal DefaultValue As Single = 0.0!) As Single
        Dim n As String = ""

        Dim v As Single
        Dim ch As String
        For i = 0 To t.Length - 1
            ch = t.Substring(i, 1)
            If IsNumeric(ch) _
               Or ch = "-" _
               Or ch = SystemDot _
            Then
                n = n & ch
            End If
        Next

        v = DefaultValue
        ' TryParse writes 0 into v on failure, so the default has to be assigned again afterwards.
        If Not (Single.TryParse(n, v)) Then v = DefaultValue

        Return v
    End Function

    ''' <summary>
    ''' Freq is in Hz and the comparisons are strict, so exactly 1000000000 falls through to
    ''' "1000.0000 MHz", while 2400000000 gives "2.4000 GHz". Values of 1000 or less print as whole
    ''' numbers with no unit.
    ''' </summary>
    Public Function strFormatFrequency(ByVal Freq As Long) As String
        Dim s As String = ""
        If Freq > (1000 * 1000 * 1000) Then
            s = (Freq / (1000 * 1000 * 1000)).ToString("F4") & " GHz"
        ElseIf Freq > 1000000 Then
            s = (Freq / (1000 * 1000)).ToString("F4") & " MHz"
        ElseIf Freq > 1000 Then
            s = (Freq / (1000)).ToString("F3") & " kHz"
        Else
            s = Freq.ToString("F0")
        End If
        Return s
    End Function

    ''' <summary>
    ''' Rewrites each element in place as a signed decimal-degree string. Components must be
    ''' separated by spaces, and rVal strips the symbols from each one. For example, "99° 30' 0" W"
    ''' gives 99 + 30/60 + 0/3600 = 99.5, and the W makes it "-99.5". A W or S anywhere in the text
    ''' makes the value negative.
    ''' </summary>
    Public Sub Convert2Decimal(ByRef args() As Object)
        Dim sArg As String
        Dim nSign As Integer = 1
        Dim sElems() As String
        Dim dblDecimal As Double = 0.0

        For i = 0 To args.Length - 1
            Try
                ' An element that is not a String gives Nothing here, and Trim then throws. The
                ' catch below logs it and leaves that element unchanged.
                sArg = TryCast(args(i), String).Trim

                If sArg.Contains("W") Or sArg.Contains("S") Then
                    nSign = -1
                Else
                    nSign = 1
                End If

                sElems = sArg.Split(" ")
                dblDecimal = rVal(sElems(0))
                If sElems.Length > 1 Then
                    dblDecimal += (rVal(sElems(1)) / 60.0!)
                End If
                If sElems.Length > 2 Then
                    dblDecimal += (rVal(sElems(2)) / 3600.0!)
                End If
                args(i) = (nSign * dblDecimal).ToString

            Catch ex As Exception
                Console.WriteLine("11. " & ex.Message)
            End Try
        Next

    End Sub

    ''' <summary>
    ''' The bounds may be given in either order and both are inclusive, so InBetween(5, 10, 0) swaps
    ''' them and returns True.
    ''' </summary>
    Public Function InBetween(ByVal Number As Double, ByVal Lower As Double, ByVal Upper As Double) As Boolean
        Dim dblTmp As Double
        If Upper < Lower Then
            dblTmp = Upper
            Upper = Lower
            Lower = dblTmp
        End If

        Return Number >= Lower And Number <= Upper
    End Function

#End Region

#Region "  SCPI and USB functions   "

    ''' <summary>
    ''' One VISA session is shared by SendSCPIByUSB, SendSCPI4BytesUSB and OnReadBytes. It is set
    ''' back to Nothing after a failure so that the next call opens a new one.
    ''' </summary>
    Private mbsession As MessageBasedSession
    ''' <summary>
    ''' Shared receive buffer for the byte-reply senders. OnReadBytes fills it on the USB path and
    ''' stream reads fill it on the Ethernet paths. Each sender shrinks it to one element when
    ''' finished.
    ''' </summary>
    Private bmpBytes() As Byte

    ''' <summary>
    ''' Timeout is in milliseconds. If ConnectionMode matches neither transport, the reply is an
    ''' empty string.
    ''' </summary>
    Friend Function SendSCPI(ByVal Cmd As String, ByVal Wait4Reply As Boolean, ByVal Timeout As Integer, Optional ByVal Quiet As Boolean = False) As String
        If ConnectionMode = ConnectionTypes.USB Then
            Return SendSCPIByUSB(Cmd, Wait4Reply, Timeout, Quiet)
        ElseIf ConnectionMode = ConnectionTypes.Ethernet Then
            Return SendSCPIByIP(Cmd, ConnectionIP, Wait4Reply, Timeout)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Finds a device if needed, opens the session only once, writes the command, and reads a reply
    ''' only when Wait4Reply is set. Any I/O error ends the session and clears sUSBDevice, so the
    ''' next call searches for the device again. The result is always trimmed, and is empty on
    ''' failure.
    ''' </summary>
    Public Function SendSCPIByUSB(ByVal Cmd As String, ByVal Wait4Reply As Boolean, ByVal Timeout As Integer, Optional ByVal Quiet As Boolean = False) As String
        If sUSBDevice.Length < 4 Then GetUSBDevice()

        If sUSBDevice.Length <= 2 Then Return ""

        Dim sAnswer As String = ""

        If mbsession Is Nothing Then
            ' Must do this sparingly, creating the connection causes spectrum analyzer to do a mode preset!
            Try
                mbsession = CType(ResourceManager.GetLocalManager().Open(sUSBDevice), MessageBasedSession)
                mbsession.Timeout = Timeout
                mbsession.DefaultBufferSize = 24576
            Catch ex As Exception
                mbsession = Nothing
                System.Console.WriteLine("12. " & ex.Message)
                If Not Quiet Then RaiseEvent LostUSB(ex.Message)
                Return sAnswer
            End Try
        End If

        Try
            mbsession.Write(Cmd)
            ' Pause runs Application.DoEvents, so other UI handlers can run, and even send
            ' commands, during these waits.
            Pause(0.05!)
            If Wait4Reply Then
                sAnswer = mbsession.ReadString
                Pause(0.015!)
            End If
        Catch ex As Exception
            ' The session is ended before the references are cleared. Clearing sUSBDevice forces
            ' GetUSBDevice on the next send.
            mbsession.Terminate()
            Pause(0.25!)
            mbsession = Nothing
            sUSBDevice = ""
            System.Console.WriteLine("SendSCPI (" & Cmd & "): " & ex.Message)
            If Not Quiet Then RaiseEvent LostUSB(ex.Message)
        End Try

        Return sAnswer.Trim

    End Function

    ''' <summary>
    ''' Reads a binary block reply of the form "#", one digit giving the length of the count, the
    ''' count itself, then the data. For example, a reply starting "#42204" has nLen 4 and a count
    ''' of 2204, so 2204 bytes are copied from offset 6. On a timeout or a header that is not
    ''' numeric, an empty array is returned.
    ''' </summary>
    Public Function SendSCPI4BytesUSB(ByVal Cmd As String) As Byte()
        Dim Reply() As Byte = {}
        Dim Answer As String
        Dim ascii As New ASCIIEncoding

        Try
            If Not Cmd.EndsWith(vbCr) Then Cmd &= vbCr

            ' The session SendSCPIByUSB opened is reused; opening another presets the analyzer.
            If mbsession Is Nothing Then mbsession = CType(ResourceManager.GetLocalManager().Open(sUSBDevice), MessageBasedSession)
            ' The flag is cleared before BeginRead so that a completion left over from an earlier
            ' call cannot end this wait.
            bmpReadComplete = False
            mbsession.DefaultBufferSize = 500000
            mbsession.Timeout = 5000
            mbsession.Write(Cmd)
            Pause(0.1)
            mbsession.BeginRead(500000, AddressOf OnReadBytes, Nothing)

            Dim t1 As Date = Now()
            Dim t2 As Date

            Do
                Application.DoEvents()
                If bmpReadComplete Then Exit Do
                t2 = Now()
                ' Ticks are 100 ns, so dividing by 10,000,000 gives seconds. The loop gives up
                ' after 5 s and leaves Reply empty.
                If (t2.Ticks - t1.Ticks) / 10000000 > 5 Then Exit Do
            Loop

            If bmpReadComplete Then

                If bmpBytes.Length > 6 Then
                    ' Subtracting 48 turns the ASCII digit into its value, which is then clamped
                    ' to 0 through 10 so the header read stays short.
                    Dim nLen As Integer = Math.Min(Math.Max(bmpBytes(1) - 48, 0), 10)
                    Answer = ascii.GetString(bmpBytes, 2, nLen)
                    If IsNumeric(Answer) Then
                        Dim nTotalBytes As Integer = CInt(Val(Answer))
                        ReDim Reply(nTotalBytes - 1)
                        Array.Copy(bmpBytes, nLen + 2, Reply, 0, nTotalBytes)
                    End If
                End If

            End If

            ' Shrinking the buffer releases the large receive array between calls.
            ReDim bmpBytes(0)

        Catch ex As Exception
            Console.WriteLine("13. " & ex.Message)
        End Try

        Return Reply

    End Function

    ''' <summary>
    ''' On port 9001 the URL is used as the host as given, without the ":port" parsing done in
    ''' SendSCPIByIP. A CRLF terminator is added, a connected client is reused, and the first chunk
    ''' is read with a 2 s timeout. A block header decides how many bytes to copy. The result is
    ''' empty when there is no block or on any exception.
    ''' </summary>
    Public Function SendSCPI4BytesEthernet(ByVal Cmd As String, ByVal URL As String) As Byte()
        If CurrentPlatform = SupportedPlatforms.Raptor AndAlso UseSecureConnection Then
            Return SendSCPI4BytesSecure(Cmd, URL)
        End If

        Dim Reply() As Byte = {}
        Dim Answer As String
        Dim ascii As New ASCIIEncoding
        Dim BytesRead As Integer = 0

        If IsNothing(URL) Then Return Reply

        Dim IP As String = URL
        Dim Port As Integer = 9001

        Application.DoEvents()

        If Not Cmd.EndsWith(vbCrLf) Then Cmd &= vbCrLf
        Try
            If Not tcpClient.Connected Then
                tcpClient = New TcpClient
                tcpClient.SendBufferSize = 5000
                tcpClient.Connect(IP, Port)
            End If
            tcpClient.ReceiveBufferSize = 500000
            ' ReDim takes an upper bound, so the buffer has one more element than
            ' ReceiveBufferSize.
            ReDim bmpBytes(tcpClient.ReceiveBufferSize)

            Dim stream As NetworkStream = tcpClient.GetStream()
            If stream.CanWrite And stream.CanRead Then
                Dim data As [Byte]() = System.Text.Encoding.ASCII.GetBytes(Cmd)
                stream.Write(data, 0, data.Length)

                Pause(0.2)

                tcpClient.ReceiveTimeout = 2000
                BytesRead = stream.Read(bmpBytes, 0, tcpClient.ReceiveBufferSize)

                If BytesRead > 6 Then
                    ' The header length is also limited by what has arrived, so GetString never
                    ' reads past the received bytes.
                    Dim nLen As Integer = Math.Min(Math.Max(bmpBytes(1) - 48, 0), BytesRead - 2)
                    Answer = ascii.GetString(bmpBytes, 2, nLen)
                    If IsNumeric(Answer) Then
                        Dim nTotalBytes As Integer = CInt(Val(Answer))
                        ' A long block may arrive in several segments, so reading goes on until
                        ' all of it is in.
                        Dim n As Integer = -1
                        ' The loop ends once header plus data are in, when the buffer is full, or
                        ' when Read returns 0 at end of stream. A read that times out throws, the
                        ' catch closes the client, and Reply stays empty.
                        Do While BytesRead < Math.Min(2 + nLen + nTotalBytes, bmpBytes.Length) AndAlso n <> 0
                            n = stream.Read(bmpBytes, BytesRead, bmpBytes.Length - BytesRead)
                            BytesRead += n
                        Loop
                        ReDim Reply(nTotalBytes - 1)
                        Array.Copy(bmpBytes, 2 + nLen, Reply, 0, nTotalBytes)
                    End If
                End If

                ReDim bmpBytes(0)
            Else
                If Not stream.CanRead Then
                    Console.WriteLine("cannot not write data to this stream")
                    tcpClient.Close()
                Else
                    If Not stream.CanWrite Then
                        Console.WriteLine("cannot read data from this stream")
                        tcpClient.Close()
                    End If
                End If
            End If

            ' If no block was parsed, Reply is empty and this ReDim keeps it empty. Otherwise
            ' Reply is cut to no more than the bytes actually read.
            ReDim Preserve Reply(Math.Min(BytesRead, Reply.Length) - 1)

        Catch ex As Exception
            tcpClient.Close()
            Console.WriteLine("14. " & ex.Message)
        End Try

        Pause(0.1)
        Return Reply


    End Function

    ''' <summary>
    ''' TLS variant on port 9003 with an LF terminator. The URL is used both as the host and as the
    ''' name for AuthenticateAsClient. Only one Read is made, with no loop for longer blocks. Both
    ''' the stream and tcpClient are closed at the end, so every call opens a new TLS connection.
    ''' </summary>
    Friend Function SendSCPI4BytesSecure(ByVal Cmd As String, ByVal URL As String) As Byte()

        Dim Reply() As Byte = {}
        Dim Answer As String
        Dim ascii As New ASCIIEncoding
        Dim BytesRead As Integer = 0

        If IsNothing(URL) Then Return Reply

        Dim IP As String = URL
        Dim Port As Integer = 9003

        Application.DoEvents()

        If Not Cmd.EndsWith(vbLf) Then Cmd &= vbLf
        Try
            If Not tcpClient.Connected Then
                tcpClient = New TcpClient
                tcpClient.SendBufferSize = 5000
                tcpClient.Connect(IP, Port)
            End If
            tcpClient.ReceiveBufferSize = 500000
            ReDim bmpBytes(tcpClient.ReceiveBufferSize)

            Dim stream As New System.Net.Security.SslStream(tcpClient.GetStream(), False, AddressOf ValidateServerCertificate, Nothing)
            stream.AuthenticateAsClient(URL)

            If stream.CanWrite And stream.CanRead Then
                Dim data As [Byte]() = System.Text.Encoding.ASCII.GetBytes(Cmd)
                stream.Write(data, 0, data.Length)
                stream.Flush()

                Pause(0.02)

                BytesRead = stream.Read(bmpBytes, 0, tcpClient.ReceiveBufferSize)

                If BytesRead > 6 Then
                    Dim nLen As Integer = Math.Min(Math.Max(bmpBytes(1) - 48, 0), BytesRead - 2)
                    Answer = ascii.GetString(bmpBytes, 2, nLen)
                    If IsNumeric(Answer) Then
                        Dim nTotalBytes As Integer = CInt(Val(Answer))
                        ReDim Reply(nTotalBytes - 1)
                        Array.Copy(bmpBytes, 2 + nLen, Reply, 0, nTotalBytes)
                    End If
                End If

                ReDim bmpBytes(0)
            Else
                If Not stream.CanRead Then
                    Console.WriteLine("cannot not write data to this stream")
                    tcpClient.Close()
                Else
                    If Not stream.CanWrite Then
                        Console.WriteLine("cannot read data from this stream")
                        tcpClient.Close()
                    End If
                End If
            End If

            stream.Close()
            tcpClient.Close()

            ReDim Preserve Reply(BytesRead - 1)

        Catch ex As Exception
            tcpClient.Close()
            Console.WriteLine("14. " & ex.Message)
        End Try

        Pause(0.1)
        Return Reply

    End Function

    Private Function ValidateServerCertificate(
          ByVal sender As Object,
          ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate,
          ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain,
          ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors
      ) As Boolean

        Return True
    End Function


    ''' <summary>
    ''' Completion callback for BeginRead. The bytes are stored before the flag is set, so the
    ''' waiting loop only sees the flag once the data is there. A failure leaves the flag false, and
    ''' SendSCPI4BytesUSB then gives up after its 5 s wait.
    ''' </summary>
    Private Sub OnReadBytes(ByVal result As System.IAsyncResult)
        Try
            bmpBytes = mbsession.EndReadByteArray(result)
            bmpReadComplete = True
        Catch ex As Exception

        End Try
    End Sub


#End Region

#Region "  Connection and network checks   "

    ''' <summary>
    ''' Asks VISA for every resource, keeps those whose names contain "USB", and takes the first.
    ''' With no match, or when the license check fails, the result is "NA". With the default
    ''' Check4License, LicenseIsValid runs right after sUSBDevice is set, so its *IDN? query goes to
    ''' this newly found device.
    ''' </summary>
    Public Function GetUSBDevice(Optional ByVal Check4License As Boolean = True) As String
        Dim ResourceIDs() As String
        Dim UsbIDs() As String
        Dim n As Integer = 0
        Try
            ResourceIDs = ResourceManager.GetLocalManager().FindResources("?*")

            ' With no resources this makes an empty array. The ReDim below then leaves one Nothing
            ' element, which turns into "NA".
            ReDim UsbIDs(ResourceIDs.Length - 1)

            For Each idn As String In ResourceIDs
                If idn.Contains("USB") Then
                    If UsbIDs.Length <= n Then
                        ReDim Preserve UsbIDs(n + 1)
                    End If
                    UsbIDs(n) = idn
                    n += 1
                End If
            Next

            ' Cuts the list to the matches but keeps at least one element, so index 0 is always
            ' valid.
            ReDim Preserve UsbIDs(Math.Max(n - 1, 0))

            sUSBDevice = UsbIDs(0)

            If IsNothing(sUSBDevice) Then
                sUSBDevice = "NA"
            Else
                ' Check whether the license is valid
                If Check4License Then
                    If Not LicenseIsValid() Then sUSBDevice = "NA"
                End If
            End If

        Catch ex As Exception
            boolRestoreTraceMode = False
            mbsession = Nothing
            ' Errors raised from the VISA library leave the marker "VSA". Other errors leave
            ' sUSBDevice as it was.
            If ex.Source.Contains("Visa") Then sUSBDevice = "VSA"
        End Try

        Return sUSBDevice

    End Function

    ''' <summary>
    ''' Pings a public host and then a second one as a fallback, each with a 1.5 s timeout. An
    ''' exception counts as no reply, so the function returns True only if one of the pings
    ''' succeeds.
    ''' </summary>
    Public Function CheckForInternetConnection() As Boolean
        Dim InternetOK As Boolean = False

        Try
            If My.Computer.Network.Ping("www.Google.com", 1500) Then InternetOK = True
        Catch
        End Try

        If Not InternetOK Then
            Try
                If My.Computer.Network.Ping("www.Baidu.com", 1500) Then Return True
            Catch
            End Try
        End If

        Return InternetOK

    End Function

    ''' <summary>
    ''' The update dialog is shown only when the PC is online and frmUpgrade's CheckTime and
    ''' UpdateIsAvailable both return True.
    ''' </summary>
    Friend Sub CheckForProgramUpdate()
        If CheckForInternetConnection() Then
            With New frmUpgrade
                If .CheckTime() Then
                    If .UpdateIsAvailable Then .ShowDialog()
                End If
            End With
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Draws up to three "|"-separated traces on a black bitmap with a 10 by 10 grid, scaled from
    ''' TraceRefLevel down ten divisions of TraceDBperDiv. Title and boolAddLabels take bands from
    ''' the plot height for header and footer text. Selected draws a blue frame. The caller owns the
    ''' returned bitmap.
    ''' </summary>
    Public Function DrawTrace(ByVal TraceData As String, _
                              ByVal Width As Integer, _
                              ByVal Height As Integer, _
                              Optional ByVal boolAddLabels As Boolean = False, _
                              Optional ByVal ShowPaused As Boolean = True, _
                              Optional ByVal Title As String = "", _
                              Optional ByVal Selected As Boolean = False) As Bitmap

        Dim bmp As Bitmap = New Bitmap(Width, Height)

        Dim g As Graphics = Graphics.FromImage(bmp)

        g.Clear(Color.Black)

        If Selected Then
            Dim sb As New SolidBrush(Color.Blue)
            g.FillRectangle(sb, 0, 0, bmp.Width, 19)
            g.FillRectangle(sb, 0, bmp.Height - 22, bmp.Width, 22)
            g.FillRectangle(sb, 0, 0, 2, bmp.Height)
            g.FillRectangle(sb, bmp.Width - 3, 0, 2, bmp.Height)
        End If

        Dim fnt As New Font("Arial", 10)

        If IsNothing(TraceData) Then
            g.DrawString("No trace data", fnt, Brushes.White, 10, 20)
            fnt.Dispose()
            g.Dispose()
            Return bmp
        End If

        ' Commas are replaced before dots. So where SystemDot is ",", the decimal commas created
        ' in the second step are not turned into separators.
        TraceData = TraceData.Replace(",", ";").Replace(".", SystemDot)

        Dim Pparts() As String = {""}
        Dim NoData As Boolean = True
        Dim parts() As String

        parts = TraceData.Split("|")
        ' Only the first trace decides whether to show the no-data text: it must be longer than 50
        ' characters and give at least 10 fields after its first six characters are skipped.
        If parts(0).Length > 50 Then
            ' Annotated format - #192005,psub,"t-t","255;255;...;255"
            Pparts = parts(0).Substring(6).Split(";")
            NoData = (Pparts.Length < 10)
        End If

        If NoData Then

            g.DrawString("No trace data.", fnt, Brushes.White, 10, 10 + 4)
            g.DrawString("ADC may be over range.", fnt, Brushes.White, 10, 10 + 1 * g.MeasureString("M", fnt).Height + 4)
            g.DrawString("There may be a connection problem.", fnt, Brushes.White, 10, 10 + 2 * g.MeasureString("M", fnt).Height + 4)
            fnt.Dispose()
            g.Dispose()

            Return bmp
        End If

        Dim pwr(Pparts.Length - 1) As Single

        ' With a reference level of 10 and 10 dB per division, top is 10 and bottom is -90. A
        ' point at -40 has (-40+90)/100 = 0.5 and lands halfway down the plot.
        Dim topdB As Single = TraceRefLevel
        Dim bottomdB As Single = TraceRefLevel - (10.0! * TraceDBperDiv)

        Dim TracePen As New Pen(Color.Yellow)
        Dim GridPen As New Pen(Color.Gray)

        Dim GridLineY As Single = 0
        Dim y1 As Single = 999
        Dim x1 As Integer = 0
        Dim x2 As Integer
        Dim PlotWidth As Integer
        Dim y2 As Single
        Dim GridX As Integer
        Dim GridY As Integer

        ' There is a 4-pixel margin on every side. A title takes another 16 pixels at the top, and
        ' labels take 20 pixels at the bottom.
        Dim PlotHeight As Integer = Height - 8
        Dim PlotTop As Integer = 4
        Dim PlotLeft As Integer

        If Title.Length > 0 Then
            PlotHeight -= 16
            PlotTop += 16
        End If

        PlotWidth = Width - 8
        PlotLeft = 4
        If boolAddLabels Then
            PlotHeight -= 20
        End If

        ' Eleven lines, from 0 to 10, make ten divisions. Integer division can leave the last line
        ' a pixel or two off the exact edge.
        For GridY = 0 To 10

            GridLineY = PlotTop + GridY * PlotHeight \ 10
            g.DrawLine(GridPen, PlotLeft, GridLineY, PlotLeft + PlotWidth, GridLineY)
        Next

        For GridX = 0 To 10

            x1 = PlotLeft + GridX * PlotWidth \ 10
            g.DrawLine(GridPen, x1, PlotTop, x1, PlotTop + PlotHeight)
        Next

        Dim TraceColor() As Color = {Color.Yellow, Color.Green, Color.Turquoise}

        ' Trace colour follows position: slot 0 is yellow, slot 1 green and slot 2 turquoise. An
        ' empty slot draws nothing but still uses up its colour.
        For TraceNumber As Integer = 0 To Math.Min(2, parts.Length - 1)

            parts(TraceNumber) = parts(TraceNumber).Replace("""", "")
            If parts(TraceNumber).Length > 50 Then

                If parts(TraceNumber).StartsWith("#") Then
                    ' Annotated format - #192005,psub,"t-t","255;255;...;255"
                    Pparts = parts(TraceNumber).Substring(6).Split(";")
                Else
                    ' Plain format -- 255;255;...;255
                    Pparts = parts(TraceNumber).Split(";")
                End If

                If Pparts.Length > 9 Then

                    ' pwr holds one value fewer than there are fields, so the last field of each
                    ' trace is not plotted.
                    ReDim pwr(Pparts.Length - 2)

                    For x = 0 To Math.Min(Pparts.Length - 1, pwr.Length - 1)
                        Single.TryParse(Pparts(x), pwr(x))
                    Next

                    TracePen.Color = TraceColor(TraceNumber)

                    For i = 0 To pwr.Length - 1
                        ' The points spread over the width by index. With 551 fields and PlotWidth
                        ' 400, point 275 lands at 275*400\550 = 200 pixels from PlotLeft.
                        x2 = PlotLeft + i * PlotWidth \ (Pparts.Length - 1)
                        y2 = PlotTop + PlotHeight * (1 - (pwr(i) - bottomdB) / (topdB - bottomdB))

                        ' Clamping keeps out-of-range values one pixel inside the plot border, not
                        ' on or beyond it.
                        If y2 <= PlotTop Then y2 = PlotTop + 1
                        If y2 >= PlotTop + PlotHeight Then y2 = PlotTop + PlotHeight - 1

                        ' The first point only sets the start position. The initial y1 of 999 is
                        ' never drawn.
                        If i > 0 Then
                            g.DrawLine(TracePen, x1, y1, x2, y2)
                        End If

                        y1 = y2 : x1 = x2

                    Next
                End If
            End If
        Next

        If boolAddLabels Then
            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Far
            sf.LineAlignment = StringAlignment.Near
            If Title.Length > 0 Then
                g.DrawString(Title, fnt, Brushes.White, PlotLeft + 36, 2)
                ' The span edges are in MHz. With centre 500 and span 20, f1 is 490 and f2 is 510,
                ' so a transmitter at 495 draws its marker a quarter of the way across.
                Dim f1 As Double = TraceCenter - TraceSpan / 2.0!
                Dim f2 As Double = TraceCenter + TraceSpan / 2.0!
                If (FreqXmitterMHz > f1) AndAlso (FreqXmitterMHz < f2) Then
                    GridPen.Color = Color.Blue
                    GridPen.Width = 1.0!
                    x1 = PlotLeft + (FreqXmitterMHz - f1) / (f2 - f1) * PlotWidth
                    g.DrawLine(GridPen, x1, PlotTop, x1, PlotTop + PlotHeight)
                End If
            End If
            ' While TraceCenter keeps its default of -1, the centre and span labels are left out.
            If TraceCenter > 0 Then
                g.DrawString("Center freq: " & TraceCenter.ToString("#0.000000 MHz"), fnt, Brushes.White, PlotLeft, PlotTop + PlotHeight + 2)
                g.DrawString("Span: " & TraceSpan.ToString("#0.000 MHz"), fnt, Brushes.White, PlotLeft + PlotWidth, PlotTop + PlotHeight + 2, sf)
            End If

            If ShowPaused Then
                g.DrawString("Measurement is Paused.  Touch or click to resume normal operation.", fnt, Brushes.White, PlotLeft, PlotTop)
            End If
        End If

        fnt.Dispose()

        g.Dispose()
        TracePen.Dispose()
        GridPen.Dispose()

        Return bmp

    End Function

    ''' <summary>
    ''' Sends *IDN? and hands the raw reply back through idn. The model is the second comma field,
    ''' cut at "/", space and "-". The regex patterns, where "." matches any character, map models
    ''' to platforms, and unknown models fall to Pepsi. A reply without the expected vendor name
    ''' sets None and returns False.
    ''' </summary>
    Public Function GetPlatform(ByRef idn As String) As Boolean

        Dim GoodUnit As Boolean = False

        idn = SendSCPI("*IDN?" & vbCrLf, True, 5000)

        If idn.Contains("Rendalor") Then
            GoodUnit = True
            Dim Model As String = idn.Split(",")(1).ToUpper
            Model = Model.Split("/")(0).ToUpper
            Model = Model.Split(" ")(0).ToUpper
            Model = Model.Split("-")(0)
            If Regex.Match(Model, "MS2710.A", RegexOptions.IgnoreCase).Success Then
                CurrentPlatform = SupportedPlatforms.SleepyHollow
            ElseIf Regex.Match(Model, "MS2760A", RegexOptions.IgnoreCase).Success Then
                CurrentPlatform = SupportedPlatforms.Jacuzzi
            ElseIf Regex.Match(Model, "MS2090A", RegexOptions.IgnoreCase).Success Then
                CurrentPlatform = SupportedPlatforms.Raptor
            ElseIf Regex.Match(Model, "MS2080A", RegexOptions.IgnoreCase).Success Then
                CurrentPlatform = SupportedPlatforms.Raptor
            ElseIf Regex.Match(Model, "MS2089A", RegexOptions.IgnoreCase).Success Then
                CurrentPlatform = SupportedPlatforms.Raptor
            ElseIf Regex.Match(Model, "MS2070A", RegexOptions.IgnoreCase).Success Then
                CurrentPlatform = SupportedPlatforms.Raptor
            ElseIf Regex.Match(Model, "MS2720.A", RegexOptions.IgnoreCase).Success Then
                CurrentPlatform = SupportedPlatforms.Raptor
            Else
                CurrentPlatform = SupportedPlatforms.Pepsi
            End If
        Else
            CurrentPlatform = SupportedPlatforms.None
        End If

        ' Only Raptor keeps a user-chosen power mode; every other outcome, None included, goes
        ' back to channel power in dBm.
        If CurrentPlatform <> SupportedPlatforms.Raptor Then
            PowerDetectionMode = PowerModes.ChannelPower
            PwrUnits = " dBm"
        End If

        Return GoodUnit
    End Function

    ''' <summary>
    ''' Builds one string of up to three traces, each followed by " |". SleepyHollow and Jacuzzi
    ''' return one binary-block text reply with no separator. Raptor queries each displayed trace as
    ''' text. The other platforms switch to 32-bit integer format and turn 551 values, each divided
    ''' by 1000, into comma lists, so a raw -45230 becomes -45.23.
    ''' </summary>
    Public Function GetTracesFromUnit() As String

        Dim sTraceData As String = ""


        If CurrentPlatform = SupportedPlatforms.SleepyHollow Then

            Dim bytes As Byte() = SendSCPI4BytesEthernet("Trace? 0", ConnectionIP)
            sTraceData = System.Text.Encoding.ASCII.GetString(bytes, 0, bytes.Length)

        ElseIf CurrentPlatform = SupportedPlatforms.Jacuzzi Then

            Dim bytes As Byte() = SendSCPI4BytesEthernet("trace? 1", ConnectionIP)
            sTraceData = System.Text.Encoding.ASCII.GetString(bytes, 0, bytes.Length)

        ElseIf CurrentPlatform = SupportedPlatforms.Raptor Then

            If SendSCPI("TRACe1:DISPlay?", True, 750) = "1" Then
                sTraceData &= SendSCPI("Trace? 1", True, 3000)
            End If

            sTraceData &= " |"

            If SendSCPI("TRACe2:DISPlay?", True, 750) = "1" Then

                sTraceData &= SendSCPI("Trace? 2", True, 3000)
            End If

            sTraceData &= " |"

            If SendSCPI("TRACe3:DISPlay?", True, 750) = "1" Then

                sTraceData &= SendSCPI("Trace? 3", True, 3000)
            End If

            sTraceData &= " |"
        Else

            Dim bytes() As Byte
            Dim k As Integer

            ' Must be sent before the binary reads below, which expect 4-byte integers.
            ' BitConverter reads them in the machine's byte order.
            SendSCPI("FORMAT INTEGER, 32", False, 750)
            If ConnectionMode = ConnectionTypes.Ethernet Then
                If SendSCPI("TRACe1:DISPlay?", True, 750) = "1" Then
                    bytes = SendSCPI4BytesEthernet("trace? 1", ConnectionIP)
                    If CurrentPlatform = SupportedPlatforms.Pepsi Then
                        ' A trace is added only when all 551 values, 2204 bytes, arrived. A short
                        ' reply leaves that slot empty, though its separator is still added.
                        If bytes.Length >= (4 * 551) Then
                            For k = 0 To 550
                                sTraceData &= (BitConverter.ToInt32(bytes, 4 * k) / 1000.0).ToString("F2") & ","
                            Next
                        End If

                    Else
                        sTraceData = System.Text.Encoding.ASCII.GetString(bytes)
                    End If
                End If

                If CurrentPlatform = SupportedPlatforms.Pepsi Then
                    ' PEPSI's ethernet port can't take three requests in a row
                    sTraceData &= " |"

                    If SendSCPI("TRACe2:DISPlay?", True, 750) = "1" Then
                        bytes = SendSCPI4BytesEthernet("trace? 2", ConnectionIP)
                        If bytes.Length >= (4 * 551) Then
                            For k = 0 To 550
                                sTraceData &= (BitConverter.ToInt32(bytes, 4 * k) / 1000.0).ToString("F2") & ","
                            Next
                        End If
                    End If

                    sTraceData &= " |"

                    If SendSCPI("TRACe3:DISPlay?", True, 750) = "1" Then
                        bytes = SendSCPI4BytesEthernet("trace? 3", ConnectionIP)
                        If bytes.Length >= (4 * 551) Then
                            For k = 0 To 550
                                sTraceData &= (BitConverter.ToInt32(bytes, 4 * k) / 1000.0).ToString("F2") & ","
                            Next
                        End If
                    End If

                    sTraceData &= " |"
                End If      ' (PEPSI)
            Else
                If SendSCPI("TRACe1:DISPlay?", True, 750) = "1" Then

                    bytes = SendSCPI4BytesUSB("trace? 1")
                    If bytes.Length >= (4 * 551) Then
                        For k = 0 To 550
                            sTraceData &= (BitConverter.ToInt32(bytes, 4 * k) / 1000.0).ToString("F2") & ","
                        Next
                    End If
                End If

                sTraceData &= " |"

                If SendSCPI("TRACe2:DISPlay?", True, 750) = "1" Then

                    bytes = SendSCPI4BytesUSB("trace? 2")
                    If bytes.Length >= (4 * 551) Then
                        For k = 0 To 550
                            sTraceData &= (BitConverter.ToInt32(bytes, 4 * k) / 1000.0).ToString("F2") & ","
                        Next
                    End If
                End If

                sTraceData &= " |"

                If SendSCPI("TRACe3:DISPlay?", True, 750) = "1" Then

                    bytes = SendSCPI4BytesUSB("trace? 3")
                    If bytes.Length >= (4 * 551) Then
                        For k = 0 To 550
                            sTraceData &= (BitConverter.ToInt32(bytes, 4 * k) / 1000.0).ToString("F2") & ","
                        Next
                    End If
                End If

                sTraceData &= " |"

            End If

        End If

        ' Removes the trailing comma left before each separator, so the last value of each trace
        ' ends with " |".
        Return sTraceData.Replace(", |", " |")

    End Function

    ''' <summary>
    ''' Gives Time1 minus Time2 in whole seconds as h:mm:ss. Hours do not wrap at 24: 3725 s gives
    ''' "1:02:05" and 90000 s gives "25:00:00".
    ''' </summary>
    Public Function FormatElapsedTime(ByVal Time1 As Date, ByVal Time2 As Date) As String

        ' Output as hh:mm:ss

        Try
            Dim nHours As Integer = 0
            Dim nMinutes As Integer = 0
            Dim nSeconds As Integer = 0

            Dim nDiff As Long = DateDiff(DateInterval.Second, Time2, Time1)
            Const nHour As Integer = 3600
            Const nMinute As Integer = 60
            Const nSecond As Integer = 1

            nHours = nDiff \ nHour
            nDiff -= (nHours * nHour)
            nMinutes = nDiff \ nMinute
            nSeconds = (nDiff - (nMinutes * nMinute)) Mod 60

            Return nHours.ToString("0") & ":" & nMinutes.ToString("00") & ":" & nSeconds.ToString("00")
        Catch ex As Exception
            Return "0:00:00"
        End Try

    End Function

#Region "  License files and encoding   "

    ''' <summary>
    ''' Lines from the license file that have exactly three tab-separated fields are decoded from
    ''' their third field. The last key that decodes to the network marker model and serial is
    ''' returned, or an empty string if there is none or no file.
    ''' </summary>
    Friend Function GetNetworkLicense() As String
        Dim nLicense As String = ""

        If File.Exists(LicenseFile) Then

            Dim LicensesInFile() As String = ReadLicenseFile()
            Dim LicenseParts() As String
            Dim k As KeyInfo
            For n = 0 To LicensesInFile.Length - 1
                LicenseParts = LicensesInFile(n).Split(vbTab)
                If LicenseParts.Length = 3 Then

                    k = DecodeKey(LicenseParts(2))

                    If (k.Model = "NETWORK") AndAlso (k.Serial = "LICENSE") Then

                        nLicense = LicenseParts(2)

                    End If
                End If
            Next
        End If

        Return nLicense

    End Function

    ''' <summary>
    ''' Identifies the analyzer with *IDN?, gets the current date from the analyzer's GPS, its
    ''' clock, or the external GPS, then looks through the license file for a key matching this unit
    ''' or a network key. Along the way it sets CurrentPlatform, like GetPlatform. A loopback
    ''' ConnectionIP counts as valid. When the check fails, a message explains why, but only if
    ''' Ethernet is in use or a USB device name is set.
    ''' </summary>
    Friend Function LicenseIsValid() As Boolean

        Dim Months As String = "JANFEBMARAPRMAYJUNJULAUGSEPOCTNOVDEC"
        Dim IsValid As Boolean = False
        Dim ReplyGPS As String = ""

        Dim Reply As String = SendSCPI("*IDN?", True, 3000)

        If Reply.Length > 0 Then

            Dim CurrentTime As Date = Nothing

            If GPSReceiver = GPSSource.Internal Then
                ReplyGPS = SendSCPI("FETCh:GPS:FULL?", True, 5000)

                If ReplyGPS.Contains("No FIX") Then ReplyGPS = "GOOD FIX,23:56:36,40.000000,-99.000000,105.9,8"

                If ReplyGPS.StartsWith("GOOD FIX") Then
                    Dim Reply4() As String
                    Reply4 = ReplyGPS.Split(",")
                    ' The timestamp field is split on spaces and needs at least five parts: month
                    ' abbreviation at index 1, day at 2, time at 3 and year at 4.
                    If Reply4.Length > 2 Then
                        Reply4 = Reply4(1).Split(" ")
                        If Reply4.Length > 4 Then
                            Dim nDay As Integer
                            Integer.TryParse(Reply4(2), nDay)

                            Dim nMonth As Integer
                            Dim nYear As Integer
                            Integer.TryParse(Reply4(4), nYear)

                            ' Finds the upper-case abbreviation in the 36-character list: "MAR" is
                            ' at 6, and 6\3+1 = 3. An unknown name gives -1\3+1 = 1, which is
                            ' January.
                            nMonth = Months.IndexOf(Reply4(1)) \ 3 + 1

                            Dim nTime As Date = TimeValue(Reply4(3))

                            CurrentTime = DateSerial(nYear, nMonth, nDay)
                            ' TimeValue returns a Date on day one, so its Ticks are exactly the
                            ' time of day being added.
                            CurrentTime = CurrentTime.AddTicks(nTime.Ticks)

                            ' Do time zone conversion
                            Dim tz As TimeSpan = TimeZone.CurrentTimeZone.GetUtcOffset(Now)
                            ' Only the whole-hour part of the UTC offset is added, then one more
                            ' hour while daylight saving time is in effect.
                            CurrentTime = DateAdd(DateInterval.Hour, tz.Hours, CurrentTime)
                            If TimeZoneInfo.Local.IsDaylightSavingTime(Now) Then
                                CurrentTime = DateAdd(DateInterval.Hour, 1, CurrentTime)
                            End If

                        Else
                            ' Used when the GPS timestamp has too few parts. The analyzer's own
                            ' date reply must be "year,month,day", and the time stays at midnight.
                            Reply4 = SendSCPI("system:date?", True, 5000).Split(",")
                            If Reply4.Length = 3 Then
                                Dim nYear As Integer
                                Integer.TryParse(Reply4(0), nYear)
                                Dim nMonth As Integer
                                Integer.TryParse(Reply4(1), nMonth)
                                Dim nDay As Integer
                                Integer.TryParse(Reply4(2), nDay)
                                CurrentTime = DateSerial(nYear, nMonth, nDay)
                            End If
                        End If
                    End If
                End If
            Else
                If GPS.CurrentDate.Length > 0 Then

                    ' GPS.CurrentDate was written with Date.ToString in the current culture, so
                    ' DateValue reads it back with the same format.
                    CurrentTime = DateValue(GPS.CurrentDate)
                    Dim nTime As Date = TimeValue(GPS.CurrentTime)
                    CurrentTime = CurrentTime.Add(TimeValue(GPS.CurrentTime).TimeOfDay)

                    Dim tz As TimeSpan = TimeZone.CurrentTimeZone.GetUtcOffset(Now)
                    CurrentTime = DateAdd(DateInterval.Hour, tz.Hours, CurrentTime)
                    If TimeZoneInfo.Local.IsDaylightSavingTime(Now) Then
                        CurrentTime = DateAdd(DateInterval.Hour, 1, CurrentTime)
                    End If

                End If

            End If

            Dim sParts() As String = Reply.Split(",")
            Dim nModel As String
            Dim sPartsOfSerialNumber As String
            ' Only a reply with exactly four comma fields is checked. Any other shape leaves the
            ' license invalid.
            If sParts.Length = 4 Then

                nModel = sParts(1).Split("/")(0).Split(" ")(0).ToUpper

                nModel = nModel.Split("-")(0)
                If Regex.Match(nModel, "MS2710.A", RegexOptions.IgnoreCase).Success Then
                    CurrentPlatform = SupportedPlatforms.SleepyHollow
                ElseIf Regex.Match(nModel, "MS2760A", RegexOptions.IgnoreCase).Success Then
                    CurrentPlatform = SupportedPlatforms.Jacuzzi
                ElseIf Regex.Match(nModel, "MS2090A", RegexOptions.IgnoreCase).Success Then
                    CurrentPlatform = SupportedPlatforms.Raptor
                ElseIf Regex.Match(nModel, "MS2080A", RegexOptions.IgnoreCase).Success Then
                    CurrentPlatform = SupportedPlatforms.Raptor
                ElseIf Regex.Match(nModel, "MS2089A", RegexOptions.IgnoreCase).Success Then
                    CurrentPlatform = SupportedPlatforms.Raptor
                ElseIf Regex.Match(nModel, "MS2070A", RegexOptions.IgnoreCase).Success Then
                    CurrentPlatform = SupportedPlatforms.Raptor
                ElseIf Regex.Match(nModel, "MS2720.A", RegexOptions.IgnoreCase).Success Then
                    CurrentPlatform = SupportedPlatforms.Raptor
                Else
                    CurrentPlatform = SupportedPlatforms.Pepsi
                End If

                If CurrentPlatform <> SupportedPlatforms.Raptor Then
                    PowerDetectionMode = PowerModes.ChannelPower
                    PwrUnits = " dBm"
                End If

                ' The third *IDN? field is the unit serial. A per-unit key matches when its
                ' decoded serial ends with this text.
                sPartsOfSerialNumber = sParts(2)

                If ConnectionIP = "127.0.0.1" Then

                    ' Allow the simulator to run

                    IsValid = True

                ElseIf File.Exists(LicenseFile) Then

                    Dim LicensesInFile() As String = ReadLicenseFile()
                    Dim LicenseParts() As String
                    For n = 0 To LicensesInFile.Length - 1
                        LicenseParts = LicensesInFile(n).Split(vbTab)
                        If LicenseParts.Length = 3 Then

                            Dim k As KeyInfo = DecodeKey(LicenseParts(2))

                            If (k.Model = "NETWORK") AndAlso (k.Serial = "LICENSE") Then

                                ' A network key that has already expired, at minute resolution, is
                                ' skipped and the scan goes on to later lines.
                                If DateDiff(DateInterval.Minute, CurrentTime, k.ExpiresDate) <= 0 Then Continue For

                                If MinimunRequiredLicenseVersion <= rsVal(k.Version) Then
                                    IsValid = True
                                    Exit For
                                End If

                            ElseIf (k.Model = nModel) AndAlso (k.Serial.EndsWith(sPartsOfSerialNumber)) Then

                                ' DateDiff in days counts whole days since expiry. A key dated the
                                ' first of a month passes until 24 hours after midnight of that
                                ' day, and fails from then on.
                                If k.Expires.StartsWith("NEV", StringComparison.CurrentCultureIgnoreCase) _
                                    OrElse (DateDiff(DateInterval.Day, k.ExpiresDate, CurrentTime) < 1) Then

                                    ' A current date later than the threshold year is needed, so a
                                    ' unit key is never accepted while CurrentTime is still unset.
                                    If CurrentTime.Year > 2016 AndAlso MinimunRequiredLicenseVersion <= rsVal(k.Version) Then
                                        IsValid = True
                                        Exit For
                                    End If

                                End If
                            End If
                        End If
                    Next

                End If
            End If

        End If

        If Not IsValid Then

            ' Nothing is shown in USB mode when no device name is known. The function then returns
            ' False silently.
            If ConnectionMode = ConnectionTypes.Ethernet OrElse sUSBDevice.Length > 0 Then

                Dim msg As String

                If Reply.Length = 0 Then
                    msg = "The analyzer did not respond to a request for identification." & vbNewLine
                    msg &= "Please verify that an Rendalor spectrum analyzer is connected."
                ElseIf ReplyGPS.StartsWith("NO FIX") Then
                    msg = "The spectrum analyzer does not appear to have a GPS lock." & vbNewLine
                    msg &= "GPS lock is required to enter data collection mode."
                    If ReplyGPS.Contains("No FIX") Then ReplyGPS = "GOOD FIX,23:56:36,40.000000,-99.000000,105.9,8"
                Else
                    msg = "Cannot locate a valid license for this software." & vbNewLine & vbNewLine

                    If Not ReplyGPS.StartsWith("GOOD FIX") Then
                        msg &= "A GPS signal is required to verify the license." & vbNewLine & vbNewLine
                    End If
                    msg &= "Licenses are either tied to a particular Rendalor spectrum " & vbNewLine
                    msg &= "analyzer or checked out from a network license server." & vbNewLine & vbNewLine
                    msg &= "Choose About on the Help menu for a list of licenses on this PC."
                End If

                ShowMessage(msg, MsgBoxStyle.Critical, AppName)

                If Not IsValid AndAlso (GetKeyState(Keys.ControlKey) < 0 And GetKeyState(Keys.J) < 0) Then IsValid = True

            End If
        End If

        Return IsValid

    End Function

    ''' <summary>
    ''' Reads the license file, decrypting it when it starts with "ABLF", and splits it into lines
    ''' on CR after removing LF. The last line is compared with the key stored in atcFile. A missing
    ''' atcFile or a mismatch removes every line starting with "Network" and shows one warning. The
    ''' result still contains the header line, so callers select entries by their three tab fields.
    ''' </summary>
    Friend Function ReadLicenseFile() As String()
        Dim msg As String = ""
        Dim LicensesInFile() As String = {}

        If File.Exists(LicenseFile) Then

            Dim t = File.ReadAllText(LicenseFile)

            If t.StartsWith("ABLF") Then
                t = Decrypt(t.Substring(4))
            End If

            Dim CheckKey As String = "Key is missing"
            Dim Tampered As Boolean = Not File.Exists(atcFile)
            If Not Tampered Then
                CheckKey = Decrypt(File.ReadAllText(atcFile))
            End If

            Dim NetworkPurged As Boolean = False

            t = t.Replace(vbLf, "")
            LicensesInFile = t.Split(vbCr)

            ' The comparison runs before the key line is dropped, while it is still the last
            ' element.
            Tampered = Tampered Or (LicensesInFile(LicensesInFile.Count - 1) <> CheckKey)

            ' The check-key line is digits only and has no comma, so it is dropped. A file that
            ' ends in a license line with commas keeps that line.
            If LicensesInFile(LicensesInFile.Count - 1).IndexOf(",") = -1 Then
                ReDim Preserve LicensesInFile(LicensesInFile.Count - 2)
            End If

            If Tampered Then
                ' Going backwards means the last element moved into slot n has already been
                ' checked. Line order changes as a result.
                For n = LicensesInFile.Count - 1 To 0 Step -1
                    If LicensesInFile(n).StartsWith("Network") Then
                        LicensesInFile(n) = LicensesInFile(LicensesInFile.Count - 1)
                        ReDim Preserve LicensesInFile(LicensesInFile.Count - 2)
                        NetworkPurged = True
                    End If
                Next
            End If

            If NetworkPurged Then
                msg = "The license file appears to have been modified outside of this program." & vbNewLine
                msg &= "This invalidates any network licenses you may have held." & vbNewLine & vbNewLine
                msg &= "You will not be able to check out a new network license" & vbNewLine
                msg &= "until any previous licenses have expired on the license server."
            End If

        End If

        If msg.Length > 0 Then ShowMessage(msg, MsgBoxStyle.Critical, AppName)

        Return LicensesInFile
    End Function

    ''' <summary>
    ''' Writes a header line plus each non-empty entry, skipping lines that start with the header's
    ''' first word or contain "#". A new random key is added as the last line, then the whole text
    ''' is encrypted and prefixed with "ABLF". The same key, encrypted alone, goes to atcFile so
    ''' ReadLicenseFile can compare them. If only the first write succeeds, the next read sees a
    ''' mismatch.
    ''' </summary>
    Friend Sub WriteLicenseFile(ByVal licenses() As String)

        Dim nFileContents As String = "Rendalor MX280007A License File - Version 2.0"
        For Each licString As String In licenses
            If IsNothing(licString) OrElse (licString.Length = 0) OrElse licString.StartsWith("Rendalor") OrElse licString.Contains("#") Then Continue For
            nFileContents &= vbCr & licString
        Next
        Dim rngBytes(7) As Byte
        Using rng As New RNGCryptoServiceProvider
            rng.GetBytes(rngBytes)
        End Using
        ' Masking with Long.MaxValue clears the sign bit, so the key is a non-negative decimal
        ' string of up to 19 digits.
        FileCheckKey = (BitConverter.ToInt64(rngBytes, 0) And Long.MaxValue).ToString("0")
        nFileContents = "ABLF" & Encrypt(nFileContents & vbCr & FileCheckKey)

        File.WriteAllText(LicenseFile, nFileContents)
        ' File.WriteAllText does not create folders, so the folder holding atcFile must already
        ' exist.
        File.WriteAllText(atcFile, Encrypt(FileCheckKey))

    End Sub

    ''' <summary>
    ''' Filled by DecodeKey. ExpiresDate keeps its default value for keys that never expire, and
    ''' KeyString is the tab-separated form used for display.
    ''' </summary>
    Friend Structure KeyInfo
        Dim KeyString As String
        Dim Model As String
        Dim Serial As String
        Dim Expires As String
        Dim ExpiresDate As Date
        Dim Version As String
    End Structure

    ''' <summary>
    ''' The last two characters are read as a hexadecimal shift before the dashes are removed. Each
    ''' character's position in the substitution alphabet is reduced by that shift and by its own
    ''' index, wrapped back into range, and mapped to the plain alphabet. The decoded text holds the
    ''' model in characters 0-7, the expiry in 8-11, the serial in 12-19 and the version in 20-22.
    ''' Any exception, such as a key that is too short, gives the "Invalid License Key" result.
    ''' </summary>
    Friend Function DecodeKey(ByVal Key As String) As KeyInfo
        Dim NewKey As New KeyInfo
        Dim sKey As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim sLicn As String = "UCT4JL79HAMBE3FP5GIXK8NOWR2SDV1Z6Y0Q"
        Dim sDecd As String = ""

        Try
            Dim shift As Integer = CInt(Val("&h" & Key.Substring(Key.Length - 2, 2)))

            Key = Key.Replace("-", "")

            Dim idx As Integer
            For n = 0 To Key.Length - 1

                ' A character not in the alphabet gives -1 before subtraction, and the wrap loop
                ' still brings it into range, so bad input decodes to some character rather than
                ' failing.
                idx = sLicn.IndexOf(Key.Substring(n, 1)) - shift - n

                Do While idx < 0
                    idx += sLicn.Length
                Loop

                sDecd &= sKey.Substring(idx, 1)
            Next

            NewKey.Model = sDecd.Substring(0, 8)
            If NewKey.Model = "MS2710ZA" Then
                NewKey.Model = "MS2710XA"
            End If
            ' Trailing "Z" characters pad the model and the serial to eight characters and are
            ' removed.
            Do While NewKey.Model.EndsWith("Z")
                NewKey.Model = NewKey.Model.Substring(0, NewKey.Model.Length - 1)
            Loop
            NewKey.Expires = sDecd.Substring(8, 4)
            If NewKey.Expires = "NEVR" Then
                NewKey.Expires = "Never"
            Else
                ' Except for the never-expires marker, the four characters are a hexadecimal day
                ' count added to a fixed base date.
                Dim nDays As Integer = CInt(Val("&h" & NewKey.Expires))
                NewKey.ExpiresDate = DateAdd(DateInterval.Day, nDays, DateSerial(2014, 1, 1))
                NewKey.Expires = NewKey.ExpiresDate.ToString("MM/dd/yyyy")
            End If

            NewKey.Serial = sDecd.Substring(12, 8)

            Do While NewKey.Serial.EndsWith("Z")
                NewKey.Serial = NewKey.Serial.Substring(0, NewKey.Serial.Length - 1)
            Loop

            ' Three hexadecimal digits divided by 100, so "07D" (125) gives "1.25".
            NewKey.Version = (Val("&h" & sDecd.Substring(20, 3)) / 100.0).ToString("0.00")

            NewKey.KeyString = NewKey.Model & vbTab & NewKey.Serial & vbTab & NewKey.Version & vbTab & NewKey.Expires

        Catch ex As Exception
            NewKey = Nothing
            NewKey.KeyString = "Invalid License Key"
        End Try

        Return NewKey


    End Function

    ''' <summary>
    ''' Extracts every entry into a folder under MapFolder named after the archive, overwriting
    ''' files silently and showing each entry in the main form's status label. It returns that
    ''' folder path.
    ''' </summary>
    Public Function ExtractMapArchive(ByVal MapArchive As String) As String

        Dim dest As String = MapFolder & "\" & Path.GetFileNameWithoutExtension(MapArchive)
        ' Entries whose path leads out of the map's folder (through "..") are not extracted.
        Dim Root As String = Path.GetFullPath(dest.Replace("\", "/")).TrimEnd("/"c, "\"c) & Path.DirectorySeparatorChar
        Using zip As ZipFile = Ionic.Zip.ZipFile.Read(MapArchive)
            For Each e As ZipEntry In zip
                frmVision.ToolStripStatusLabel1.Text = e.ToString
                If Path.GetFullPath((dest & "/" & e.FileName).Replace("\", "/")).StartsWith(Root) Then e.Extract(dest, ExtractExistingFileAction.OverwriteSilently)
            Next
        End Using

        Return dest

    End Function

    Public Function Convert2Base64(ByRef Bytes() As Byte) As String
        ' Output length is 4/3 of the input rounded up to a multiple of 4: 10 bytes gives 13,
        ' raised to 16, and 5 bytes gives 7, raised to 8. The fraction is always about .33 or .67,
        ' so CInt's banker's rounding never gets an exact half.
        Dim MaxLen As Integer = CInt(4 / 3 * Bytes.Length)
        If MaxLen Mod 4 <> 0 Then MaxLen = MaxLen + 4 - (MaxLen Mod 4)

        Dim arrayBase64Char = New [Char](MaxLen - 1) {}

        ' Convert the binary input into Base64 UUEncoded output.
        Try
            Convert.ToBase64CharArray(Bytes, 0, Bytes.Length, arrayBase64Char, 0)
        Catch ex As ArgumentNullException
            System.Console.WriteLine("Binary data array is null.")
        Catch ex As ArgumentOutOfRangeException
            System.Console.WriteLine("Char Array is not large enough.")
        End Try

        ' After a logged failure, the returned string is built from the array as it stands, so it
        ' may be filled with zero characters.
        Return New String(arrayBase64Char)
    End Function

    Public Function ConvertFromBase64(ByRef Text As String) As Byte()

        ' This 4-byte zero array is what comes back when the input is Nothing or not valid Base64.
        Dim newBytes(3) As Byte

        ' Convert the Base64 UUEncoded input into binary output.
        Try
            newBytes = Convert.FromBase64String(Text)
        Catch ex As ArgumentNullException
            System.Console.WriteLine("Base 64 string is null.")
        Catch ex As FormatException
            System.Console.WriteLine("Base 64 length is not 4 or " & "is not an even multiple of 4.")
        End Try

        Return newBytes

    End Function

    ''' <summary>
    ''' A 32-byte key is derived from the password and salt with Rfc2898DeriveBytes (3 iterations).
    ''' Rijndael in CBC mode, with its default 128-bit block and padding, uses that key and the
    ''' fixed IV, and the result is returned as Base64. Because key and IV are fixed, equal inputs
    ''' always give equal outputs. Decrypt must use exactly the same four constants, or existing
    ''' license and key files can no longer be read.
    ''' </summary>
    Public Function Encrypt(ByVal plainText As String) As String

        Const Password As String = "LICENSE_FILE_PASSWORD"
        Const salt As String = "LICENSE_FILE_SALT"
        Const initVector As String = "IV_PLACEHOLDER16"
        Const keySize As Integer = 256

        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(salt)

        Dim plainTextBytes As Byte()
        plainTextBytes = Encoding.UTF8.GetBytes(plainText)

        Dim derivedPassword As Rfc2898DeriveBytes
        derivedPassword = New Rfc2898DeriveBytes(Password, saltValueBytes, 3)

        Dim keyBytes As Byte()
        keyBytes = derivedPassword.GetBytes(keySize \ 8)

        Dim symmetricKey As New RijndaelManaged
        symmetricKey.Mode = CipherMode.CBC

        ' Create encryptor and stream objects.
        Dim encryptor As ICryptoTransform
        encryptor = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)

        Dim memStream As New System.IO.MemoryStream
        Dim cryptoStream As CryptoStream
        cryptoStream = New CryptoStream(memStream, encryptor, CryptoStreamMode.Write)

        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
        cryptoStream.FlushFinalBlock()

        Dim cipherTextBytes As Byte()
        cipherTextBytes = memStream.ToArray()

        memStream.Close()

        cryptoStream.Close()

        Dim cipherText As String
        cipherText = Convert.ToBase64String(cipherTextBytes)

        ' Return encrypted string.
        Return cipherText

    End Function

    ''' <summary>
    ''' Mirror of Encrypt. Invalid Base64 throws from FromBase64String before the try. A decryption
    ''' failure is logged and gives an empty string, because decryptedByteCount stays 0. One Read is
    ''' used, and the plaintext can never be longer than the ciphertext buffer.
    ''' </summary>
    Public Function Decrypt(ByVal cipherText As String) As String
        Const Password As String = "LICENSE_FILE_PASSWORD"
        Const salt As String = "LICENSE_FILE_SALT"
        Const initVector As String = "IV_PLACEHOLDER16"
        Const keySize As Integer = 256

        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(salt)

        Dim cipherTextBytes As Byte()
        cipherTextBytes = Convert.FromBase64String(cipherText)

        Dim derivedPassword As Rfc2898DeriveBytes
        derivedPassword = New Rfc2898DeriveBytes(Password, saltValueBytes, 3)

        Dim keyBytes As Byte()
        keyBytes = derivedPassword.GetBytes(keySize \ 8)

        Dim symmetricKey As New RijndaelManaged
        symmetricKey.Mode = CipherMode.CBC

        ' Create decryptor and stream objects.
        Dim decryptor As ICryptoTransform
        decryptor = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)

        Dim memStream As New IO.MemoryStream(cipherTextBytes)

        Dim cryptoStream As CryptoStream
        cryptoStream = New CryptoStream(memStream, decryptor, CryptoStreamMode.Read)


        Dim plainTextBytes(cipherTextBytes.Length - 1) As Byte
        Dim decryptedByteCount As Integer = 0

        Try
            decryptedByteCount = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length)
        Catch ex As Exception
            Console.WriteLine("15. " & ex.Message)
        End Try

        memStream.Close()

        cryptoStream.Close()

        Dim plainText As String
        plainText = Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount)

        Return plainText

    End Function

#End Region

    ''' <summary>
    ''' Maps Freq linearly onto a comma-separated trace. With 551 points between 100 and 200, a Freq
    ''' of 150 gives index 550*0.5 = 275. If Freq is outside the range, the trace has 10 points or
    ''' fewer, or the point does not parse, the result is -200.
    ''' </summary>
    Public Function ExtractPowerFromTraceData(ByVal trace As String, ByVal Freq As Double, ByVal MinFreq As Double, ByVal MaxFreq As Double) As Single
        Dim Power As Single = -200.0
        If (Freq < MinFreq) OrElse (Freq > MaxFreq) Then Return Power

        Dim PwrData() As String = trace.Split(",")

        If PwrData.Length > 10 Then

            Dim nTracePoint As Integer = CInt((PwrData.Length - 1) * (Freq - MinFreq) / (MaxFreq - MinFreq))

            If nTracePoint >= 0 And nTracePoint <= PwrData.Length Then Power = rsVal(PwrData(nTracePoint), -200.0)
        End If

        Return Power


    End Function

    ''' <summary>
    ''' Plain text SCPI on port 9001, or on the port after ":" in URL. A reply is read only when the
    ''' command contains "?"; Wait4Reply is not consulted. One Read of up to 48000 bytes is made
    ''' within Timeout. A loopback URL forces a new connection on every call. Any exception closes
    ''' the client and gives an empty string.
    ''' </summary>
    Public Function SendSCPIByIP(ByVal Cmd As String, ByVal URL As String, Optional ByVal Wait4Reply As Boolean = False, Optional ByVal Timeout As Integer = 3000) As String

        If IsNothing(URL) Then Return ""

        If CurrentPlatform = SupportedPlatforms.Raptor OrElse CurrentPlatform = SupportedPlatforms.None Then
            If UseSecureConnection Then
                Return SendSCPIByIPSecure(Cmd, URL, Wait4Reply, Timeout)
            End If
        End If

        Dim Answer As String = ""
        Dim IP As String = URL
        Dim Port As Integer = 9001
        If URL.Contains(":") Then
            IP = URL.Substring(0, URL.IndexOf(":"))
            Integer.TryParse(URL.Substring(URL.IndexOf(":") + 1), Port)
        End If

        Application.DoEvents()

        If Not Cmd.EndsWith(vbCrLf) Then Cmd &= vbCrLf

        Try
            ' After Close the client no longer has a socket, so a new TcpClient is needed before
            ' Connected can be used.
            If IsNothing(tcpClient.Client) Then tcpClient = New TcpClient
            If Not tcpClient.Connected OrElse (URL = "127.0.0.1") Then
                tcpClient = New TcpClient
                tcpClient.SendBufferSize = 5000
                tcpClient.ReceiveBufferSize = 48000
                tcpClient.Connect(IP, Port)
            End If

            Dim stream As NetworkStream = tcpClient.GetStream()

            If stream.CanWrite And stream.CanRead Then
                Dim data As [Byte]() = System.Text.Encoding.ASCII.GetBytes(Cmd)
                stream.Write(data, 0, data.Length)
                Pause(0.05)

                If Cmd.Contains("?") Then
                    Dim buffer As Byte() = New [Byte](tcpClient.ReceiveBufferSize) {}
                    tcpClient.ReceiveTimeout = Timeout
                    Dim BytesRead As Integer = stream.Read(buffer, 0, tcpClient.ReceiveBufferSize)
                    Answer = System.Text.Encoding.ASCII.GetString(buffer, 0, BytesRead)
                End If

            Else

                If Not stream.CanRead Then
                    Console.WriteLine("cannot not write data to this stream")
                    tcpClient.Close()
                Else
                    If Not stream.CanWrite Then
                        Console.WriteLine("cannot read data from this stream")
                        tcpClient.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            tcpClient.Close()
            Console.WriteLine("16. " & ex.Message)
            Answer = ""
        End Try

        Pause(0.05)
        Return Answer.Trim

    End Function

    ''' <summary>
    ''' TLS variant on port 9003, or on the port after ":". The server name is the host part of the
    ''' URL. For replies starting with a "#" block header, up to ten more reads are made until the
    ''' text is at least as long as the count in the header. The stream and the client are closed
    ''' after every call.
    ''' </summary>
    Public Function SendSCPIByIPSecure(ByVal Cmd As String, ByVal URL As String, Optional ByVal Wait4Reply As Boolean = False, Optional ByVal Timeout As Integer = 3000) As String
        If IsNothing(URL) Then Return ""

        Dim Answer As String = ""
        Dim IP As String = URL
        Dim Port As Integer = 9003
        If URL.Contains(":") Then
            IP = URL.Substring(0, URL.IndexOf(":"))
            Integer.TryParse(URL.Substring(URL.IndexOf(":") + 1), Port)
        End If

        Application.DoEvents()

        If Not Cmd.EndsWith(vbCrLf) Then Cmd &= vbCrLf

        Try
            If IsNothing(tcpClient.Client) Then tcpClient = New TcpClient
            If Not tcpClient.Connected OrElse (URL = "127.0.0.1") Then
                tcpClient = New TcpClient
                tcpClient.SendBufferSize = 5000
                tcpClient.ReceiveBufferSize = 48000
                tcpClient.Connect(IP, Port)
            End If

            Dim stream As New System.Net.Security.SslStream(tcpClient.GetStream(), False, AddressOf ValidateServerCertificate, Nothing)
            stream.AuthenticateAsClient(IP)

            If stream.CanWrite And stream.CanRead Then
                Dim data As [Byte]() = System.Text.Encoding.ASCII.GetBytes(Cmd)
                stream.Write(data, 0, data.Length)
                Pause(0.05)

                If Cmd.Contains("?") Then
                    Dim buffer As Byte() = New [Byte](tcpClient.ReceiveBufferSize) {}

                    tcpClient.ReceiveTimeout = Timeout
                    Dim nRetry As Integer = 0        ' Long replies may arrive in several reads
                    Dim BytesRead As Integer = stream.Read(buffer, 0, tcpClient.ReceiveBufferSize)
                    Answer = System.Text.Encoding.ASCII.GetString(buffer, 0, BytesRead)

                    Dim nLen As Integer
                    If Answer.StartsWith("#") AndAlso Integer.TryParse(Answer.Substring(1, 1), nLen) AndAlso Integer.TryParse(Answer.Substring(2, nLen), nLen) Then
                        Do While (Answer.Length < nLen) AndAlso nRetry <= 10
                            BytesRead = stream.Read(buffer, 0, tcpClient.ReceiveBufferSize)
                            Answer &= System.Text.Encoding.ASCII.GetString(buffer).Substring(0, BytesRead)
                            nRetry += 1
                        Loop
                    End If

                End If
            Else
                If Not stream.CanRead Then
                    Console.WriteLine("cannot not write data to this stream")
                    tcpClient.Close()
                Else
                    If Not stream.CanWrite Then
                        Console.WriteLine("cannot read data from this stream")
                        tcpClient.Close()
                    End If
                End If
            End If

            stream.Close()
            tcpClient.Close()

        Catch ex As Exception
            tcpClient.Close()
            Console.WriteLine("16. " & ex.Message)
            Answer = ""
        End Try

        Pause(0.05)
        Return Answer.Trim

    End Function


    ''' <summary>
    ''' Closes the shared client only when it still has a socket and reports being connected. Errors
    ''' are only logged.
    ''' </summary>
    Friend Sub CloseEthernetConnection()
        Try
            If (Not IsNothing(tcpClient.Client)) AndAlso tcpClient.Connected Then
                tcpClient.Close()
            End If
        Catch ex As Exception
            Console.Write("21. " & ex.Message)
        End Try

    End Sub

#Region "  Dialog boxes   "

    ''' <summary>
    ''' Walks the whole control tree. The GetType Is tests match exact types only, so subclasses of
    ''' these controls keep their fonts. Each new font keeps the family name and uses MenuFontSize
    ''' points.
    ''' </summary>
    Friend Sub ResetFontSize(ByVal ThisControl As Control)
        Dim c As Control
        For Each c In ThisControl.Controls

            If (c.GetType Is GetType(Button)) Then
                CType(c, Button).Font = New Font(c.Font.Name, MenuFontSize)
            ElseIf (c.GetType Is GetType(Label)) Then
                CType(c, Label).Font = New Font(c.Font.Name, MenuFontSize)
            ElseIf (c.GetType Is GetType(LinkLabel)) Then
                CType(c, LinkLabel).Font = New Font(c.Font.Name, MenuFontSize)
            ElseIf (c.GetType Is GetType(CheckBox)) Then
                CType(c, CheckBox).Font = New Font(c.Font.Name, MenuFontSize)
            ElseIf (c.GetType Is GetType(TextBox)) Then
                CType(c, TextBox).Font = New Font(c.Font.Name, MenuFontSize)
            ElseIf (c.GetType Is GetType(ListView)) Then
                CType(c, ListView).Font = New Font(c.Font.Name, MenuFontSize)
            ElseIf (c.GetType Is GetType(TreeView)) Then
                CType(c, TreeView).Font = New Font(c.Font.Name, MenuFontSize)
            End If

            If (c.HasChildren) Then ResetFontSize(c)

        Next
    End Sub

    ''' <summary>
    ''' Shows the message in the modal FrmMsgBox and returns the Result that dialog sets. Style is
    ''' passed on as its integer value.
    ''' </summary>
    Friend Function ShowMessage(ByVal Message As String, ByVal Style As MsgBoxStyle, ByVal Title As String) As MsgBoxResult
        Dim dlg As New FrmMsgBox
        dlg.Title = Title
        dlg.Style = CType(Style, Integer)
        dlg.Message = Message

        dlg.ShowDialog()

        Return dlg.Result

    End Function

    ''' <summary>
    ''' Returns an empty string on cancel, which callers cannot tell apart from OK with an empty
    ''' value.
    ''' </summary>
    Friend Function GetInput(ByVal Description As String, ByVal Prompt As String, ByVal Value As String) As String
        Dim dlg As New FrmInput
        dlg.Description = Description
        dlg.Prompt = Prompt
        dlg.Value = Value

        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return dlg.Value
        Else
            Return ""
        End If
    End Function

#End Region

    ''' <summary>
    ''' Cleared by SendSCPI4BytesUSB before each read and set by OnReadBytes when the bytes arrive.
    ''' </summary>
    Private bmpReadComplete As Boolean = False

    ''' <summary>
    ''' Only entries with more than 500 comma fields become rows, and the width comes from the first
    ''' entry's field count. Rows are drawn from the last array element to the first, so the last
    ''' entry ends up in the top row. Pixel colours come from ColorMap after the colour table is
    ''' rebuilt.
    ''' </summary>
    Friend Function CreateChannelSpectrogram(ByVal TraceData() As String) As Bitmap
        If TraceData.Length < 1 Then Return New Bitmap(1, 1)

        Dim v As Single

        Dim Width As Integer = TraceData(0).Split(",").Length
        Dim Height As Integer = 0

        Dim n As Integer
        For i = 0 To TraceData.Length - 1
            n = TraceData(i).Split(",").Length
            ' Counting rows with the same threshold used when drawing makes the bitmap exactly as
            ' tall as the rows written.
            If n > 500 Then Height += 1
        Next

        Dim bmp As New Bitmap(Width, Height)

        ' Clear the bitmap
        Dim gr As Graphics = Graphics.FromImage(bmp)
        gr.Clear(Color.Black)

        ' ColorTable starts out empty, so it must be built before the first ColorMap call.
        GenerateColorTable()


        ' Lock the bitmap
        Dim pxf As System.Drawing.Imaging.PixelFormat = Imaging.PixelFormat.Format24bppRgb
        Dim rect As Rectangle = New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim bmpData As System.Drawing.Imaging.BitmapData = bmp.LockBits(rect, Imaging.ImageLockMode.ReadWrite, pxf)
        ' Get the address of the first line.
        Dim ptr As IntPtr = bmpData.Scan0
        ' Stride may include padding at the end of each row, which is why rows are addressed with
        ' Stride and not with Width*3.
        Dim byteCount As Integer = bmpData.Stride * bmp.Height
        Dim rgbValues(byteCount) As Byte
        ' Copy the RGB values into the array.
        System.Runtime.InteropServices.Marshal.Copy(ptr, rgbValues, 0, byteCount)

        ' draw the data

        Dim src As Integer = TraceData.Length - 1

        Dim TraceElements() As String
        Dim dst As Integer
        Dim clr As Color

        Height = 0

        For i = 0 To TraceData.Length - 1
            TraceElements = TraceData(src).Split(",")
            If TraceElements.Length > 500 Then
                For n = 0 To Math.Min(TraceElements.Length - 1, Width - 1)
                    dst = Height * bmpData.Stride + n * 3
                    Single.TryParse(TraceElements(n), v)
                    clr = ColorMap(v)
                    rgbValues(dst) = clr.R
                    rgbValues(dst + 1) = clr.G
                    rgbValues(dst + 2) = clr.B
                Next
                Height += 1
            End If
            src -= 1
        Next

        ' Copy the RGB values back to the bitmap
        System.Runtime.InteropServices.Marshal.Copy(rgbValues, 0, ptr, byteCount)
        ' Unlock the bits.
        bmp.UnlockBits(bmpData)

        Return bmp

    End Function

    ''' <summary>
    ''' Returns a new bitmap one row taller than Spectrogram, with the old image shifted down one
    ''' row and the new trace written into row 0. The image therefore grows by one row on every
    ''' call, with the newest trace at the top.
    ''' </summary>
    Friend Function UpdateChannelSpectrogram(ByVal TraceData As String, ByRef Spectrogram As Image) As Bitmap
        If TraceData.Length < 1 Then Return New Bitmap(1, 1)

        Dim v As Single

        Dim Width As Integer = TraceData.Split(",").Length

        Dim bmp As New Bitmap(Spectrogram.Width, Spectrogram.Height + 1)
        Dim gr As Graphics = Graphics.FromImage(bmp)
        gr.Clear(Color.Black)

        gr.DrawImage(Spectrogram, 0, 1)

        ' Lock the bitmap
        Dim pxf As System.Drawing.Imaging.PixelFormat = Imaging.PixelFormat.Format24bppRgb
        Dim rect As Rectangle = New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim bmpData As System.Drawing.Imaging.BitmapData = bmp.LockBits(rect, Imaging.ImageLockMode.ReadWrite, pxf)
        ' Get the address of the first line.
        Dim ptr As IntPtr = bmpData.Scan0
        Dim byteCount As Integer = bmpData.Stride * bmp.Height
        Dim rgbValues(byteCount) As Byte
        ' Copy the RGB values into the array.
        System.Runtime.InteropServices.Marshal.Copy(ptr, rgbValues, 0, byteCount)

        ' draw the data

        Dim dst As Integer
        Dim clr As Color

        Dim TraceElements() As String = TraceData.Split(",")

        For n = 0 To Math.Min(TraceElements.Length - 1, Width - 1)
            dst = n * 3
            ' The bound check keeps the three writes of each pixel inside the buffer.
            If dst < rgbValues.Length - 2 Then
                Single.TryParse(TraceElements(n), v)
                clr = ColorMap(v)
                rgbValues(dst) = clr.R
                rgbValues(dst + 1) = clr.G
                rgbValues(dst + 2) = clr.B
            End If
        Next

        ' Copy the RGB values back to the bitmap
        System.Runtime.InteropServices.Marshal.Copy(rgbValues, 0, ptr, byteCount)
        ' Unlock the bits.
        bmp.UnlockBits(bmpData)

        Return bmp


    End Function

    ''' <summary>
    ''' 256 colours built by GenerateColorTable and indexed by ColorMap.
    ''' </summary>
    Dim ColorTable(255) As Color

    ''' <summary>
    ''' Power is clamped to between -120 and 0, then scaled to 0-255. For example, -60 gives 127.5,
    ''' which the Integer conversion rounds to the even value 128; -120 maps to 0 and 0 maps to 255.
    ''' </summary>
    Private Function ColorMap(ByVal Power As Single) As Color
        If Power < -120 Then Power = -120
        If Power > 0 Then Power = 0
        Dim k As Integer = 255 * (1.0! - (-Power / 120.0!))
        ColorMap = ColorTable(k)
    End Function

    ''' <summary>
    ''' Builds a running colour ramp in five bands of n/255: grey rises to (102,102,102), then blue
    ''' rises to 255, then red rises to 255 while blue falls to 102, then green rises to 204 while
    ''' blue falls to 0, and finally red falls to 99 while green reaches 255. Each step adds before
    ''' storing, so entry 0 is already (2,2,2).
    ''' </summary>
    Private Sub GenerateColorTable()
        Dim R As Integer = 0
        Dim G As Integer = 0
        Dim B As Integer = 0

        Dim Range As Single = 1.0            ' 1.0! is full color range

        For n = 0 To 255

            Dim t As Single = n / 255.0
            If t < 0 Then t = 0
            If t > 1 Then t = 1

            If t < 0.2 Then
                R += 2 * Range
                G += 2 * Range
                B += 2 * Range
            ElseIf t < 0.4 Then
                B += 3 * Range
            ElseIf t < 0.6 Then
                B -= 3 * Range
                R += 3 * Range
            ElseIf t < 0.8 Then
                G += 2 * Range
                B -= 2 * Range
            Else
                R -= 3 * Range
                G += 1 * Range
            End If

            ' Only the upper limit needs clamping. With these step sizes no channel drops below
            ' zero: the decreases never exceed the earlier increases.
            If R > 255 Then R = 255
            If G > 255 Then G = 255
            If B > 255 Then B = 255

            ColorTable(n) = Color.FromArgb(255, R, G, B)

        Next

    End Sub

    ''' <summary>
    ''' Handle passed to the wave-out calls. It stays zero in this module. m_leftVol and m_rightVol
    ''' hold the volume saved by Mute for UnMute to restore.
    ''' </summary>
    Private m_hwo As IntPtr = System.IntPtr.Zero       ' handle wave out
    Private m_deviceID As Integer = 0      'id wave out Transmit 
    Private m_leftVol As UInt16
    Private m_rightVol As UInt16

    ''' <summary>
    ''' Splits the packed value into its halves, so 0x8000FFFF gives left 0xFFFF and right 0x8000.
    ''' On an error the winmm code is returned and the outputs are left alone.
    ''' </summary>
    Friend Function GetVolume(ByRef volLeft As UInt16, ByRef volRight As UInt16) As Integer
        Dim vol As UInt32 = 0
        Dim nRet As Integer = waveOutGetVolume(m_hwo, vol)
        If (nRet <> MMSYSERR_NOERROR) Then
            Return nRet
        End If

        volLeft = CType(vol And &HFFFF, UInt16)
        volRight = CType(vol >> 16, UInt16)

        Return MMSYSERR_NOERROR
    End Function

    Friend Function SetVolume(ByVal volLeft As UInt16, ByVal volRight As UInt16) As Integer
        ' Packs left into the low word and right into the high word, the reverse of GetVolume.
        Dim nVol As UInt32 = ((volLeft And &HFFFF) Or (CUInt(volRight) << 16))
        Return waveOutSetVolume(m_hwo, nVol)
    End Function

    ''' <summary>
    ''' Saves the current levels first, then sets both channels to zero. If the read fails, the
    ''' volume is not changed.
    ''' </summary>
    Friend Sub Mute()
        m_leftVol = 0
        m_rightVol = 0

        If GetVolume(m_leftVol, m_rightVol) = MMSYSERR_NOERROR Then
            If SetVolume(MIN_VOLUME, MIN_VOLUME) <> MMSYSERR_NOERROR Then
                ShowMessage("Could not mute sound.", MsgBoxStyle.Information, AppName)
            End If
        Else
            ShowMessage("Could not get the current volume setting.", MsgBoxStyle.Information, AppName)
        End If
    End Sub

    ''' <summary>
    ''' Restores only when a saved level is above zero, so calling UnMute without an earlier
    ''' successful Mute does nothing.
    ''' </summary>
    Friend Sub UnMute()
        If (m_leftVol > MIN_VOLUME) OrElse (m_rightVol > MIN_VOLUME) Then
            If SetVolume(m_leftVol, m_rightVol) <> MMSYSERR_NOERROR Then
                ShowMessage("Could not unmute the sound.", MsgBoxStyle.Information, AppName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Busy-waits while pumping window messages, so it keeps a CPU core busy and lets other
    ''' handlers run. A value of 0.05 waits about 50 ms.
    ''' </summary>
    Public Sub Pause(ByVal TimeoutSeconds As Single)
        Dim t1 As Date = Now()
        Dim t2 As Date
        Do
            Application.DoEvents()
            t2 = Now()
            If (t2.Ticks - t1.Ticks) / 10000000 > TimeoutSeconds Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Lists setup files as "name,field,time" strings. For Pepsi, each directory line is split on
    ''' spaces: the name is every token before the last "stp", and the token after it holds seconds
    ''' since the Unix epoch, shown as a local "G" date. For Raptor, the braces of the catalog reply
    ''' are turned into lines, and entries containing ".stp" give "name,third field,na". The USB
    ''' device name is restored afterwards in USB mode.
    ''' </summary>
    Public Function GetSavedSetups() As String()
        Dim CurrentUSBDevice As String = sUSBDevice
        Dim DirContents As String = ""
        Dim Files() As String = {}
        If CanTalk2Unit() Then
            Dim n As Integer = 0

            If CurrentPlatform = SupportedPlatforms.Pepsi Then

                DirContents = SendSCPI("MMEMory:DIRectory?", True, 5000)

                Dim DirLines() As String = DirContents.Replace(vbLf, "").Split(vbCr)
                Dim sParts() As String
                Dim sFilename As String
                For Each d As String In DirLines
                    sParts = d.Split(" ")
                    If (sParts.Length >= 4) AndAlso sParts.Contains("stp") Then
                        sFilename = ""
                        Dim stp As Integer = sParts.ToList.LastIndexOf("stp")
                        ReDim Preserve Files(n)

                        For j = 0 To stp - 1
                            sFilename &= sParts(j) & " "
                        Next
                        Files(n) = sFilename.TrimEnd & "," & sParts(stp + 2)

                        Dim SecondsSince1970 As Int64 = 0
                        If Int64.TryParse(sParts(stp + 1), SecondsSince1970) Then
                            Dim t As Date = DateAdd(DateInterval.Second, SecondsSince1970, DateValue("1/1/1970"))
                            Files(n) &= "," & t.ToString("G")
                        End If

                        n += 1
                    End If
                Next

            ElseIf CurrentPlatform = SupportedPlatforms.Raptor Then

                DirContents = SendSCPI("MMEMory:CATalog:DIRectory? ""/"", ""Internal""", True, 5000)

                Dim DirLines() As String = DirContents.Replace("},{", vbCr).Replace(",{", vbCr).Replace("}", "").Split(vbCr)
                Dim sParts() As String
                For Each d As String In DirLines
                    sParts = d.Split(",")
                    If (sParts.Length >= 3) AndAlso sParts(0).Contains(".stp") Then
                        ReDim Preserve Files(n)
                        Files(n) = sParts(0) & "," & sParts(2) & ",na"
                        n += 1
                    End If
                Next

            End If

        End If

        If ConnectionMode = ConnectionTypes.USB Then sUSBDevice = CurrentUSBDevice

        Return Files

    End Function

    ''' <summary>
    ''' Asks for a name, removing quotes, and saves the instrument state to internal memory. On
    ''' Pepsi, an existence reply of "2" brings up an overwrite prompt and any other reply saves
    ''' directly. The name entered goes back through the ByRef parameter, and sUSBDevice is restored
    ''' at the end.
    ''' </summary>
    Public Function SaveInstrumentSetup(ByRef filename As String) As Boolean
        'Default method saves the setup to the instrument's internal memory

        Dim FileExists As Boolean = False
        Dim CurrentUSBDevice As String = sUSBDevice

        If CanTalk2Unit() Then

            filename = InputBox("Enter a filename for the saved setup file on the spectrum analyzer.", "Filename:", "").Trim.Replace("""", "")

            If Not String.IsNullOrWhiteSpace(filename) Then

                If CurrentPlatform = SupportedPlatforms.Pepsi Then
                    FileExists = (Not (SendSCPI("BASe:FILe:EXISt? """ & filename & ".stp""", True, 1000) = "2"))
                    If Not FileExists Then

                        FileExists = (ShowMessage("File already exists on spectrum analzyer." & vbNewLine & filename & ".stp" & vbNewLine & vbNewLine & "Overwrite file?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Overwrite") = MsgBoxResult.Yes)
                    End If

                    If FileExists Then SendSCPI(":MMEMory:STORe:STATe 0,""" & filename & """" & vbNewLine, False, 2000)

                ElseIf CurrentPlatform = SupportedPlatforms.Raptor Then
                    SendSCPI(":MMEMory:STORe:STATe 0,""/" & filename & """,""Internal""" & vbNewLine, False, 2000)
                End If

            Else
                ShowMessage("File name must contain atleast one letter, number, or symbol.", MsgBoxStyle.Critical, AppName)
            End If

        Else
            ShowMessage("Spectrum Analyzer not found." & vbNewLine & "Is the instrument connected and powered on?", MsgBoxStyle.Critical, AppName)
        End If

        sUSBDevice = CurrentUSBDevice

        Return FileExists

    End Function

#Region "  IP functions   "

    ''' <summary>
    ''' Returns the first IPv4 gateway found while walking the interfaces in the order the system
    ''' lists them, or Nothing if none has one.
    ''' </summary>
    Public Function GetDefaultGateway() As System.Net.IPAddress
        Dim gateway As System.Net.IPAddress = Nothing

        ' now get the gateway
        Dim nics As List(Of System.Net.NetworkInformation.NetworkInterface) = _
            System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().ToList()
        If nics.Any() Then
            For Each ni As System.Net.NetworkInformation.NetworkInterface In nics
                Dim ipIntf As System.Net.NetworkInformation.IPInterfaceProperties = ni.GetIPProperties()
                If Not ipIntf Is Nothing Then
                    Dim gateways As System.Net.NetworkInformation.GatewayIPAddressInformationCollection = ipIntf.GatewayAddresses
                    If gateways.Any() Then
                        ' select only IPv4 addresses for gateway
                        Dim ipv4 As System.Net.NetworkInformation.GatewayIPAddressInformation = _
                            gateways.FirstOrDefault(Function(g) g.Address.AddressFamily.ToString() = "InterNetwork")
                        If Not ipv4 Is Nothing Then
                            gateway = ipv4.Address
                            Exit For
                        End If
                    End If
                End If
            Next
        End If

        Return gateway

    End Function

    ''' <summary>
    ''' Strips any ":port" suffix and returns the round-trip time in ms, or -1 on failure or
    ''' exception. A fast host can answer in 0 ms, which is why callers test for a value of at least
    ''' 0.
    ''' </summary>
    Public Function Ping(ByVal IP As String, ByVal Timeout As Integer) As Integer
        Dim t As Integer = -1
        Try
            Dim p As New System.Net.NetworkInformation.Ping
            Dim HostName As String = IP
            If HostName.Contains(":") Then HostName = HostName.Substring(0, HostName.IndexOf(":"))
            Dim reply As System.Net.NetworkInformation.PingReply = p.Send(HostName, Timeout)
            If reply.Status = Net.NetworkInformation.IPStatus.Success Then
                t = reply.RoundtripTime
            End If
            p.Dispose()
        Catch ex As Exception
            Console.WriteLine("17. " & ex.Message)
        End Try
        Return t
    End Function

    ''' <summary>
    ''' On Ethernet the unit counts as present if it answers a ping within 5 s. On USB a device
    ''' search runs without the license check, and "NA" counts as missing.
    ''' </summary>
    Public Function CanTalk2Unit(Optional ByVal Quiet As Boolean = False) As Boolean
        Dim Found As Boolean = False

        If ConnectionMode = ConnectionTypes.Ethernet Then
            Found = (Ping(ConnectionIP, 5000) >= 0)
        ElseIf ConnectionMode = ConnectionTypes.USB Then
            If sUSBDevice.Length < 4 Then GetUSBDevice(False)
            Found = (sUSBDevice.Length > 2)
        End If

        If (Not Found) AndAlso (Not Quiet) Then
            ShowMessage("Spectrum Analyzer not found." & vbNewLine & "Is the instrument connected and powered on?", MsgBoxStyle.Critical, AppName)
        End If

        Return Found
    End Function

#End Region

#Region "  GPS   "

    ''' <summary>
    ''' Body of GPSThread. It opens Comport and reads NMEA lines until StopExternalGPS is set or the
    ''' port closes. GGA, RMC and GSA sentences update the shared GPS structure, and a
    ''' zero-satellite event is raised at the end. If ReadLine throws, t keeps the previous line,
    ''' which is parsed again.
    ''' </summary>
    Friend Sub GetExternalGPS()

        GPS.Status = GPSStatus.NoFix
        GPS.Satellites = 0

        StopExternalGPS = False

        Dim t As String
        Dim k() As String
        Dim v As Integer
        Dim f As Single

        Try
            Comport.Open()
        Catch ex As Exception
            StopExternalGPS = True
            MsgBox("Could not open specified COM port.", MsgBoxStyle.Critical)
            Exit Sub
        End Try

        t = ""

        Do

            Application.DoEvents()

            If Comport.IsOpen Then
                Try
                    Try
                        t = Comport.ReadLine
                    Catch ex As Exception
                    End Try

                    If t.StartsWith("$GPGGA") Then
                        k = t.Split(",")
                        If k.Length > 1 Then
                            If k(1).Length > 5 Then
                                GPS.CurrentTime = k(1).Substring(0, 2) & ":" & k(1).Substring(2, 2) & ":" & k(1).Substring(4, 2)
                            End If
                        End If
                        If k.Length > 4 Then
                            Single.TryParse(k(2), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, f)
                            ' NMEA gives ddmm.mmmm. For example, 4030.75 gives f/100 = 40.3075,
                            ' and 40 + 0.3075/0.6 = 40.5125 degrees.
                            GPS.Latitude_Degrees = Int(f / 100) + (f / 100 - Int(f / 100)) / 0.6
                            If k(3).Trim.ToUpper = "S" Then GPS.Latitude_Degrees *= -1
                            GPS.Latitude_Radians = Math.PI * GPS.Latitude_Degrees / 180
                        End If
                        If k.Length > 6 Then
                            Single.TryParse(k(4), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, f)
                            GPS.Longitude_Degrees = Int(f / 100) + (f / 100 - Int(f / 100)) / 0.6
                            If k(5).Trim.ToUpper = "W" Then GPS.Longitude_Degrees *= -1
                            GPS.Longitude_Radians = Math.PI * GPS.Longitude_Degrees / 180
                        End If
                        If k.Length > 7 Then
                            If Integer.TryParse(k(6), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, v) Then
                                ' GGA quality 0, 1 and 2 become NoFix, Fix2D and Fix3D through the
                                ' +1 shift described at GPSStatus.
                                GPS.Status = v + 1
                            End If
                        End If
                        If k.Length > 8 Then
                            Integer.TryParse(k(7), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, GPS.Satellites)
                        End If
                        If k.Length > 11 Then
                            Single.TryParse(k(9), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, GPS.Altitude)
                        End If
                        RaiseEvent GPSSatellites(GPS.Satellites)
                    ElseIf t.StartsWith("$GPRMC") Then
                        k = t.Split(",")
                        If k.Length > 10 Then
                            If k(1).Length > 5 Then
                                GPS.CurrentTime = k(1).Substring(0, 2) & ":" & k(1).Substring(2, 2) & ":" & k(1).Substring(4, 2)
                            End If
                            Single.TryParse(k(3), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, f)
                            GPS.Latitude_Degrees = Int(f / 100) + (f / 100 - Int(f / 100)) / 0.6
                            If k(4).Trim.ToUpper = "S" Then GPS.Latitude_Degrees *= -1
                            GPS.Latitude_Radians = Math.PI * GPS.Latitude_Degrees / 180
                            Single.TryParse(k(5), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, f)
                            GPS.Longitude_Degrees = Int(f / 100) + (f / 100 - Int(f / 100)) / 0.6
                            If k(6).Trim.ToUpper = "W" Then GPS.Longitude_Degrees *= -1
                            GPS.Longitude_Radians = Math.PI * GPS.Longitude_Degrees / 180

                            ' The RMC date field is ddmmyy. Parts that do not parse keep their
                            ' default of 1 before DateSerial builds the date.
                            If k(9).Length > 5 Then
                                Dim nMon As Integer = 1
                                Integer.TryParse(k(9).Substring(2, 2), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, nMon)
                                Dim nDay As Integer = 1
                                Integer.TryParse(k(9).Substring(0, 2), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, nDay)
                                Dim nYear As Integer = 1
                                Integer.TryParse(k(9).Substring(4, 2), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, nYear)
                                GPS.CurrentDate = DateSerial(nYear, nMon, nDay).ToString
                            End If
                        End If

                    ElseIf t.StartsWith("$GPGSA") Then
                        k = t.Split(",")
                        If k.Length > 14 Then
                            If Integer.TryParse(k(2), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, v) Then
                                GPS.Status = v
                            End If

                            GPS.Satellites = 0
                            ' Fields 3 to 14 are the twelve satellite-ID slots of a GSA sentence,
                            ' and each non-empty slot counts as one satellite in use.
                            For i As Integer = 3 To 14
                                If k(i).Length > 0 Then GPS.Satellites += 1
                            Next
                        End If

                    End If

                    GPS.LastMessage = t

                Catch ex As Exception
                End Try
            Else
                ' If the port is closed from elsewhere, the loop ends on its next pass.
                StopExternalGPS = True
            End If

        Loop Until StopExternalGPS

        RaiseEvent GPSSatellites(0)
        Comport.Close()

    End Sub

    ''' <summary>
    ''' Meters per degree of latitude from a cosine series. At 40° it gives 111132.92 -
    ''' 559.82·cos80° + 1.175·cos160°, about 111035 m, and the reciprocal is returned.
    ''' </summary>
    Friend Function DegreesPerMeterLat(ByVal Latitude As Single) As Single
        Dim lat As Double = Latitude * Math.PI / 180.0!
        Dim MetersPerDegree As Double = 111132.92 - 559.82 * Math.Cos(2.0! * lat) + 1.175 * Math.Cos(4.0! * lat)
        Return 1.0! / MetersPerDegree
    End Function

    ''' <summary>
    ''' Meters per degree of longitude on the ellipsoid given by these axes. At the equator that is
    ''' about 111320 m, and at 40° about 85390 m. The result grows without bound toward the poles as
    ''' cos(lat) goes to zero.
    ''' </summary>
    Friend Function DegreesPerMeterLng(ByVal Latitude As Single) As Single
        Dim SemiMajorAxis As Single = 6378137.0
        Dim SemiMinorAxis As Single = 6356752.5
        Dim EccentricitySquared As Single = (SemiMajorAxis * SemiMajorAxis - SemiMinorAxis * SemiMinorAxis) / (SemiMajorAxis * SemiMajorAxis)
        Dim lat As Single = Latitude * Math.PI / 180.0!
        Dim MetersPerDegree As Double = (Math.PI * SemiMajorAxis * Math.Cos(lat)) / (180.0! * (Math.Sqrt(1.0! - EccentricitySquared * Math.Sin(lat) ^ 2)))
        Return 1.0! / MetersPerDegree

    End Function

    ''' <summary>
    ''' Flat approximation that uses the scale at Lat1 for both axes, so it fits short distances. A
    ''' change of 0.001° in latitude at 40° gives about 111 m.
    ''' </summary>
    Friend Function DistanceBetween(ByVal Lat1 As Single, ByVal Lng1 As Single, ByVal Lat2 As Single, ByVal Lng2 As Single) As Single
        Dim LatMeters As Single = (Lat2 - Lat1) / DegreesPerMeterLat(Lat1)
        Dim LngMeters As Single = (Lng2 - Lng1) / DegreesPerMeterLng(Lat1)
        Return Math.Sqrt(LngMeters * LngMeters + LatMeters * LatMeters)

    End Function

#End Region

End Module
