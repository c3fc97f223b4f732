' Squelch entry dialog whose text box is kept in step with a track bar that stores the value in
' tenths. Keystrokes are filtered while typing, scrolling writes the bar back as text, and leaving
' the box parses, clamps and moves the bar, showing a message on clamping or bad input.
Imports System.Windows.Forms

Public Class frmSquelch

    Private Sub txtSquelch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSquelch.KeyPress

        ' Digits and backspace pass. A minus passes only at the start, and a separator only if
        ' none exists or all text is selected. Enter closes the dialog as Yes; other keys are
        ' swallowed.
        If Not IsNumeric(e.KeyChar) AndAlso e.KeyChar <> vbBack Then
            If (e.KeyChar <> "-" OrElse txtSquelch.SelectionStart <> 0) Then
                If e.KeyChar = Sam.SystemDot Then
                    If txtSquelch.SelectionLength <> txtSquelch.Text.Length Then
                        e.Handled = txtSquelch.Text.Contains(Sam.SystemDot)
                    End If
                Else
                    If e.KeyChar = ChrW(Keys.Enter) Then
                        Me.DialogResult = DialogResult.Yes
                        e.Handled = True
                    Else
                        e.Handled = True
                    End If
                End If
            End If
        End If


    End Sub

    Private Sub frmSquelch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'SAM-675
        Me.Font = New Font(Me.Font.Name, Sam.MenuFontSize)
        Sam.ResetFontSize(Me)
    End Sub

    Private Sub TrackBar_Scroll(sender As Object, e As EventArgs) Handles TrackBar.Scroll

        ' The bar holds tenths, so a value of 37 shows as "3.7".
        txtSquelch.Text = (TrackBar.Value / 10.0).ToString("F1")
    End Sub

    Private Sub txtSquelch_LostFocus(sender As Object, e As EventArgs) Handles txtSquelch.LostFocus
        Dim SquelchInput As Single = 0
        Dim msg As String = ""

        If Single.TryParse(txtSquelch.Text, SquelchInput) Then

            If SquelchInput < (TrackBar.Minimum / 10.0) Then
                txtSquelch.Text = (TrackBar.Minimum / 10.0).ToString("F2")
                TrackBar.Value = TrackBar.Minimum
                msg = String.Format("Value set below minimum allowed. ({0:F2} {1})", (TrackBar.Minimum / 10.0), Label1.Text)
            ElseIf SquelchInput > (TrackBar.Maximum / 10.0) Then
                txtSquelch.Text = (TrackBar.Maximum / 10.0).ToString("F2")
                TrackBar.Value = TrackBar.Maximum
                msg = String.Format("Value set above maximum allowed. ({0:F2} {1})", (TrackBar.Maximum / 10.0), Label1.Text)
            Else
                ' An in-range entry moves the bar to the nearest tenth: 12.34 gives CInt(123.4) =
                ' 123, while the typed text stays unchanged.
                TrackBar.Value = CInt(SquelchInput * 10)
            End If

        Else
            msg = "Could not parse input value.  It must be a number."
        End If

        If msg.Length > 0 Then

            MsgBox(msg, MsgBoxStyle.Information)
        End If

    End Sub

End Class
