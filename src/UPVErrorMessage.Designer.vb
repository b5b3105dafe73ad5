Partial Class UPVErrorMessage
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CommandTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MessageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AbortButton1 As System.Windows.Forms.Button
    Friend WithEvents ContinueButton As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.CommandTextBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.MessageTextBox = New System.Windows.Forms.TextBox
        Me.AbortButton1 = New System.Windows.Forms.Button
        Me.ContinueButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(360, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Command"
        '
        'CommandTextBox
        '
        Me.CommandTextBox.Location = New System.Drawing.Point(12, 30)
        Me.CommandTextBox.Name = "CommandTextBox"
        Me.CommandTextBox.ReadOnly = True
        Me.CommandTextBox.Size = New System.Drawing.Size(360, 20)
        Me.CommandTextBox.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(360, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Error"
        '
        'MessageTextBox
        '
        Me.MessageTextBox.Location = New System.Drawing.Point(12, 78)
        Me.MessageTextBox.Multiline = True
        Me.MessageTextBox.Name = "MessageTextBox"
        Me.MessageTextBox.ReadOnly = True
        Me.MessageTextBox.Size = New System.Drawing.Size(360, 60)
        Me.MessageTextBox.TabIndex = 3
        '
        'AbortButton1
        '
        Me.AbortButton1.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.AbortButton1.Location = New System.Drawing.Point(216, 150)
        Me.AbortButton1.Name = "AbortButton1"
        Me.AbortButton1.Size = New System.Drawing.Size(75, 23)
        Me.AbortButton1.TabIndex = 5
        Me.AbortButton1.Text = "Abort"
        '
        'ContinueButton
        '
        Me.ContinueButton.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.ContinueButton.Location = New System.Drawing.Point(297, 150)
        Me.ContinueButton.Name = "ContinueButton"
        Me.ContinueButton.Size = New System.Drawing.Size(75, 23)
        Me.ContinueButton.TabIndex = 4
        Me.ContinueButton.Text = "Continue"
        '
        'UPVErrorMessage
        '
        Me.AcceptButton = Me.ContinueButton
        Me.CancelButton = Me.AbortButton1
        Me.ClientSize = New System.Drawing.Size(384, 185)
        Me.Controls.Add(Me.ContinueButton)
        Me.Controls.Add(Me.AbortButton1)
        Me.Controls.Add(Me.MessageTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CommandTextBox)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UPVErrorMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "UPV SCPI Error"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
