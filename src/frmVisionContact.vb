''' <summary>
''' Shows a two-step progress dialog: first contacting a vision data server, then getting a base
''' station list. Callers invoke StepIt with 1 to reset and start step one, with 2 to report step
''' one's result and start step two, and with 3 to report step two's result. Each call shows the
''' form on top and refreshes it at once, so changes appear during blocking work. Each step label's
''' Tag holds its base text, and " ..." marks the running step. Green "P" means pass and red "O"
''' means fail. On load, fonts are sized from Sam.MenuFontSize, with check labels 1.5 times larger.
''' </summary>
Public Class frmVisionContact
    Public Sub StepIt(ByVal StepNumber As Integer, ByVal Pass As Boolean)
        Me.Show()
        Me.TopMost = True
        If StepNumber = 1 Then
            Me.lblCheck1.Text = ""
            Me.lblCheck2.Text = ""
            Me.lblStep1.Enabled = True
            Me.lblStep2.Enabled = False
            Me.lblStep1.Text = Me.lblStep1.Tag.ToString & " ..."
            Me.lblStep2.Text = Me.lblStep2.Tag.ToString
            Me.lblStatus.Text = ""
        ElseIf StepNumber = 2 Then
            Me.lblStep2.Enabled = True
            If Pass = True Then
                Me.lblCheck1.ForeColor = Color.Green
                Me.lblCheck1.Text = "P"
                Me.lblStep1.Text = Me.lblStep1.Tag.ToString
                Me.lblStep2.Text = Me.lblStep2.Tag.ToString & " ..."
            Else
                Me.lblCheck1.ForeColor = Color.Red
                Me.lblCheck1.Text = "O"
                Me.lblStep2.Text = "Vision data server did not respond."
                Me.lblStatus.Text = "Please verify connection settings."
            End If
        ElseIf StepNumber = 3 Then
            Me.lblStep2.Text = Me.lblStep2.Tag.ToString
            If Pass = True Then
                Me.lblCheck2.ForeColor = Color.Green
                Me.lblCheck2.Text = "P"
            Else
                Me.lblCheck2.ForeColor = Color.Red
                Me.lblCheck2.Text = "O"
                Me.lblStatus.Text = "Error returning base station list."
            End If
        End If
        Me.Refresh()
    End Sub
    Private Sub frmVisionContact_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Font = New Font(Me.Font.Name, Sam.MenuFontSize)
        Sam.ResetFontSize(Me)
        Me.lblCheck1.Font = New Font(Me.lblCheck1.Font.Name, CInt(1.5 * Sam.MenuFontSize))
        Me.lblCheck2.Font = New Font(Me.lblCheck2.Font.Name, CInt(1.5 * Sam.MenuFontSize))
    End Sub
End Class
