Imports System.Management
Imports NationalInstruments.VisaNS

''' <summary>
''' Finds the USB devices the program uses: a Prolific USB-to-serial adapter for an external GPS
''' (through WMI, which finds nothing where there is none) and a USB spectrum analyzer (through
''' VISA).
''' </summary>
Friend Module USBDeviceList

    ''' <summary>
    ''' The name of the first attached Prolific USB-to-serial adapter, for example
    ''' "Prolific USB-to-Serial Comm Port (COM4)", or "" when there is none.
    ''' </summary>
    Friend Function ProlificComPortName() As String
        Try
            Using Searcher As New ManagementObjectSearcher("SELECT Name FROM Win32_PnPEntity WHERE Name LIKE '%Prolific%'")
                For Each Device As ManagementObject In Searcher.Get()
                    Return CStr(Device("Name"))
                Next
            End Using
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' The port of a device name such as "Prolific USB-to-Serial Comm Port (COM4)": "COM4".
    ''' </summary>
    Friend Function ProlificComPortNumber(ByVal deviceName As String) As String
        Dim PortStart As Integer = deviceName.LastIndexOf("(COM")
        If PortStart < 0 Then Return ""
        Return deviceName.Substring(PortStart + 1).TrimEnd(")"c)
    End Function

    ''' <summary>
    ''' True when VISA finds a spectrum analyzer attached by USB.
    ''' </summary>
    Friend Function IsUnitRegistered() As Boolean
        Try
            Return ResourceManager.GetLocalManager().FindResources("?*").Any(Function(id) id.Contains("USB"))
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
