''' <summary>
''' Shows an instrument error together with the command that caused it. Abort stops the run;
''' Continue goes on with the next command.
''' </summary>
Public Class UPVErrorMessage

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal Instrument As String)
        Me.New()
        Text = Instrument & " SCPI Error"
    End Sub

    Public Property CommandText() As String
        Get
            Return CommandTextBox.Text
        End Get
        Set(ByVal Value As String)
            CommandTextBox.Text = Value
        End Set
    End Property

    Public Property MessageText() As String
        Get
            Return MessageTextBox.Text
        End Get
        Set(ByVal Value As String)
            MessageTextBox.Text = Value
        End Set
    End Property

End Class
