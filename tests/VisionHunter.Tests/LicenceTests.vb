Imports VisionHunter

''' <summary>
''' File > Licensing: view, import (menu and dropped file), export, and the rules of the encrypted
''' licence file. Every key here is one DecodeKey rejects: no valid key is ever made.
''' </summary>
Public Class LicenceTests
    Inherits MainWindowTest

    ''' <summary>
    ''' Each licence line has three tab-separated fields. Network's first field marks it as a
    ''' network licence.
    ''' </summary>
    Private Const Machine As String = "MS2090A" & vbTab & "2049001" & vbTab & "AB12-CD34"
    Private Const Other As String = "MS2038C" & vbTab & "1111" & vbTab & "JK90-LM12"
    Private Const Network As String = "Network" & vbTab & "License" & vbTab & "EF56-GH78"

    <Fact>
    Public Sub LicencesAreImportedIntoTheEncryptedFileAndExportedWithoutNetworkLicences()
        Dim folder As String = Ui.TempFolder()
        Dim list As String = Path.Combine(folder, "machine.license"), dropped As String = Path.Combine(folder, "dropped.license")
        Dim notOurs As String = Path.Combine(folder, "other.license"), exported As String = Path.Combine(folder, "export.license")
        ' After the header line this file holds two licences, and the import reports both.
        IO.File.WriteAllLines(list, {"Rendalor License Key File", Machine, Network})
        IO.File.WriteAllLines(dropped, {"Rendalor License Key File", Other})
        ' The header differs, so importing this file is refused.
        IO.File.WriteAllLines(notOurs, {"Some other licences", Other})
        ' Using puts the real licence paths back even when the test fails.
        Using kept As Ui.Kept = KeepLicences(folder)
            Dim main As frmVision = Ui.StartMainWindow()
            Try
                Dim seen = Ui.WithDialogs(Sub() main.ImportMachineLIcensesToolStripMenuItem.PerformClick(), Ui.ChooseFile(list))
                Assert.Contains(seen, Function(s) s.Contains("Imported 2 Licenses."))
                ' The stored file starts with ABLF and contains neither the model nor the key in
                ' plain text.
                Dim stored As String = IO.File.ReadAllText(Sam.LicenseFile)
                Assert.StartsWith("ABLF", stored)
                Assert.DoesNotContain("MS2090A", stored)
                Assert.DoesNotContain("AB12-CD34", stored)
                Assert.True(IO.File.Exists(Sam.atcFile))

                ' The drop event is raised directly, with a FileDrop holding the one file.
                seen = Ui.WithDialogs(Sub() Ui.Raise(main, "OnDragDrop",
                    New DragEventArgs(New DataObject(DataFormats.FileDrop, {dropped}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)),
                    Sub(f) Ui.Click(f, "Ok"))
                Assert.Contains(seen, Function(s) s.Contains("Imported 1 Licenses."))
                seen = Ui.WithDialogs(Sub() main.ImportMachineLIcensesToolStripMenuItem.PerformClick(), Ui.ChooseFile(notOurs))
                Assert.Contains(seen, Function(s) s.Contains("does not contain Rendalor licenses"))
                ' The licence line from the dropped file comes before the menu-imported ones, and
                ' the refused file added nothing.
                Assert.Equal({"Rendalor MX280007A License File - Version 2.0", Other, Machine, Network}, ReadList())

                Ui.WithDialogs(Sub() main.ExportLicensesToolStripMenuItem.PerformClick(), Ui.ChooseFile(exported))
                ' The export keeps the header and the machine licences but leaves out the network
                ' line.
                Assert.Equal({"Rendalor MX280007A License File - Version 2.0", Other, Machine}, IO.File.ReadAllLines(exported))
            Finally
                Ui.CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ViewLicensesListsTheKeysAndHideExpiredDropsKeysWithoutAnExpiry()
        Using kept As Ui.Kept = KeepLicences(Ui.TempFolder())
            ' The check-key file's folder must exist before WriteLicenseFile runs.
            Directory.CreateDirectory(Path.GetDirectoryName(Sam.atcFile))
            Sam.WriteLicenseFile({Machine, Other, "not a licence line"})
            Dim main As frmVision = Ui.StartMainWindow()
            Try
                Dim rows As New List(Of Integer)
                Dim links As New List(Of String)
                Ui.WithDialogs(Sub() main.ViewLicensesToolStripMenuItem.PerformClick(),
                    Sub(f)
                        Dim about = DirectCast(f, frmAbout)
                        Dim clickLink = Sub()
                                            Ui.Raise(about.lnkRemoveExpired, "OnLinkClicked",
                                                New LinkLabelLinkClickedEventArgs(about.lnkRemoveExpired.Links(0)))
                                            rows.Add(about.lvKeys.Items.Count)
                                            links.Add(about.lnkRemoveExpired.Text)
                                        End Sub
                        ' Only the two licence lines are listed; the non-licence line is not.
                        rows.Add(about.lvKeys.Items.Count)
                        ' The last two subitems are empty, so this key has no expiry.
                        Assert.Equal({"MS2090A", "2049001", "AB12-CD34", "", ""}, about.lvKeys.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                        clickLink()
                        clickLink()
                        Ui.Click(f, "Ok")
                    End Sub)
                ' There are two rows at first, none after the first click (keys without an expiry
                ' are hidden), and two again after the second.
                Assert.Equal({2, 0, 2}, rows)
                ' The link text toggles each click. A LinkLabel shows the doubled ampersand as
                ' one.
                Assert.Equal({"Show All Licenses", "Hide Expired && Superseded Licenses"}, links)
            Finally
                Ui.CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TamperingDropsNetworkLicencesAndRejectedKeysPassNoCheck()
        ' Both the kept licence paths and the simulator are disposed when the block ends.
        Using kept As Ui.Kept = KeepLicences(Ui.TempFolder()), analyzer As New Analyzer.Simulator()
            Directory.CreateDirectory(Path.GetDirectoryName(Sam.atcFile))
            Sam.WriteLicenseFile({Machine, Network})
            Dim before As String = IO.File.ReadAllText(Sam.LicenseFile)
            ' The file reads back as the header plus the two lines written.
            Assert.Equal(3, ReadList().Length)
            ' Written again, the file gets a new check key; putting the old file back is a change
            ' made outside the program.
            Sam.WriteLicenseFile({Machine, Network})
            IO.File.WriteAllText(Sam.LicenseFile, before)
            Dim seen As New List(Of String)
            ' Reading the old file drops the network line, keeps the machine line and warns about
            ' the outside change.
            Assert.Equal({"Rendalor MX280007A License File - Version 2.0", Machine}, ReadList(seen))
            Assert.Contains(seen, Function(s) s.Contains("modified outside of this program"))

            ' At start, network licences without a future expiry are removed; machine ones stay.
            Sam.WriteLicenseFile({Machine, Network})
            ' The simulator is started before the main window.
            analyzer.Start()
            Dim main As frmVision = Ui.StartMainWindow()
            ' The platform is saved so the Finally block can restore it after the licence check.
            Dim platform = Sam.CurrentPlatform
            Sam.ConnectionIP = "127.0.0.2"
            Try
                Assert.Equal({"Rendalor MX280007A License File - Version 2.0", Machine}, ReadList())
                Dim valid As Boolean = True
                ' LicenseIsValid runs inside WithDialogs, so its refusal message is answered and
                ' recorded.
                seen = Ui.WithDialogs(Sub() valid = Sam.LicenseIsValid(), Sub(f) Ui.Click(f, "Ok"))
                Assert.False(valid)
                Assert.Contains(seen, Function(s) s.Contains("Cannot locate a valid license"))
            Finally
                Sam.CurrentPlatform = platform
                Ui.CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>The licence file as the program reads it; its messages are answered and kept in seen.</summary>
    Private Shared Function ReadList(Optional seen As List(Of String) = Nothing) As String()
        Dim lines As String() = Nothing
        ' Any dialog shown while reading is answered Ok, and its text is returned in shown.
        Dim shown = Ui.WithDialogs(Sub() lines = Sam.ReadLicenseFile(), Sub(f) Ui.Click(f, "Ok"))
        If seen IsNot Nothing Then seen.AddRange(shown)
        Return lines
    End Function

    ''' <summary>Points the licence and check-key files into the folder; the real ones come back when disposed.</summary>
    Private Shared Function KeepLicences(folder As String) As Ui.Kept
        ' The fields SettingsTests keeps are remembered, plus the two licence paths and the
        ' hide-expired flag.
        Dim kept As New Ui.Kept(SettingsTests.KeptFields.Concat({"LicenseFile", "atcFile", "HideExpiredLicenses"}).ToArray())
        Sam.LicenseFile = Path.Combine(folder, "Rendalor.license")
        ' Both the licence file and the check-key file go under the given folder.
        Sam.atcFile = Path.Combine(folder, "Evvotia", "atcsrv.sys")
        Return kept
    End Function

End Class
