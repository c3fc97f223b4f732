''' <summary>
''' Shows a custom message box modelled on MsgBox: the caller sets Style, Title and Message, shows
''' the form modally, then reads Result. Style splits its value into an icon part that picks an
''' image and a button part that decides which buttons are visible. Message sizes the form around
''' the label and places the buttons. Load applies the font, places the label, runs the Message
''' layout again and centres the form over frmVision. Every button click records its own
''' MsgBoxResult but sets DialogResult to OK, so only Result tells which button was pressed.
''' </summary>
Public Class FrmMsgBox

#Region "Declarations"

    ''' <summary>
    ''' Holds the button the user clicked; if the form closes without a click, it keeps its default
    ''' value.
    ''' </summary>
    Private _Result As MsgBoxResult
    ''' <summary>
    ''' Low four bits of the last Style value, compared against the MsgBoxStyle button codes by both
    ''' the Style and Message setters.
    ''' </summary>
    Private Buttons As Integer

#End Region

    Friend ReadOnly Property Result() As MsgBoxResult
        Get
            Return _Result
        End Get
    End Property

    Friend WriteOnly Property Title() As String
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Friend WriteOnly Property Message() As String
        Set(ByVal value As String)
            lblMessage.Text = value

            ' The outer width minus the client width is the border; adding the label's right edge
            ' and a 16 pixel margin makes the client area end 16 pixels past the label, e.g.
            ' border 16, label at 88 with width 200 gives 16 + 288 + 16 = 320.
            Width = Me.Width - ClientSize.Width + lblMessage.Left + lblMessage.Width + 16
            ' Leaves room below the label for one row of buttons plus a 20 pixel margin.
            Height = Me.Height - ClientSize.Height + bttnCancel.Height + lblMessage.Top + lblMessage.Height + 20

            ' Puts all buttons on one row, 6 pixels above the client bottom.
            bttnCancel.Top = ClientSize.Height - bttnCancel.Height - 6
            bttnNo.Top = bttnCancel.Top
            bttnOk.Top = bttnCancel.Top
            bttnRetry.Top = bttnCancel.Top
            bttnYes.Top = bttnCancel.Top

            Dim Position As Integer

            ' Buttons are packed right to left from the label's right edge; Position moves only
            ' past visible ones, so hidden buttons share a slot. This reads Buttons, so Style must
            ' be set before Message. Load lays the message out again once its font is set.
            Position = lblMessage.Left + lblMessage.Width - bttnCancel.Width
            bttnCancel.Left = Position
            If Buttons = MsgBoxStyle.OkCancel Or Buttons = MsgBoxStyle.YesNoCancel Or Buttons = MsgBoxStyle.RetryCancel Then
                Position -= bttnCancel.Width + 4
            End If

            ' With YesNo, the hidden Cancel does not advance Position, so No takes the rightmost
            ' slot; the hidden OK and Retry then share the next slot with Yes, which sits one No
            ' width plus 4 pixels further left.
            bttnNo.Left = Position
            If Buttons = MsgBoxStyle.YesNo Or Buttons = MsgBoxStyle.YesNoCancel Then
                Position -= bttnNo.Width + 4
            End If

            bttnOk.Left = Position
            If Buttons = MsgBoxStyle.OkOnly Or Buttons = MsgBoxStyle.OkCancel Then
                Position -= bttnOk.Width + 4
            End If

            bttnRetry.Left = Position
            If Buttons = MsgBoxStyle.RetryCancel Then
                Position -= bttnRetry.Width + 4
            End If

            bttnYes.Left = Position
            If Buttons = MsgBoxStyle.YesNo Or Buttons = MsgBoxStyle.YesNoCancel Then
                Position -= bttnYes.Width + 4
            End If

            ' Did anything go wrong?
            If Position < 30 Then
                ' Moving everything by Position - 20 puts the next free slot at 20; for Position =
                ' -50 the form widens by 70 and every button shifts 70 pixels right.
                Me.Width -= Position - 20
                bttnCancel.Left -= Position - 20
                bttnNo.Left -= Position - 20
                bttnOk.Left -= Position - 20
                bttnRetry.Left -= Position - 20
                bttnYes.Left -= Position - 20
            End If
        End Set
    End Property

    Friend WriteOnly Property Style() As Integer
        Set(ByVal value As Integer)
            Dim Icon As Integer

            ' The mask &HF0 keeps the icon bits and &HF keeps the button bits, and higher bits are
            ' ignored; YesNo (4) Or Question (32) = 36 gives Icon 32 and Buttons 4.
            Icon = (value And &HF0)
            Buttons = (value And &HF)

            ' Assign an icon.
            Select Case Icon
                Case MsgBoxStyle.Information
                    pctrLogo.BackgroundImage = ImageList.Images(2)
                Case MsgBoxStyle.Exclamation
                    pctrLogo.BackgroundImage = ImageList.Images(1)
                Case MsgBoxStyle.Question
                    pctrLogo.BackgroundImage = ImageList.Images(3)
                Case MsgBoxStyle.Critical
                    pctrLogo.BackgroundImage = ImageList.Images(0)
                Case Else ' No icon
                    ' Unmatched icon bits use the same image index as Information.
                    pctrLogo.BackgroundImage = ImageList.Images(2)
            End Select

            ' Assign buttons.
            If Buttons = MsgBoxStyle.OkOnly Then
                ' OK button only.
                bttnOk.Visible = True
                bttnCancel.Visible = False
                bttnNo.Visible = False
                bttnYes.Visible = False
                bttnRetry.Visible = False
                bttnOk.Left = bttnCancel.Left
            ElseIf Buttons = MsgBoxStyle.OkCancel Then
                ' OK and Cancel buttons.
                bttnOk.Visible = True
                bttnCancel.Visible = True
                bttnNo.Visible = False
                bttnYes.Visible = False
                bttnRetry.Visible = False
                bttnOk.Left = bttnNo.Left
            ElseIf Buttons = MsgBoxStyle.YesNo Then
                ' Yes and No buttons.
                bttnOk.Visible = False
                bttnCancel.Visible = False
                bttnNo.Visible = True
                bttnYes.Visible = True
                bttnRetry.Visible = False
                bttnYes.Left = bttnNo.Left
                bttnNo.Left = bttnCancel.Left
            ElseIf Buttons = MsgBoxStyle.YesNoCancel Then
                ' Yes, No, and Cancel buttons.
                bttnOk.Visible = False
                bttnCancel.Visible = True
                bttnNo.Visible = True
                bttnYes.Visible = True
                bttnRetry.Visible = False
            ElseIf Buttons = MsgBoxStyle.RetryCancel Then
                ' Retry and Cancel buttons.
                bttnOk.Visible = False
                bttnCancel.Visible = True
                bttnNo.Visible = False
                bttnYes.Visible = False
                bttnRetry.Visible = True
                bttnRetry.Left = bttnNo.Left
            Else
                ' Unknown.
                bttnOk.Visible = True
                ' Unrecognised button codes show OK alone; Message advances no slot for them, so
                ' OK lands at the rightmost position.
                bttnCancel.Visible = False
                bttnNo.Visible = False
                bttnYes.Visible = False
                bttnRetry.Visible = False
                bttnOk.Left = bttnCancel.Left
            End If

        End Set
    End Property

    Private Sub FrmMsgBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set font properties.
        Me.Font = New Font(Me.Font.Name, Sam.MenuFontSize)
        Sam.ResetFontSize(Me)

        ' Constants.
        pctrLogo.Size = New Size(64, 64)
        ' Gives the label the same gap from the 64 pixel picture as the picture has from the
        ' form's left edge; a picture at 12 gives a label at 64 + 24 = 88.
        lblMessage.Left = pctrLogo.Width + 2 * pctrLogo.Left
        ' Assigning the text back to itself reruns the Message layout with the new font and label
        ' position.
        Message = lblMessage.Text

        ' Integer division centres the form over frmVision, even if that places it partly off
        ' screen.
        Me.Left = (frmVision.Left + (frmVision.Width - Me.Width) \ 2)
        Me.Top = (frmVision.Top + (frmVision.Height - Me.Height) \ 2)

    End Sub

    Private Sub bttnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnOk.Click
        ' DialogResult is set to OK for every button, closing the modal form; callers must read
        ' Result to tell the buttons apart.
        _Result = MsgBoxResult.Ok

        ' Close
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub bttnRetry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnRetry.Click
        _Result = MsgBoxResult.Retry

        ' Close
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub bttnYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnYes.Click
        _Result = MsgBoxResult.Yes

        ' Close
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub bttnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnNo.Click
        _Result = MsgBoxResult.No

        ' Close
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub bttnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bttnCancel.Click
        _Result = MsgBoxResult.Cancel

        ' Close
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
