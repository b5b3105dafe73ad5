' Shared coordinator for measurements. It owns the single Measuring status window, the break flag
' and the CMW interface, and it turns status, error, progress and trace messages into shared
' events and log files under WorkingDir. UPVCommand and UPVQuery show an error dialog whose Abort
' answer sets the break flag, as the status window's break button does; long-running code polls
' the flag through BreakMeasurement, and EndMeasuring clears it. Most methods call
' Application.DoEvents so queued UI messages, including break clicks, are handled during long
' operations.
Imports System.Threading
#Region "Aufgabenstellung"

' Objekt ProgramMonitoring
' Bezeichner:

' Aufgabe des Objektes:
' Globales Objekt zur Steuerung und Überwachung des Programms

' Letzte Bearbeitung: 25.Jan 2008
' Version: 1.0.0.0

#End Region


Public Class ProgramMonitoring

#Region "Interne (private) Typen, Variablen und Konstanten"
	Private Shared _CurrentStatus As CompletionCode = CompletionCode.Idle
	Private Shared _WorkingDir As String
	''' <summary>
	''' WithEvents lets _MeasureBox_BreakMeasurement receive this window's break button.
	''' </summary>
	Private Shared WithEvents _MeasureBox As New Measuring
	''' <summary>
	''' Set by the break button or by an Abort answer in the UPV error dialog, and cleared only by
	''' EndMeasuring.
	''' </summary>
	Private Shared _BreakMeasurement As Boolean = False
	Private Shared _CMWInterface As New ExternalControl("CMW")

#End Region

#Region "Öffentliche Typen und Konstanten"

	Public Shadows Const NaN As Double = 3.402823466385E+38 '&H7F7FFFFF&

	' Für Maßnamen
	Public Enum ChannelLinking
		LeftChannel
		RightChannel
		BothChannels
	End Enum

	Public Enum RANDescription
		Undefined
		GSM
		WCDMA
		CDMA2000
		VoLTE
	End Enum

	Public Enum CodecBandwidth
		Undefined
		Narrowband
		Wideband
		Superwideband
		Fullband
	End Enum


    Public Enum PathDescription
        Sending
        Receiving
        SendingAndReceiving
        NetworkLoop
        MobileLoop
        Sidetone
        BinauralDifference
    End Enum

	Public Enum EvaluationMode
		POLQA_SWB = 0

		POLQA_NB = 1

		PESQ_WB = 2

		PESQ_NB = 3
	End Enum

	Public Enum Channels
		Off
		Channel1
		Channel2
		Channel2is1
		Channel1and2
	End Enum

	Public Enum CompletionCode
		Idle
		Running
		ErrorOccurred
		Completed
		Aborted
		Timeout
		WaitingForTrigger
	End Enum

	Public Delegate Sub ProgressBarStateChangedEventHandler(ByVal State As Double)
	Public Shared Event ProgressBarStateChanged As ProgressBarStateChangedEventHandler


    Public Delegate Sub StatusChangedEventHandler(ByVal StatusString As String)
    Public Shared Event StatusChanged As StatusChangedEventHandler


    Public Delegate Sub ErrorChangedEventHandler(ByVal ErrorString As String)
    Public Shared Event ErrorChanged As ErrorChangedEventHandler


    Public Delegate Sub TraceAppendedEventHandler(ByVal TraceString As String)
    Public Shared Event TraceAppended As TraceAppendedEventHandler

#End Region

#Region "Öffentliche Prozeduren und Funktionen, Konstruktor"

    Public Sub New()
	End Sub

#End Region

#Region "Allgemeine Funktionen und Prozeduren"
    ''' <summary>
    ''' Waits at least DelayTime milliseconds in 50 ms steps and pumps UI messages after each step,
    ''' so it can overshoot by up to one step.
    ''' </summary>
    Public Shared Sub Sleep(ByVal DelayTime As Int64)
        Dim StartInstance As Stopwatch = Stopwatch.StartNew()
        Do
            Thread.Sleep(50)
            Application.DoEvents()
            ' Delay
        Loop While StartInstance.ElapsedMilliseconds <= (DelayTime)
        ' Warteschleife

    End Sub

	''' <summary>
	''' Resets the break flag, so the next measurement starts unbroken.
	''' </summary>
	Public Shared Sub EndMeasuring()
		UPVRemote.EndSweep()
		MeasureBox.Hide()
		_BreakMeasurement = False
	End Sub

	''' <summary>
	''' An exception thrown by a StatusChanged handler goes to the trace log and does not reach the
	''' caller.
	''' </summary>
	Public Shared Sub WriteStatus(ByVal MyStatus As CompletionCode)

		Try
			_CurrentStatus = MyStatus

			Select Case MyStatus
				Case CompletionCode.Aborted
                    RaiseEvent StatusChanged("Aborted")
				Case CompletionCode.Completed
                    RaiseEvent StatusChanged("Completed")
				Case CompletionCode.ErrorOccurred
                    RaiseEvent StatusChanged("Error")
				Case CompletionCode.Idle
                    RaiseEvent StatusChanged("Idle")
				Case CompletionCode.Running
                    RaiseEvent StatusChanged("Running")
				Case CompletionCode.Timeout
                    RaiseEvent StatusChanged("Timeout")
				Case CompletionCode.WaitingForTrigger
                    RaiseEvent StatusChanged("Waiting for trigger")
			End Select
			Application.DoEvents()
		Catch MyException As Exception
			AppendTrace(MyException.ToString)

		End Try

	End Sub


	''' <summary>
	''' Opens, appends and closes on each call, which frees file number 11 again for logScpiCommand;
	''' if WorkingDir is unset, the path is just \Trace.log.
	''' </summary>
	Public Shared Sub AppendTrace(ByVal Message As String)
		FileOpen(11, _WorkingDir + "\Trace.log", OpenMode.Append)
		PrintLine(11, Message)
		FileClose(11)
		RaiseEvent TraceAppended(Message)
		Application.DoEvents()
	End Sub

	''' <summary>
	''' Writes the connection name and a tab before the message, but TraceAppended receives only the
	''' message.
	''' </summary>
	Public Shared Sub logScpiCommand(ByVal Connection As String, ByVal Message As String)
		FileOpen(11, _WorkingDir + "\SCPI.log", OpenMode.Append)
		PrintLine(11, Connection + vbTab + Message)
		FileClose(11)
		RaiseEvent TraceAppended(Message)
		Application.DoEvents()
	End Sub

	''' <summary>
	''' Hides the status window, reports StatusText, traces MessageText1, then blocks on a warning
	''' box that shows both texts.
	''' </summary>
	Public Shared Sub ProcessErrorMessage(ByVal Caption As String, ByVal MessageText1 As String, ByVal MessageText2 As String, ByVal StatusText As String)
		MeasureBox.Hide()

		RaiseEvent ErrorChanged(StatusText)
		Application.DoEvents()

        AppendTrace("Error occurred: " & MessageText1)
        MessageBox.Show(MessageText1 & vbCrLf & MessageText2, Caption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
	End Sub

	Public Shared Sub ChangeError(ByVal StatusText As String)

		RaiseEvent ErrorChanged(StatusText)
		Application.DoEvents()

	End Sub

	''' <summary>
	''' Values outside 0 to 100 are dropped without notice; for example, 100.5 raises nothing.
	''' </summary>
	Public Shared Sub UpdateProgressBar(ByVal Value As Double)
		If Value >= 0 And Value <= 100 Then
			RaiseEvent ProgressBarStateChanged(Value)
			Application.DoEvents()
		End If
	End Sub

	''' <summary>
	''' Unlike Sleep, it never sleeps the thread and pumps messages continuously until the time has
	''' passed.
	''' </summary>
	Public Shared Sub Delay(ByVal DelayTime As Int64)
		Dim StartInstance As Stopwatch = Stopwatch.StartNew()
		Do
			Application.DoEvents()
		Loop While StartInstance.ElapsedMilliseconds <= (DelayTime)
	End Sub


	''' <summary>
	''' If the UPV reports an error, it shows the command and error text and sets the break flag on
	''' Abort; the error info is reset only in that case.
	''' </summary>
	Public Shared Sub UPVCommand(ByVal Command As String)
		UPVRemote.UPVCommand2(Command)
		Application.DoEvents()
		If UPVRemote.UPVError Then
			ChangeError("UPV SCPI Error")

			Dim EM As New UPVErrorMessage
			EM.CommandText = Command
			EM.MessageText = UPVRemote.UPVErrorString
			If EM.ShowDialog = DialogResult.Abort Then _BreakMeasurement = True
			EM = Nothing
			UPVRemote.ResetUPVErrorInfo()
		End If

	End Sub

	Public Shared Function UPVQuery(ByVal Command As String) As String
		Dim Result As String
		Result = UPVRemote.UPVQuery2(Command)
		Application.DoEvents()
		If UPVRemote.UPVError Then
			ChangeError("UPV SCPI Err")


			Dim EM As New UPVErrorMessage
			EM.CommandText = Command
			EM.MessageText = UPVRemote.UPVErrorString
			If EM.ShowDialog = DialogResult.Abort Then _BreakMeasurement = True
			EM = Nothing

		End If
		' Error info is reset after every query, not only after an error.
		UPVRemote.ResetUPVErrorInfo()
		Return Result
	End Function

#End Region

	Public Shared Property WorkingDir() As String
		Get
			Return (_WorkingDir)
		End Get
		Set(ByVal Value As String)
			_WorkingDir = Value
		End Set
	End Property

	Public Shared ReadOnly Property MeasureBox() As Measuring
		Get
			Return _MeasureBox
		End Get
	End Property

	Public Shared ReadOnly Property BreakMeasurement() As Boolean
		Get
			Return _BreakMeasurement
		End Get
	End Property

	Public Shared Property CMWInterface() As ExternalControl
		Get
			Return _CMWInterface
		End Get

		Set(value As ExternalControl)
			_CMWInterface = value
		End Set
	End Property

    ''' <summary>
    ''' Sets the flag for polling code and ends the sweep immediately.
    ''' </summary>
    Private Shared Sub _MeasureBox_BreakMeasurement() Handles _MeasureBox.BreakMeasurement
        _BreakMeasurement = True
        UPVRemote.EndSweep()
    End Sub

	Public Shared Property Progress As Integer

	Public Shared Property MaxProgress As Integer
End Class
