' Prepares the setup wizard on load by filling the voice dropdown from installed speech voices and
' rounding the eight page buttons. It also places the page panels at one spot, starts on page 1 of
' 8, and mirrors the connection mode in the USB and Ethernet controls before SetPanel runs. A
' trackbar sets a preview button's size through SetButtonSize.
Imports System.Xml.Serialization
Imports System.Speech.Synthesis
Imports Vision

Partial Public Class frmSetupWizard
    Inherits System.Windows.Forms.Form

#Region "Form Screen Controls"


    Private Sub frmSetupWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

#Region "Populate Screens with settings"
        Try
            Dim synthesizer As New SpeechSynthesizer()
            For Each voice As InstalledVoice In synthesizer.GetInstalledVoices()
                Dim info As VoiceInfo = voice.VoiceInfo
                dropdownVoices.Items.Add(info.Name)
            Next
            synthesizer.Dispose()
            ' If no voices are found, the dropdown is left without a selection.
            If dropdownVoices.Items.Count > 0 Then
                dropdownVoices.SelectedIndex = 0
            End If
        Catch exp As Exception
            ' A failure is only logged, and loading goes on with any voices already added.
            Console.WriteLine("Setup Wizard Load: " + exp.Message)
        End Try

        CreateRoundedButton(bttnPage1)
        CreateRoundedButton(bttnPage2)
        CreateRoundedButton(bttnPage3)
        CreateRoundedButton(bttnPage4)
        CreateRoundedButton(bttnPage5)
        CreateRoundedButton(bttnPage6)
        CreateRoundedButton(bttnPage7)
        CreateRoundedButton(bttnPage8)

        ' All pages share the position (6, 12), so they overlay one another.
        pnlModeSettings.Left = 6 : pnlModeSettings.Top = 12
        pnlAudioSettings.Left = 6 : pnlAudioSettings.Top = 12
        pnlViewSettings1.Left = 6 : pnlViewSettings1.Top = 12
        pnlViewSettings2.Left = 6 : pnlViewSettings2.Top = 12
        pnlPerformance1.Left = 6 : pnlPerformance1.Top = 12
        pnlPerformance2.Left = 6 : pnlPerformance2.Top = 12
        pnlConnectionSetup.Left = 6 : pnlConnectionSetup.Top = 12
        pnlUnitSetup1.Left = 6 : pnlUnitSetup1.Top = 12

        ' Page 1 is set before SetPanel is called below; Next stays enabled up to page 8.
        CurrentPanel = 1
        MaxPanels = 8

        ' The USB-only controls are enabled just when the current mode is USB.
        Label28.Enabled = (Sam.ConnectionMode = Sam.ConnectionTypes.USB)
        radioUSB.Enabled = (Sam.ConnectionMode = Sam.ConnectionTypes.USB)
        lblUSBConnectString.Enabled = (Sam.ConnectionMode = Sam.ConnectionTypes.USB)
        radioEthernet.Enabled = CBool(Sam.ConnectionMode)
        radioUSB.Checked = (Sam.ConnectionMode = Sam.ConnectionTypes.USB)
        radioEthernet.Checked = (Sam.ConnectionMode = Sam.ConnectionTypes.Ethernet)

        SetPanel()
#End Region

    End Sub


    Private Sub tbButtonSize_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbButtonSize.Scroll
        SetButtonSize(tbButtonSize.Value)
    End Sub

    ''' <summary>
    ''' Higher steps give smaller squares: 1 is 128 pixels, 2 is 96, 3 is 64 and 4 is 32, while
    ''' other values leave the size as it was. iSize must be within the trackbar's range, or setting
    ''' Value throws.
    ''' </summary>
    Public Sub SetButtonSize(ByVal iSize As Integer)
        tbButtonSize.Value = iSize
        Select Case tbButtonSize.Value
            Case 4
                bttnSize.Size = New Size(32, 32)
            Case 3
                bttnSize.Size = New Size(64, 64)
            Case 2
                bttnSize.Size = New Size(96, 96)
            Case 1
                bttnSize.Size = New Size(128, 128)
        End Select
    End Sub
#End Region

End Class
