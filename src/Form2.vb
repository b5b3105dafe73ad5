''' <summary>
''' Asks for one line of text; the caption says what is asked for.
''' </summary>
Public Class Form2

    Public Property Textstring() As String
        Get
            Return InputTextBox.Text
        End Get
        Set(ByVal Value As String)
            InputTextBox.Text = Value
        End Set
    End Property

End Class
