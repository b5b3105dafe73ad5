''' <summary>
''' Status window for a running measurement, with either one info line or up to three measurement,
''' signal and iteration lines, a timed progress bar and a break button. Setting InfoText hides the
''' other lines, and setting any of them hides the info line, so the last setter decides the mode.
''' The break button only raises BreakMeasurement; the owner decides what stopping means.
''' </summary>
Public Class Measuring

#Region "Aufgabenstellung"

    ' Objekt Measuring
    ' Bezeichner: /

    ' Letzte Bearbeitung: 11.2.2009
    ' Version: 1.0.0.0

#End Region

#Region "Interne (private) Typen, Variablen und Konstanten"

	Dim _SequenceControl As Boolean = False	' Steuerung zur einmaligen Ausführung der Sequence 
	Private _MeasurementDuration As Double
	''' <summary>
	''' Environment.TickCount at StartProgressBar; each timer tick measures elapsed milliseconds
	''' from this value.
	''' </summary>
	Private StartInstance As Int64  ' Ticks bei Start des ProgressBars

#End Region

#Region "Allgemeine Funktionen und Prozeduren"

	Public Sub New()

		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

	End Sub


	Public Event BreakMeasurement()

	Property InfoText() As String
		Get
			Return InfoLabel.Text
		End Get
		Set(ByVal Value As String)
			InfoLabel.Text() = Value
			' Info mode hides all three measurement lines; the info line shows only when the new
			' text is not empty.
			MeasurementLabel.Visible = False
			SignalLabel.Visible = False
			IterationLabel.Visible = False
			InfoLabel.Visible = (Value <> String.Empty)
		End Set
	End Property

	Property MeasurementText() As String
		Get
			Return MeasurementLabel.Text
		End Get
		Set(ByVal Value As String)
			MeasurementLabel.Text() = Value
			' Measurement mode; the signal and iteration lines keep their current visibility.
			InfoLabel.Visible = False
			MeasurementLabel.Visible = (Value <> String.Empty)
		End Set
	End Property

    Property SignalText() As String
        Get
            Return SignalLabel.Text
        End Get
        Set(ByVal Value As String)
            SignalLabel.Text() = Value
            InfoLabel.Visible = False

            SignalLabel.Visible = (Value <> String.Empty)
        End Set
    End Property


	Property IterationText() As String
		Get
			Return IterationLabel.Text
		End Get
		Set(ByVal Value As String)
			IterationLabel.Text() = Value
			InfoLabel.Visible = False

			IterationLabel.Visible = (Value <> String.Empty)
		End Set
	End Property

	Property MeasurementDuration() As Double
		Get
			Return _MeasurementDuration
		End Get
		Set(ByVal Value As Double)
			_MeasurementDuration = Value
		End Set
	End Property

	Property BreakButtonVisible() As Boolean
		Get
			Return BreakButton.Visible
		End Get
		Set(ByVal Value As Boolean)
			BreakButton.Visible = Value
		End Set
	End Property

	Public Sub StartProgressBar()
		Timer1.Start()
		' Set MeasurementDuration before calling, because each tick divides by it.
		StartInstance = Environment.TickCount
		ProgressBar1.Value = 0
		ProgressBar1.Visible = True
	End Sub


	Private Sub BreakButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BreakButton.Click

		RaiseEvent BreakMeasurement()

	End Sub

	Property HeaderText() As String
		Get
			Return Label1.Text
		End Get
		Set(ByVal Value As String)
			Label1.Text = Value
		End Set
	End Property

	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		If Me.Visible = True Then
			' The bar reaches 100 after MeasurementDuration × 1000 ms. Example: duration 5, after
			' 2500 ms gives 2500 / 50 = 50.
			Dim NewProgressValue As Integer = CInt((Environment.TickCount - StartInstance) / (10.0 * _MeasurementDuration))

			If NewProgressValue < 100 Then
				ProgressBar1.Value = NewProgressValue
				Application.DoEvents()
			Else
				' At 100 or more the bar resets and hides and the timer stops until
				' StartProgressBar runs again.
				ProgressBar1.Value = 0
				ProgressBar1.Visible = False
				Timer1.Stop()
			End If
		Else
			' Hidden window: the timer stops and the bar is left as it is.
			Timer1.Stop()
		End If

	End Sub

#End Region

End Class
