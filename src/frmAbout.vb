Public NotInheritable Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' With a large menu font, the form font becomes 10 and each top-level control's font grows
        ' by 2 points; the key column is widened to fit the larger text.
        If MenuFontSize > 11 Then
            Me.Font = New Font(Me.Font.Name, 10)
            For Each objControl As Control In Controls
                objControl.Font = New Font(objControl.Font.Name, objControl.Font.Size + 2)
            Next
            Me.ColKey.Width += 60
        End If


        ' Set the application title.
        If My.Application.Info.Title <> "" Then
            Me.ApplicationTitle.Text = My.Application.Info.Title
        Else
            Me.ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' Initialize all of the text displayed on the About Box.
        Dim VersionString As String = My.Application.Info.Version.Major.ToString("Version: 0") + "." + My.Application.Info.Version.Minor.ToString("0")
        If My.Application.Info.Version.Build > 0 Then
            VersionString = VersionString + "." + My.Application.Info.Version.Build.ToString("0") + "." + My.Application.Info.Version.Revision.ToString("0")
        End If
        Me.Version.Text = VersionString

        Me.Copyright.Text = My.Application.Info.Copyright

        ' Load Keys
        If Sam.HideExpiredLicenses Then
            ' HideExpired only filters existing rows, so the list must be loaded first when the
            ' hidden view is already active.
            LoadLicenses()
        End If
        SetLicenseList()

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.Rendalor.com")
    End Sub

    Private Sub lnkRemoveExpired_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRemoveExpired.LinkClicked
        HideExpiredLicenses = Not HideExpiredLicenses
        SetLicenseList()
    End Sub

    ''' <summary>
    ''' Showing all licenses rebuilds the list from the file, because hiding removed rows from the
    ''' list itself.
    ''' </summary>
    Private Sub SetLicenseList()
        If HideExpiredLicenses Then
            HideExpired()
            Me.lnkRemoveExpired.Text = "Show All Licenses"
        Else
            LoadLicenses()
            Me.lnkRemoveExpired.Text = "Hide Expired && Superseded Licenses"
        End If
    End Sub

    Private Sub LoadLicenses()
        ' Load License File
        Dim f() As String = ReadLicenseFile()
        ' Parse Keys and load to ListView
        If f.Length > 1 Then
            Me.lvKeys.Items.Clear()
            Dim a() As String
            For i As Integer = 1 To f.Length - 1
                a = f(i).Split(Chr(9))
                ' Only lines with exactly three tab-separated fields are shown. The third field is
                ' the key, and its decoded version and expiry become extra columns.
                If a.Length = 3 Then
                    With lvKeys.Items.Add(a(0))
                        .SubItems.Add(a(1))
                        .SubItems.Add(a(2))
                        Dim k As New KeyInfo
                        k = DecodeKey(a(2))
                        .SubItems.Add(k.Version)
                        .SubItems.Add(k.Expires)
                    End With
                End If
            Next
        End If
    End Sub

    Private Sub HideExpired()
        ' The loop runs over a copied list, so removing items does not disturb the enumeration.
        ' Rows with no expiry are dropped, expiry text starting with "NEV" is kept, and rows with
        ' a past expiry date are dropped.
        For Each lItem As ListViewItem In Me.lvKeys.Items.Cast(Of ListViewItem).ToList()
            Dim k As KeyInfo = DecodeKey(lItem.SubItems(2).Text)
            If IsNothing(k.Expires) Then
                lItem.Remove()
            ElseIf Not k.Expires.StartsWith("NEV", StringComparison.CurrentCultureIgnoreCase) Then
                If DateDiff(DateInterval.Day, Now(), k.ExpiresDate) < 0 Then
                    lItem.Remove()
                End If
            End If
        Next
        ' Keys with the same model and serial are compared in pairs, and the losing row's key text
        ' is blanked instead of removed. This keeps indices stable during the nested loop, and
        ' blanked rows are skipped as later candidates.
        For Each Item1 As ListViewItem In Me.lvKeys.Items
            If Item1.SubItems(2).Text.Length > 0 Then
                Dim kItem1 As KeyInfo = DecodeKey(Item1.SubItems(2).Text)
                For index As Integer = Item1.Index + 1 To Me.lvKeys.Items.Count - 1
                    If lvKeys.Items(index).SubItems(2).Text.Length > 0 Then
                        Dim kitem2 As KeyInfo = DecodeKey(Me.lvKeys.Items(index).SubItems(2).Text)
                        If kitem2.Model = kItem1.Model AndAlso kitem2.Serial = kItem1.Serial Then
                            ' Equal expiry means the higher version wins, and on a tie the later
                            ' row is blanked. Once Item1 is blanked it stops competing.
                            If kitem2.Expires = kItem1.Expires Then
                                If kitem2.Version > kItem1.Version Then
                                    Item1.SubItems(2).Text = ""
                                    Exit For
                                Else
                                    Me.lvKeys.Items(index).SubItems(2).Text = ""
                                End If
                            ElseIf kItem1.Expires.StartsWith("NEV", StringComparison.CurrentCultureIgnoreCase) Then
                                If kItem1.Version >= kitem2.Version Then
                                    Me.lvKeys.Items(index).SubItems(2).Text = ""
                                End If
                            Else
                                If kitem2.Expires.StartsWith("NEV", StringComparison.CurrentCultureIgnoreCase) Then
                                    If kitem2.Version < kItem1.Version Then
                                        Continue For
                                    Else
                                        Item1.SubItems(2).Text = ""
                                        Exit For
                                    End If
                                Else
                                    ' s is Item1's expiry minus Item2's, in days. For example, if
                                    ' Item1 expires in 10 days and Item2 in 30, s is -20. Item2 is
                                    ' then blanked if Item1's version is at least Item2's.
                                    Dim s As Long = DateDiff(DateInterval.Day, kitem2.ExpiresDate, kItem1.ExpiresDate)
                                    If s < 0 Then
                                        If kItem1.Version >= kitem2.Version Then
                                            Me.lvKeys.Items(index).SubItems(2).Text = ""
                                        End If
                                    Else
                                        If kitem2.Version >= kItem1.Version Then
                                            Item1.SubItems(2).Text = ""
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next
        ' The last pass removes every row whose key was blanked above.
        For Each item As ListViewItem In Me.lvKeys.Items.Cast(Of ListViewItem).ToList()
            If item.SubItems(2).Text.Length = 0 Then item.Remove()
        Next
    End Sub

End Class
