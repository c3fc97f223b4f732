' Provides a dialog for choosing between internal and external GPS, locating a USB-to-serial
' adapter, and starting or stopping a background reader thread for the external receiver. Load
' finds the adapter's port name. The Run/Stop button toggles the shared Sam.StopExternalGPS flag,
' and on a start request it configures Sam.Comport through LoadPortConfig before launching
' Sam.GetExternalGPS on Sam.GPSThread. A timer then refreshes the labels from Sam.GPS, keyed on
' whether Sam.Comport is open.
Imports System.IO.Ports
Imports System.Threading

Public Class frmGPSConfig
    Private DeviceName As String = ""
    Private PortName As String = ""
    ''' <summary>
    ''' The serial framing is fixed at 4800 baud, 8 data bits, no parity and one stop bit, and
    ''' LoadPortConfig applies it on every start.
    ''' </summary>
    Const BaudRate As Integer = 4800
    Const Parity As System.IO.Ports.Parity = System.IO.Ports.Parity.None
    Const DataBits As Integer = 8
    Const StopBits As System.IO.Ports.StopBits = System.IO.Ports.StopBits.One

    Private Sub frmGPSConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim s As String
        s = "Most models of Anritsu spectrum analyzers have built-in GPS receivers. " & _
            "All you need to do is connect a GPS antenna and you are ready to go." & vbNewLine & vbNewLine
        s &= "With some models, the GPS is optional and may be missing on the instrument you " & _
            "are using. In this case, you will need an external GPS receiver" & vbNewLine & vbNewLine
        s &= "For the MS2760A, GPS is not an option, so you will need an external GPS receiver."
        lblInstructions.Text = s
        ' The button caption follows the shared stop flag, so reopening the dialog while the
        ' reader is running shows "Stop".
        If Sam.StopExternalGPS Then
            bttnTest.Text = "Run"
        Else
            bttnTest.Text = "Stop"
        End If

        'Look for a USB Prolific USB-to-Serial adapter device attached to this computer
        DeviceName = USBDeviceList.ProlificComPortName()
        ' An empty device name means no adapter was found. The status then becomes Missing and
        ' PortName stays empty, which later makes LoadPortConfig fail.
        If DeviceName.Length > 0 Then
            lblDeviceName.Text = DeviceName
            PortName = USBDeviceList.ProlificComPortNumber(DeviceName)
            Sam.GPS.Status = Sam.GPSStatus.NoFix
        Else
            lblDeviceName.Text = "Supported device not found"
            Sam.GPS.Status = Sam.GPSStatus.Missing
            PortName = ""
        End If
        Timer1.Start()
    End Sub


    ''' <summary>
    ''' This handler runs for both radio buttons on every switch. It always requests a stop, and it
    ''' enables the external settings and the button only while External is checked.
    ''' </summary>
    Private Sub radioGPSSource_CheckedChanged(sender As Object, e As EventArgs) Handles radioInternalGPS.CheckedChanged, radioExternalGPS.CheckedChanged
        Sam.StopExternalGPS = True
        bttnTest.Text = "Start"
        GroupBox2.Enabled = radioExternalGPS.Checked
        bttnTest.Enabled = radioExternalGPS.Checked
    End Sub

    Private Sub bttnTest_Click(sender As Object, e As EventArgs) Handles bttnTest.Click
        ' Toggling the flag makes a click read as a start request when the flag goes from True to
        ' False, and as a stop request otherwise.
        Sam.StopExternalGPS = Not Sam.StopExternalGPS
        If Sam.StopExternalGPS = False Then
            If LoadPortConfig() Then ' If everything is ok, Instantiate Background Thread and clean up
                ' The new thread shares Sam.StopExternalGPS and Sam.Comport with this form.
                Sam.GPSThread = New Thread(AddressOf Sam.GetExternalGPS)
                Sam.GPSThread.Start()
                bttnTest.Text = "Stop"
            End If
        Else
            ' GPS analyzing stopped
            bttnTest.Text = "Start"
        End If
    End Sub

    Private Function LoadPortConfig() As Boolean
        Dim PortConfigOK As Boolean = False
        Try
            ' SerialPort throws InvalidOperationException when PortName is set while the port is
            ' open, so the port is closed first.
            If Sam.Comport.IsOpen = True Then
                Sam.Comport.Close()
            End If

            ' PortName is empty when no adapter was found, and SerialPort rejects an empty name.
            ' The Catch then sets the stop flag back, leaves the button on "Start" and returns
            ' False, so no thread is started.
            Sam.Comport.PortName = PortName
            Sam.Comport.BaudRate = BaudRate
            Sam.Comport.DataBits = DataBits
            Sam.Comport.StopBits = StopBits
            Sam.Comport.Parity = Parity

            ' This is reached only if every property assignment above succeeded.
            PortConfigOK = True

        Catch ex As Exception
            ' Setting the flag back to True means the next click is again treated as a start
            ' request.
            Sam.StopExternalGPS = True
            bttnTest.Text = "Start"
        End Try
        Return PortConfigOK

    End Function

    Private Sub Ok_Click(sender As Object, e As EventArgs) Handles Ok.Click
        ' The timer is stopped before closing so no tick updates labels while the form is being
        ' disposed, and DoEvents drains pending messages first.
        Timer1.Enabled = False
        Application.DoEvents()
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The display is driven by whether the port is open, not by the stop flag. A closed port
        ' clears every field and resets the button.
        If Sam.Comport.IsOpen = True Then
            If Sam.GPS.Status = Sam.GPSStatus.Missing Then
                lblLatitude.Text = ""
                lblLongitude.Text = ""
                lblGPSFix.Text = "Device not found"
                lblGPSFix.BackColor = Color.Red
                lblDate.Text = ""
                lblGPSTime.Text = ""
            ElseIf Sam.GPS.Status = Sam.GPSStatus.NoFix Then
                lblLatitude.Text = ""
                lblLongitude.Text = ""
                ' Clicking lblGPSFix swaps the summary for the raw last message.
                If ShowLastMessage Then
                    lblGPSFix.Text = Sam.GPS.LastMessage
                Else
                    lblGPSFix.Text = "No Fix (" & Sam.GPS.Satellites.ToString & " Satellites)"
                End If
                lblGPSFix.BackColor = Color.Yellow
                lblDate.Text = ""
                lblGPSTime.Text = ""
            Else ' Good Fix
                lblLatitude.Text = Sam.GPS.Latitude_Degrees.ToString
                lblLongitude.Text = Sam.GPS.Longitude_Degrees.ToString
                If ShowLastMessage Then
                    lblGPSFix.Text = Sam.GPS.LastMessage
                Else

                    ' Concatenating the enum yields its numeric value, so a status of 3 with 7
                    ' satellites reads "Good Fix (3D, 7 Satellites)".
                    lblGPSFix.Text = "Good Fix (" & Sam.GPS.Status & "D, "
                    lblGPSFix.Text &= Sam.GPS.Satellites.ToString & " Satellites)"
                End If
                lblGPSFix.BackColor = Color.LightGreen
                lblDate.Text = Sam.GPS.CurrentDate
                lblGPSTime.Text = Sam.GPS.CurrentTime

            End If
        Else
            lblLatitude.Text = ""
            lblLongitude.Text = ""
            lblGPSFix.Text = "GPS is not active"
            lblGPSFix.BackColor = Me.GroupBox2.BackColor
            lblDate.Text = ""
            lblGPSTime.Text = ""
            bttnTest.Text = "Start"
        End If

    End Sub

    ''' <summary>
    ''' Each click on the fix label toggles this, and every tick reads it.
    ''' </summary>
    Private ShowLastMessage As Boolean = False
    Private Sub lblGPSFix_Click(sender As Object, e As EventArgs) Handles lblGPSFix.Click
        ShowLastMessage = Not ShowLastMessage
    End Sub
End Class
