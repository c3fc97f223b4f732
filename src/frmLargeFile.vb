''' <summary>
''' Holds a read ratio and shows its reciprocal as a whole percent in a label.
''' </summary>
Public Class frmLargeFile

    Dim dblPercent As Double = 1
    Friend Property ReadPercent() As Double
        Get
            Return dblPercent
        End Get
        Set(ByVal value As Double)
            dblPercent = value
            ' For example, 4 shows 25%.
            Label1.Text = Label1.Text.Replace("%n%", FormatPercent(1 / value, 0))
        End Set
    End Property

End Class
