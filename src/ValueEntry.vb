''' <summary>
''' Asks for one number under a heading. OK accepts it only when it reads as a number.
''' </summary>
Public Class ValueEntry

    Public Property HeadingText() As String
        Get
            Return HeadingLabel.Text
        End Get
        Set(ByVal Value As String)
            HeadingLabel.Text = Value
        End Set
    End Property

    Public Property Value() As Double
        Get
            Return Val(ValueTextBox.Text)
        End Get
        Set(ByVal Value As Double)
            ValueTextBox.Text = Value.ToString
        End Set
    End Property

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Val reads "." as the decimal point, the same as the calibration files.
        If IsNumeric(ValueTextBox.Text) Then
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Enter a number.", HeadingText, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

End Class
