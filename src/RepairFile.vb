''' <summary>
''' Asks whether a working file that differs from the installed copy is to be restored. Yes restores
''' it; ApplyToAll extends the answer to every other file.
''' </summary>
Public Class RepairFile

    Private _FileName As String = String.Empty

    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal Value As String)
            _FileName = Value
            FileLabel.Text = "'" & Value & "' differs from the installed version." & vbCrLf & "Restore the installed version?"
        End Set
    End Property

    Public ReadOnly Property ApplyToAll() As Boolean
        Get
            Return ApplyToAllCheckBox.Checked
        End Get
    End Property

End Class
