<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RepairFile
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

    Friend WithEvents FileLabel As System.Windows.Forms.Label
    Friend WithEvents ApplyToAllCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents YesButton As System.Windows.Forms.Button
    Friend WithEvents NoButton As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FileLabel = New System.Windows.Forms.Label
        Me.ApplyToAllCheckBox = New System.Windows.Forms.CheckBox
        Me.YesButton = New System.Windows.Forms.Button
        Me.NoButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'FileLabel
        '
        Me.FileLabel.Location = New System.Drawing.Point(12, 12)
        Me.FileLabel.Name = "FileLabel"
        Me.FileLabel.Size = New System.Drawing.Size(340, 44)
        Me.FileLabel.TabIndex = 0
        '
        'ApplyToAllCheckBox
        '
        Me.ApplyToAllCheckBox.Location = New System.Drawing.Point(12, 62)
        Me.ApplyToAllCheckBox.Name = "ApplyToAllCheckBox"
        Me.ApplyToAllCheckBox.Size = New System.Drawing.Size(180, 20)
        Me.ApplyToAllCheckBox.TabIndex = 1
        Me.ApplyToAllCheckBox.Text = "Apply to all files"
        '
        'YesButton
        '
        Me.YesButton.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.YesButton.Location = New System.Drawing.Point(196, 90)
        Me.YesButton.Name = "YesButton"
        Me.YesButton.Size = New System.Drawing.Size(75, 23)
        Me.YesButton.TabIndex = 2
        Me.YesButton.Text = "Yes"
        '
        'NoButton
        '
        Me.NoButton.DialogResult = System.Windows.Forms.DialogResult.No
        Me.NoButton.Location = New System.Drawing.Point(277, 90)
        Me.NoButton.Name = "NoButton"
        Me.NoButton.Size = New System.Drawing.Size(75, 23)
        Me.NoButton.TabIndex = 3
        Me.NoButton.Text = "No"
        '
        'RepairFile
        '
        Me.AcceptButton = Me.YesButton
        Me.CancelButton = Me.NoButton
        Me.ClientSize = New System.Drawing.Size(364, 125)
        Me.Controls.Add(Me.NoButton)
        Me.Controls.Add(Me.YesButton)
        Me.Controls.Add(Me.ApplyToAllCheckBox)
        Me.Controls.Add(Me.FileLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RepairFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Working Directory"
        Me.ResumeLayout(False)

    End Sub

End Class
