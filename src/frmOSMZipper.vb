''' <summary>
''' Asks for a country and a city. OK copies both text boxes into the public fields before closing,
''' while Cancel leaves them unchanged (empty on a new form); the font is rescaled on load.
''' </summary>
Public Class frmOSMZipper
    Public Country As String = ""
    Public City As String = ""

    Private Sub bttnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnOk.Click
        Country = txtCountry.Text
        City = txtCity.Text

        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub bttnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmOSMZipper_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Font = New Font(Me.Font.Name, Sam.MenuFontSize)
        ResetFontSize(Me)
    End Sub

End Class
