''' <summary>
''' Lets the user pick exactly one row from ListView1, sizing the columns to the form on load. OK
''' copies the selected row's text into the public Filename and closes with OK, so callers read
''' Filename only after an OK result; Cancel leaves it unchanged.
''' </summary>
Public Class frmSetupSelect

    Public Filename As String = ""

    Private Sub frmSetupSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All these forms are done in code because the designer screws up the fonts
        Me.Font = New Font(Me.Font.Name, Sam.MenuFontSize)
        Sam.ResetFontSize(Me)
        ' Splits client width minus 20 as 44/20/36 percent, e.g. 520 gives 220, 100 and 180.
        colFilename.Width = 0.44 * (Me.ClientSize.Width - 20)
        colSize.Width = 0.2 * (Me.ClientSize.Width - 20)
        colDate.Width = 0.36 * (Me.ClientSize.Width - 20)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Enable the bttnOk button
        bttnOK.Enabled = (ListView1.SelectedItems.Count = 1)
    End Sub

    Private Sub bttnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnOK.Click
        ' Get the selected filename
        If ListView1.SelectedItems.Count = 1 Then
            ' Guard keeps Filename unchanged if the selection vanished before the click.
            Filename = ListView1.SelectedItems(0).Text
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub bttnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
