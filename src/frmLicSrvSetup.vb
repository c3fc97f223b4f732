''' <summary>
''' License server setup dialog that scales its font to the shared menu size on load and shows
''' connection instructions. Pressing Escape cancels and closes it. The port box accepts only digits
''' and Backspace.
''' </summary>
Public Class frmLicSrvSetup
    Private Sub frmLicSrvSetup_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ChrW(Keys.Escape) Then
            Me.DialogResult = DialogResult.Cancel
        End If

    End Sub

    Private Sub frmLicSrvSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Font = New System.Drawing.Font(Me.Font.Name, MenuFontSize)
        ResetFontSize(Me)

        'Input instruction:
        Dim instruct As String = "In order to use a floating network licenses, you must connect to the MX280007A License Server."
        lblInstruct.Text = instruct
    End Sub

    Private Sub txtPortNumber_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtPortNumber.KeyPress
        ' Any other key is swallowed by marking the event handled.
        If Not IsNumeric(e.KeyChar) AndAlso e.KeyChar <> ControlChars.Back Then
            e.Handled = True
        End If
    End Sub
End Class
