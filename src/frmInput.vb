''' <summary>
''' Dialog that asks for one line of text: Description and Prompt fill the labels, Value seeds and
''' reads the entry box, and loading scales the font and centers the dialog over frmVision.
''' </summary>
Public Class FrmInput
    Private _text As String

    Friend WriteOnly Property Description() As String
        Set(ByVal value As String)
            lblInstruct.Text = value
        End Set
    End Property
    Friend WriteOnly Property Prompt() As String
        Set(ByVal value As String)
            lblPrompt.Text = value
            ' The entry box starts 12 pixels right of the prompt and stretches to 10 pixels short
            ' of the client edge, so a longer prompt narrows it.
            txtEntry.Left = lblPrompt.Left + lblPrompt.Width + 12
            txtEntry.Width = Me.ClientRectangle.Width - txtEntry.Left - 10
        End Set
    End Property
    Friend Property Value() As String
        Get
            Return txtEntry.Text
        End Get
        Set(ByVal value As String)
            txtEntry.Text = value
            txtEntry.SelectAll()
        End Set
    End Property

    Private Sub FrmInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Font = New Font(Me.Font.Name, CSng(Sam.MenuFontSize))
        Sam.ResetFontSize(Me)
        pctrIcon.Size = New Size(64, 64)
        lblInstruct.Left = pctrIcon.Width + 2 * pctrIcon.Left
        lblPrompt.Left = lblInstruct.Left
        ' This vertically centers the entry box on the prompt label.
        txtEntry.Top = lblPrompt.Top + (lblPrompt.Height - txtEntry.Height) \ 2
        Me.Left = My.Forms.frmVision.Left + (My.Forms.frmVision.Width - Me.Width) \ 2
        Me.Top = My.Forms.frmVision.Top + (My.Forms.frmVision.Height - Me.Height) \ 2
    End Sub
End Class
