Partial Class Measuring
	Inherits System.Windows.Forms.Form

	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub


	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents BreakButton As System.Windows.Forms.Button
	Friend WithEvents InfoLabel As System.Windows.Forms.Label
	Friend WithEvents MeasurementLabel As System.Windows.Forms.Label
	Friend WithEvents SignalLabel As System.Windows.Forms.Label
	Friend WithEvents IterationLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Measuring))
        Me.InfoLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.BreakButton = New System.Windows.Forms.Button
        Me.MeasurementLabel = New System.Windows.Forms.Label
        Me.SignalLabel = New System.Windows.Forms.Label
        Me.IterationLabel = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'InfoLabel
        '
        Me.InfoLabel.Location = New System.Drawing.Point(12, 56)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(260, 80)
        Me.InfoLabel.TabIndex = 3
        Me.InfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.InfoLabel.Visible = False
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Measuring"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BreakButton
        '
        Me.BreakButton.Location = New System.Drawing.Point(12, 160)
        Me.BreakButton.Name = "BreakButton"
        Me.BreakButton.Size = New System.Drawing.Size(260, 23)
        Me.BreakButton.TabIndex = 4
        Me.BreakButton.Text = "Cancel"
        '
        'MeasurementLabel
        '
        Me.MeasurementLabel.Location = New System.Drawing.Point(12, 64)
        Me.MeasurementLabel.Name = "MeasurementLabel"
        Me.MeasurementLabel.Size = New System.Drawing.Size(260, 20)
        Me.MeasurementLabel.TabIndex = 5
        Me.MeasurementLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.MeasurementLabel.Visible = False
        '
        'SignalLabel
        '
        Me.SignalLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SignalLabel.Location = New System.Drawing.Point(12, 88)
        Me.SignalLabel.Name = "SignalLabel"
        Me.SignalLabel.Size = New System.Drawing.Size(260, 20)
        Me.SignalLabel.TabIndex = 6
        Me.SignalLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SignalLabel.Visible = False
        '
        'IterationLabel
        '
        Me.IterationLabel.Location = New System.Drawing.Point(12, 108)
        Me.IterationLabel.Name = "IterationLabel"
        Me.IterationLabel.Size = New System.Drawing.Size(260, 20)
        Me.IterationLabel.TabIndex = 7
        Me.IterationLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.IterationLabel.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 144)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(260, 10)
        Me.ProgressBar1.TabIndex = 8
        Me.ProgressBar1.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'Measuring
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(284, 189)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.IterationLabel)
        Me.Controls.Add(Me.SignalLabel)
        Me.Controls.Add(Me.MeasurementLabel)
        Me.Controls.Add(Me.BreakButton)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Measuring"
        Me.Opacity = 0.9
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
