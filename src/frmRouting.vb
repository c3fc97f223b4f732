''' <summary>
''' Fills three labels with numbered instructions for a perimeter drive, a targeted route and
''' sending directions to a phone, then opens a Google Maps directions URL when OK is clicked. With
''' chkAddCenter checked, the current map center from Sam is added as a driving origin.
''' </summary>
Public Class frmRouting

    ''' <summary>
    ''' Each label's text is built by appending CRLF-terminated lines to ss, which is reassigned
    ''' rather than appended to before each new label.
    ''' </summary>
    Private Sub frmRouting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ss As String = ""

        ss = "1. Right-click on the location where you want to start driving and select 'Directions from here'." & vbCrLf
        ss += "2. Add points to surround the area of interest by right-clicking and selecting 'Directions to here' or 'Add destination'." & vbCrLf
        ss += "3. Click and drag the location markers (white circles) to adjust as desired." & vbCrLf
        ss += "4. Each location will be a destination. Add as few as possible to get the desired path." & vbCrLf
        ss += "5. While driving, you will 'continue' driving on your phone to move past each intermediate destination."
        lblPerimeterDrive.Text = ss

        ss = "1. Right-click on the location where you want to start driving and select 'Directions from here'." & vbCrLf
        ss += "2. Right-click on the destination and select 'Directions to here'." & vbCrLf
        ss += "3. Click and drag the location markers (white circles) to adjust as desired." & vbCrLf
        lblTargetedRoute.Text = ss


        ss = "1. To send directions to your phone, you must be logged into a Google account." & vbCrLf
        ss += "2. The phone you are targeting must also be on the same account and logged in." & vbCrLf
        ss += "3. Look for the link in the direcions panel labeled 'Send Direcions to your phone'." & vbCrLf
        ss += "4. Click this link and select the output device (phone) you want to target." & vbCrLf
        ss += "5. A notification will appear on your phone containing the drive route." & vbCrLf
        ss += "6. Click the notification to open the Google Maps app with the drive route you sent."
        lblSendToPhone.Text = ss
    End Sub

    Private Sub bttnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnOk.Click
        ' Unchecked, the bare directions page opens with no origin preset.
        Dim ss As String = "https://www.google.com/maps/dir/"
        If chkAddCenter.Checked Then
            ' F6 with the invariant culture always writes a period decimal and six places, e.g.
            ' 45.5 becomes "45.500000", so the comma stays the only lat,lng separator in any
            ' locale.
            Dim Origin As String = Sam.MapLatitiude.ToString("F6", Globalization.CultureInfo.InvariantCulture) & "," & Sam.MapLongitude.ToString("F6", Globalization.CultureInfo.InvariantCulture)
            ss += "?api=1&origin=" & Origin & "&travelmode=driving"
        End If

        ' A URL passed to Process.Start relies on shell execution to open in the default browser.
        System.Diagnostics.Process.Start(ss)
    End Sub

End Class
