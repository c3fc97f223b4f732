' Passes the embedded TDOA control's iteration and clear events on to outside listeners, and keeps
' the control's per-probe and capture settings in the current user's registry. Each iteration
' fetches three hyperbolas and raises DrawTDOA with them. Load makes sure the key exists, then
' reads each setting, keeping the control's current value when a name is absent. Closing writes
' the same settings back under the same names.
Imports Microsoft.Win32

Public Class frmTDOA

    ''' <summary>
    ''' The three arrays are the hyperbolas for indexes 1, 2 and 3, in that order.
    ''' </summary>
    Friend Event DrawTDOA(pt1() As PointF, pt2() As PointF, pt3() As PointF)
    Friend Event ClearTDOA()

    Private Sub TdoaControl1_TDOA_Iteration() Handles TdoaControl1.TDOA_Iteration
        ' Each call passes the index as its first argument and the same second argument, 16.
        Dim SensorHyperbola1() As PointF = TdoaControl1.GetHyperbola(1, 16)
        Dim SensorHyperbola2() As PointF = TdoaControl1.GetHyperbola(2, 16)
        Dim SensorHyperbola3() As PointF = TdoaControl1.GetHyperbola(3, 16)
        RaiseEvent DrawTDOA(SensorHyperbola1, SensorHyperbola2, SensorHyperbola3)
    End Sub

    Private Sub TdoaControl1_Clear() Handles TdoaControl1.Clear
        RaiseEvent ClearTDOA()
    End Sub

    Private Sub frmTDOA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Save default settings
        Dim TdoaKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Vision\Hunter\TDOA")
        TdoaKey.Close()

        'Retrieve saved settings
        TdoaKey = Registry.CurrentUser.OpenSubKey("Software\Vision\Hunter\TDOA", False)
        ' GetValue returns the supplied default when the name is missing. So on first run each
        ' property keeps its own value and that value is saved on closing.
        TdoaControl1.ProbeHostname(1) = TdoaKey.GetValue("Probe1URL", TdoaControl1.ProbeHostname(1))
        TdoaControl1.ProbeHostname(2) = TdoaKey.GetValue("Probe2URL", TdoaControl1.ProbeHostname(2))
        TdoaControl1.ProbeHostname(3) = TdoaKey.GetValue("Probe3URL", TdoaControl1.ProbeHostname(3))
        TdoaControl1.ReferenceLevel(1) = TdoaKey.GetValue("RefLevel1", TdoaControl1.ReferenceLevel(1))
        TdoaControl1.ReferenceLevel(2) = TdoaKey.GetValue("RefLevel2", TdoaControl1.ReferenceLevel(2))
        TdoaControl1.ReferenceLevel(3) = TdoaKey.GetValue("RefLevel3", TdoaControl1.ReferenceLevel(3))
        TdoaControl1.Preamp(1) = TdoaKey.GetValue("Preamp1", TdoaControl1.Preamp(1))
        TdoaControl1.Preamp(2) = TdoaKey.GetValue("Preamp2", TdoaControl1.Preamp(2))
        TdoaControl1.Preamp(3) = TdoaKey.GetValue("Preamp3", TdoaControl1.Preamp(3))
        TdoaControl1.ProbeDelay(1) = TdoaKey.GetValue("ProbeDelay1", TdoaControl1.ProbeDelay(1))
        TdoaControl1.ProbeDelay(2) = TdoaKey.GetValue("ProbeDelay2", TdoaControl1.ProbeDelay(2))
        TdoaControl1.ProbeDelay(3) = TdoaKey.GetValue("ProbeDelay3", TdoaControl1.ProbeDelay(3))
        ' Value names must match the SetValue names in FormClosing exactly, including this
        ' spelling. Renaming only one side would lose the saved setting.
        TdoaControl1.CenterFrequency = TdoaKey.GetValue("CenterFreqeuncy", TdoaControl1.CenterFrequency)
        TdoaControl1.CaptureBandwidth = TdoaKey.GetValue("CaptureBandwidth", TdoaControl1.CaptureBandwidth)
        TdoaControl1.AutoReferenceLevels = TdoaKey.GetValue("SetRefLevels", TdoaControl1.AutoReferenceLevels)
        TdoaControl1.WaitForPeak = TdoaKey.GetValue("WaitForPeak", TdoaControl1.WaitForPeak)

        TdoaKey.Close()
    End Sub

    Private Sub frmTDOA_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Opened writable. This relies on Load having created the key.
        Dim TdoaKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Vision\Hunter\TDOA", True)
        TdoaKey.SetValue("Probe1URL", TdoaControl1.ProbeHostname(1))
        TdoaKey.SetValue("Probe2URL", TdoaControl1.ProbeHostname(2))
        TdoaKey.SetValue("Probe3URL", TdoaControl1.ProbeHostname(3))
        TdoaKey.SetValue("RefLevel1", TdoaControl1.ReferenceLevel(1))
        TdoaKey.SetValue("RefLevel2", TdoaControl1.ReferenceLevel(2))
        TdoaKey.SetValue("RefLevel3", TdoaControl1.ReferenceLevel(3))
        TdoaKey.SetValue("Preamp1", TdoaControl1.Preamp(1))
        TdoaKey.SetValue("Preamp2", TdoaControl1.Preamp(2))
        TdoaKey.SetValue("Preamp3", TdoaControl1.Preamp(3))
        TdoaKey.SetValue("ProbeDelay1", TdoaControl1.ProbeDelay(1))
        TdoaKey.SetValue("ProbeDelay2", TdoaControl1.ProbeDelay(2))
        TdoaKey.SetValue("ProbeDelay3", TdoaControl1.ProbeDelay(3))
        TdoaKey.SetValue("CenterFreqeuncy", TdoaControl1.CenterFrequency)
        TdoaKey.SetValue("CaptureBandwidth", TdoaControl1.CaptureBandwidth)
        TdoaKey.SetValue("SetRefLevels", TdoaControl1.AutoReferenceLevels)
        TdoaKey.SetValue("WaitForPeak", TdoaControl1.WaitForPeak)
    
        TdoaKey.Close()
    End Sub
End Class
