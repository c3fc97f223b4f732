Imports System.Net
Imports System.IO
Imports System.Threading
Imports System.Management
Imports Microsoft.Win32

Public Class frmUpgrade
    ''' <summary>
    ''' Holds the text after the colon on the release file's "Current" line; it is both parsed for
    ''' the release version and used for the installer's URL and its desktop file name.
    ''' </summary>
    Dim UpgradeFilename As String = ""
    Dim InstallFilename As String = ""
    ''' <summary>
    ''' Shared scratch value: a temp file path when release notes or the release file are fetched,
    ''' but the installer URL when DownloadAFile runs, so it must be set just before each use.
    ''' </summary>
    Dim DownloadFile As String = ""

    ''' <summary>
    ''' Minimum number of days between update checks, used by CheckTime both as the threshold and to
    ''' build a default last-check date.
    ''' </summary>
    Dim WaitTime As Integer = 14
    ''' <summary>
    ''' Set by UpdateIsAvailable when the release file cannot be fetched or parsed, so that Load can
    ''' tell a server error apart from an up-to-date install.
    ''' </summary>
    Dim ErrorGettingUpdate As Boolean = False

    Private Sub frmUpgrade_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Upgrade As Boolean

        ' Check if an update is available
        Upgrade = UpdateIsAvailable()

        ' Install stays disabled until a download has actually produced the installer file.
        Me.LinkLabelInstall.Enabled = False
        Me.LinkLabelReleaseNotes.Enabled = Upgrade
        Me.LinkLabelDownload.Enabled = Upgrade

        If Upgrade Then
            Me.lblStatus.Text = "New version available. To upgrade, click 'Download'."
        Else
            If ErrorGettingUpdate Then
                Me.lblStatus.ForeColor = Color.Red
                Me.lblStatus.Text = "Server Error. Download new MX280007A software from www.vendor.example."
            Else
                Me.lblStatus.Text = "Installed version is up to date. No action necessary."
            End If
        End If

    End Sub

    Private Sub LinkLabelReleaseNotes_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelReleaseNotes.LinkClicked

        Dim client As New WebClient()
        ' The notes go into the temp folder and are opened with whatever program the shell
        ' associates with the file type.
        DownloadFile = Path.GetTempPath() & "MX280007A_V2024.10.1_Release_Notes.pdf"

        Try
            client.DownloadFile("http://softwareupdates.example/en-us/MX280007A_V2024.10.1_Release_Notes.pdf", DownloadFile)
            System.Diagnostics.Process.Start(DownloadFile)
        Catch ex As Exception
            MsgBox("Could not get the release notes." & vbCrLf & vbCrLf & ex.Message, vbCritical, Sam.AppName)
        End Try

    End Sub

    Private Sub LinkLabelDownload_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelDownload.LinkClicked

        lblStatus.Text = "Downloading "
        Timer1.Interval = 500
        Timer1.Start()
        lblStatus.Refresh()

        ' Both this path and DownloadFile must be set before the thread starts, because
        ' DownloadAFile reads these fields rather than taking parameters.
        InstallFilename = My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & Path.GetFileName(UpgradeFilename)

        ' Get the URL to the download site
        DownloadFile = "http://softwareupdates.example/en-us/" & UpgradeFilename
        Dim t As New Thread(AddressOf DownloadAFile)
        t.Start()

        ' Pumping messages while the worker thread runs keeps the form responsive and lets Timer1
        ' ticks animate the status label.
        Do
            Application.DoEvents()
        Loop While t.IsAlive

        ' Success is judged only by whether the installer file now exists on the desktop, since
        ' DownloadAFile swallows its exceptions.
        Me.LinkLabelInstall.Enabled = File.Exists(InstallFilename)
        Me.LinkLabelDownload.Enabled = Not File.Exists(InstallFilename)

        Timer1.Stop()

        If File.Exists(InstallFilename) Then
            lblStatus.Text = "Download complete. Click Install to continue."
        Else
            lblStatus.ForeColor = Color.Red
            lblStatus.Text = "Server Error. Download new MX280007A software from www.vendor.example."
        End If

    End Sub

    Private Sub LinkLabelInstall_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelInstall.LinkClicked
        ' Recomputes the same desktop path that the download wrote, so Install works from
        ' UpgradeFilename alone.
        Dim InstallFilename As String = My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & Path.GetFileName(UpgradeFilename)

        If MsgBox("Program will close and the new vesion installed.", vbOKCancel Or vbQuestion, "Upgrade Mobile InterferenceHunter") = vbOK Then
            ' Launch the installation file and quit the program.
            System.Diagnostics.Process.Start(InstallFilename)
            End
        End If
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' "Downloading " is 12 characters and each 500 ms tick adds one arrow, so after 33 arrows
        ' the length reaches 45 and the label restarts.
        If lblStatus.Text.Length > 44 Then
            lblStatus.Text = "Downloading "
        End If
        lblStatus.Text = lblStatus.Text & "»"
        lblStatus.Refresh()
    End Sub

    Private Sub DownloadAFile()
        ' Retrieve the web clientwebReq.
        Dim client As New System.Net.WebClient
        ' Download the Web resource. A failure leaves no file, which the caller reports.
        Try
            client.DownloadFile(DownloadFile, InstallFilename)
        Catch ex As Exception
            Console.WriteLine("22. " & ex.Message)
        End Try
    End Sub

    Friend Function CheckTime() As Boolean
        Dim LastCheck As Date
        Dim DoCheck As Boolean = False

        Try
            ' Creating the key first means OpenSubKey below finds it even on the first run.
            Registry.CurrentUser.CreateSubKey("Software\Vision\Hunter").Close()
            Dim HunterKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Vision\Hunter", False) ' read registry based on key path.
            ' retrieve the value, ("item name", if not exist create value)
            LastCheck = HunterKey.GetValue("LastUpdateCheck", DateSerial(Now.Year, Now.Month, Now.Day - WaitTime))
            HunterKey.Close()

            ' For example, a last check 14 or more days ago returns True and one 13 days ago
            ' returns False. Any registry error leaves DoCheck False.
            DoCheck = DateDiff(DateInterval.Day, LastCheck, Now) >= WaitTime

        Catch ex As Exception
            Console.WriteLine("18. " & ex.Message)
        End Try

        Return DoCheck
    End Function

    Friend Function SetTime() As Boolean
        Dim OK As Boolean = True
        Try
            Registry.CurrentUser.CreateSubKey("Software\Vision\Hunter").Close()
            Dim HunterKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Vision\Hunter", True) ' read write registry based on key path.
            ' set the value, "item name", value to save
            HunterKey.SetValue("LastUpdateCheck", Now)
            HunterKey.Close() ' close this registry connection

        Catch ex As Exception
            OK = False
            Console.WriteLine("19. " & ex.Message)
        End Try
        Return OK
    End Function


    Friend Function UpdateIsAvailable() As Boolean
        Dim version1 As New System.Version(My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)
        Dim InstalledNumber As Long

        Dim ReleaseNumber As Long = 0

        Dim Major As Integer
        Dim Minor As Integer
        Dim SubMinor As Integer

        ' Packs the version into one comparable number: 3.2.15 becomes 300000 + 2000 + 15 =
        ' 302015. This assumes Minor < 100 and Build < 1000, so the fields don't overlap.
        InstalledNumber = version1.Major * 100000 + version1.Minor * 1000 + version1.Build

        Me.lblInstalledVersion.Text = version1.Major & "." & version1.Minor & "." & version1.Build

        Dim UpdateAvailable As Boolean = False
        Dim client As New WebClient()

        ErrorGettingUpdate = False

        Try
            DownloadFile = Path.GetTempPath() & "MX280007A_Release.txt"
            client.DownloadFile("http://softwareupdates.example/en-us/MX280007A_Release.txt", DownloadFile)

            For Each line As String In File.ReadAllLines(DownloadFile)
                If line.StartsWith("Current") Then
                    ' For example, "Current: 3.4.2.zip" yields "3.4.2.zip". It splits into four
                    ' parts, and the first three give ReleaseNumber 304002.
                    UpgradeFilename = line.Substring(line.IndexOf(":") + 1).Trim()
                    ' Format XX.XX.XX
                    Dim VersionParts() As String = UpgradeFilename.Split(".")
                    ' With fewer than three dot-separated parts, or no "Current" line at all,
                    ' ReleaseNumber stays 0 and no update is reported.
                    If VersionParts.Length > 2 Then
                        Major = CInt(rVal(VersionParts(0)))
                        Minor = CInt(rVal(VersionParts(1)))
                        SubMinor = CInt(rVal(VersionParts(2)))

                        Me.lblReleaseVersion.Text = Major.ToString & "." & Minor.ToString & "." & SubMinor.ToString

                        ReleaseNumber = Major * 100000 + Minor * 1000 + SubMinor
                    End If

                    Exit For
                End If
            Next
            UpdateAvailable = InstalledNumber < ReleaseNumber
            ' The check time is recorded only after a successful fetch, so a failed attempt will
            ' be retried at the next check.
            SetTime()
        Catch ex As Exception
            ' Any failure, from the download, the file read or a CInt conversion, is treated as a
            ' server error rather than as up to date.
            UpdateAvailable = False
            ErrorGettingUpdate = True
        End Try

        Return UpdateAvailable
    End Function
End Class
