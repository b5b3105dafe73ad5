' Calibrates a microphone and an acoustic source by sending text commands to a remote audio
' analyzer, and equalizes a speech recording with an external filter program that also yields a
' new calibration file. Commands and queries go through ProgramMonitoring.UPVCommand and UPVQuery,
' single measurements through UPVRemote.UPVStartSingle, and progress is shown in
' ProgramMonitoring.MeasureBox. MicCalibration and SourceCal follow one pattern: they set Success
' to Running, check BreakMeasurement after each instrument step, and on a break call EndMeasuring
' and return the NaN sentinel. Each ends by moving Success to Completed or ErrorOccurred.
' SourceCal takes a microphone value as MicCalValue and refuses zero. WorkingDirectory must be set
' before SourceCal or PreFilter runs, because both build file paths from it.
Option Explicit On
Imports System.Math
Imports System.IO
Imports System.Globalization
Imports System.Windows.Forms

Public Class AcousticCalFunctions
#Region " Variable declarations "
#End Region
#Region " Constants "
    ''' <summary>
    ''' Sentinel returned on abort or failure. It is a finite Double equal to the largest Single
    ''' value, not a real NaN, so Double.IsNaN gives False for it and callers must compare against
    ''' this value.
    ''' </summary>
    Const NaN As Double = Single.MaxValue
#End Region
#Region " Enums "
    ''' <summary>
    ''' MicCalibration and SourceCal assign Running, Completed and ErrorOccurred; Idle is the
    ''' starting value of Success.
    ''' </summary>
    Public Enum CompletionCode
        Idle
        Running
        ErrorOccurred
        Completed
        Aborted
        Timeout
    End Enum
#End Region
#Region " Properties "
    Private _ErrorMessage As String
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' Each instrument routine sets Running on entry and updates it once more at its end, so the
    ''' early returns on a break skip that final update.
    ''' </summary>
    Private _Success As CompletionCode = CompletionCode.Idle
    Public ReadOnly Property Success() As CompletionCode
        Get
            Return _Success
        End Get
    End Property

    Private _TestDateTime As Date
    Private _WorkingDirectory As String
    ''' <summary>
    ''' Joined with a backslash to build the trace, filter, tool and scale-file paths, so it has to
    ''' be set before SourceCal or PreFilter is called.
    ''' </summary>
    Public Property WorkingDirectory() As String
        Get
            Return _WorkingDirectory
        End Get
        Set(ByVal Value As String)
            _WorkingDirectory = Value
        End Set
    End Property
#End Region
#Region " Methods "
#Region " Misc functions "
    ' Converts a comma-separated string variable to a field
    Private Function ToValField(ByVal valuelist As String) As Object
        ' Val reads a dot as the decimal separator whatever the culture, skips spaces and stops at
        ' the first character it cannot read, so "1.5, -3,abc" gives {1.5, -3, 0}; an empty input
        ' gives a one-element array holding 0.
        Dim locvalues() As String = Split(valuelist, ",")
        ' The array is sized from the split count and returned as Object, so callers read its
        ' Length and elements through late binding at run time.
        Dim ifld(UBound(locvalues)) As Double
        Dim n As Long
        For n = LBound(locvalues) To UBound(locvalues)
            ifld(n) = Val(locvalues(n))
        Next n
        Return ifld
    End Function
#End Region
#Region " Calibration "
    ''' <summary>
    ''' Returns the settled level on Channel minus CalSPL, or the sentinel on break, timeout or
    ''' exception. Example: ten readings near -30.0 with a spread of 0.1 and CalSPL 94 give -30.0 -
    ''' 94 = -124.0. With Selective set, the analyzer measures only at CalFrequency; otherwise the
    ''' function from the setup file is used.
    ''' </summary>
    Function MicCalibration(ByVal SetupFile As String, ByVal Channel As Byte, ByVal Selective As Boolean, ByVal CalSPL As Double, ByVal CalFrequency As Double) As Double
        Dim LineIn1 As String
        Dim Slot As Integer = 0
        Dim i As Integer
        Dim ItemData(9) As Double
        Dim ItemMin As Double
        Dim ItemMax As Double
        Dim IsSettled As Boolean = False
        Dim ItemAverage As Double
        Dim Query1 As String

        Dim StartTick As Stopwatch
        ' Preset so that every path that does not reach the settled branch returns the sentinel.
        MicCalibration = NaN
        Try
            _Success = CompletionCode.Running
            ' Reset error queue
            UPVRemote.ClearErrorQueue()
            ' Focus level monitoring
            ProgramMonitoring.MeasureBox.HeaderText = "Measuring"
            ProgramMonitoring.MeasureBox.InfoText = "Microphone output voltage"
            ProgramMonitoring.MeasureBox.Show()
            ProgramMonitoring.Delay(10)
            ' Load setup
            ProgramMonitoring.UPVCommand("*CLS")
            ' A break is checked after each instrument step so the user can stop within one
            ' command; each check ends the measurement and returns the sentinel.
            If BreakMeasurement Then
                EndMeasuring()
                Return NaN
            End If
            ' The trailing *WAI makes the analyzer finish loading the setup before it runs the
            ' commands that follow.
            ProgramMonitoring.UPVCommand("MMEMory:LOAD:STATe '" & SetupFile & "';*WAI")
            If BreakMeasurement Then
                EndMeasuring()
                Return NaN
            End If

            ' Selective mode replaces the setup's function with a single-frequency RMS reading
            ' held at CalFrequency.
            If Selective Then
                'Set the analyzer to the single tone measurement
                ProgramMonitoring.UPVCommand("SENSe:FUNCtion RMSS") 'RMS single frequency measurement
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                ProgramMonitoring.UPVCommand("SENSe:BANDwidth:MODE PPCT3")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                ProgramMonitoring.UPVCommand("SENSe:FUNCtion:APERture:MODE AUTo")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                ProgramMonitoring.UPVCommand("SENSe:FREQuency:SELect FIX")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                ' InvariantCulture keeps a dot as the decimal separator, e.g. 1000.5 becomes
                ' "1000.5 HZ" even where the culture uses a comma.
                ProgramMonitoring.UPVCommand("SENSe:FREQuency " & CalFrequency.ToString(CultureInfo.InvariantCulture) & " HZ")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                ProgramMonitoring.UPVCommand("SENSe:NOTCh OFF")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                ProgramMonitoring.UPVCommand("SENSe:FILTer2 OFF")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                ProgramMonitoring.UPVCommand("SENSe:FUNCtion:SETTling:MODE OFF")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
            End If

            ' Select input channel
            Query1 = "INPut:CHANnel CH" & Channel.ToString
            ' Channel is sent as its decimal number, e.g. 2 gives "INPut:CHANnel CH2", and the
            ' same number selects the reading in "SENS:DATA2?".
            ProgramMonitoring.UPVCommand(Query1)
            If BreakMeasurement Then
                EndMeasuring()
                Return NaN
            End If
            ' Read Level from input channel
            Query1 = "SENS:DATA" & Channel.ToString & "?"
            ' The loop is limited by 15000 ms of elapsed time, not by a count of readings.
            StartTick = Stopwatch.StartNew()
            Do
                Slot += 1
                ' Progress is computed before the wrap, so it climbs 19, 28, … 91, 100 and
                ' restarts at 19 as Slot cycles.
                ProgramMonitoring.UpdateProgressBar(10 + Slot * 9)
                If Slot > 9 Then Slot -= 10
                ' Each pass triggers one single measurement before its value is queried.
                UPVRemote.UPVStartSingle()
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                LineIn1 = ProgramMonitoring.UPVQuery(Query1)
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If

                ' The readings form a ring of ten slots. Slot runs 1..9 and then wraps to 0, so each
                ' new reading overwrites the oldest one. Slots not yet written hold 0 and still
                ' count toward min, max and average, so a level far from 0 can only pass the
                ' spread test once all ten slots hold real readings.
                ItemData(Slot) = Val(LineIn1)
                ' The start values lie outside any plausible level, so the ten slots set both
                ' bounds on every pass.
                ItemMax = -1000
                ItemMin = 1000
                ItemAverage = 0
                i = 0
                Do
                    If ItemData(i) > ItemMax Then ItemMax = ItemData(i)
                    If ItemData(i) < ItemMin Then ItemMin = ItemData(i)
                    ItemAverage += ItemData(i)
                    i += 1
                Loop While i <= 9
                ItemAverage /= 10

                ' Settled needs the ten-slot average strictly between -60 and 200 and a spread
                ' under 0.2. Example: slots from -30.08 to -29.95 (spread 0.13) settle; one slot
                ' still at 0 makes the spread about 30 and keeps the loop going.
                IsSettled = ItemAverage > -60 And ItemAverage < 200 And ItemMax - ItemMin < 0.2
            Loop While StartTick.ElapsedMilliseconds <= 15000 And Not IsSettled
            ProgramMonitoring.MeasureBox.Hide()

            ' Only the settled case writes a result; the timeout cases keep the sentinel and
            ' report a message.
            If IsSettled Then
                MicCalibration = ItemAverage - CalSPL
            Else
                ' Without settling, a spread above 0.2 is reported as unstable; any other case,
                ' including an average outside -60..200 or a spread of exactly 0.2, is reported as
                ' too small.
                If ItemMax - ItemMin > 0.2 Then
                    ProcessErrorMessage("Microphone Calibration", "Level instable", "Please check connections and function of calibrator and re-try.", "Lvl instable")
                Else
                    ProcessErrorMessage("Microphone Calibration", "Level too small", "Please check connections and function of calibrator and re-try.", "Lvl too small")
                End If
            End If
        Catch ex As Exception
            ' ex.ToString puts the exception type, message and stack trace into the reported text.
            ProcessErrorMessage("Microphone Calibration", "Exception " & ex.ToString, "Microphone calibration not successful.", "Exception")
            _Success = CompletionCode.ErrorOccurred
        End Try
        ' Reached only when no break returned early; after an exception Success is already
        ' ErrorOccurred and stays so.
        If _Success = CompletionCode.Running Then _Success = If(IsSettled, CompletionCode.Completed, CompletionCode.ErrorOccurred)
    End Function

    ''' <summary>
    ''' Sets the generator so the microphone on channel Mic reads TargetLevel, sweeps LowerFreq to
    ''' UpperFreq with PointCount points, stores the first sweep as an equalization file and applies
    ''' it. Returns the final generator level in dBV minus TargetLevel, or the sentinel on break,
    ''' error or out-of-range level.
    ''' </summary>
    Function SourceCal(ByVal SetupFile As String, ByVal Mic As Byte, Selective As Boolean, ByVal MicCalValue As Double, ByVal TargetLevel As Double, ByVal LowerFreq As Double, ByVal UpperFreq As Double, ByVal PointCount As Integer) As Double
#Region " Local variable declarations "
        ' Local String variables
        Dim Query1 As String
        Dim LineIn1 As String
        ' Local Double variables
        Dim EqualVolts As Double = 20 'mV
        ' Local Integer variables
        Dim i As Integer
        ' Local objects
        Dim ResponseField As Object
        Dim FrequencyField As Object
        Dim EqualFilterField As Object
        ' Local Double variables
        Dim MeasuredSPL As Double
        ' Local Boolean variables
        Dim IsSettled As Boolean = False
        SourceCal = NaN
#End Region
        ' Table of rows by four columns: frequency, level of the first sweep, frequency again,
        ' level of the final equalized sweep.
        Dim FreqResponse(,) As Double
        Dim FrqResponseAvailable As Boolean = False

        Try
            _Success = CompletionCode.Running
            ' Zero is rejected with an "Invalid microphone calibration" message and the sentinel
            ' result; any other value is sent to the analyzer as the channel's dBV reference.
            If MicCalValue <> 0 Then
                ' STEP 1: VOLUME SETTING
                ProgramMonitoring.UPVCommand("*CLS")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                ProgramMonitoring.UPVCommand("MMEMory:LOAD:STATe '" & SetupFile & "';*WAI")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                ' Reset error queue
                UPVRemote.ClearErrorQueue()

                EqualVolts = 20
                If Selective Then
                    'Set the analyzer to the single tone measurement
                    ProgramMonitoring.UPVCommand("SENSe:FUNCtion RMSS") 'RMS single frequency measurement
                    If BreakMeasurement Then
                        EndMeasuring()
                        Return NaN
                    End If
                    ' Unlike MicCalibration, this uses the PFAS bandwidth and GENT frequency
                    ' selection and sets no fixed frequency.
                    ProgramMonitoring.UPVCommand("SENSe:BANDwidth:MODE PFAS")
                    If BreakMeasurement Then
                        EndMeasuring()
                        Return NaN
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:FUNCtion:APERture:MODE AUTo")
                    If BreakMeasurement Then
                        EndMeasuring()
                        Return NaN
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:FREQuency:SELect GENT")
                    If BreakMeasurement Then
                        EndMeasuring()
                        Return NaN
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:NOTCh OFF")
                    If BreakMeasurement Then
                        EndMeasuring()
                        Return NaN
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:FILTer2 OFF")
                    If BreakMeasurement Then
                        EndMeasuring()
                        Return NaN
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:FUNCtion:SETTling:MODE OFF")
                    If BreakMeasurement Then
                        EndMeasuring()
                        Return NaN
                    End If
                End If
                ProgramMonitoring.UPVCommand("INPut:CHANnel CH" & Mic.ToString)
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If

                ' Mic picks the reference number, e.g. Mic 1 and MicCalValue -124 give "SENS:REF1
                ' -124 DBV".
                ProgramMonitoring.UPVCommand("SENS:REF" & Mic.ToString & " " & MicCalValue.ToString(CultureInfo.InvariantCulture) & " DBV")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If

                ' Two decimals in millivolts, so the first probe always sends "20.00MV".
                ProgramMonitoring.UPVCommand("SOUR:VOLT " & EqualVolts.ToString("0.00", CultureInfo.InvariantCulture) & "MV")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                ' From here the generator drives the source; the failure branches and the Catch
                ' send OUTPUT OFF before leaving.
                ProgramMonitoring.UPVCommand("OUTPUT ON")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If
                ' Focus level monitoring
                ProgramMonitoring.MeasureBox.HeaderText = "Measuring"
                ProgramMonitoring.MeasureBox.InfoText = "level @ 1 kHz"
                ProgramMonitoring.MeasureBox.Show()
                ProgramMonitoring.UpdateProgressBar(10)
                ProgramMonitoring.Delay(10)

                UPVRemote.UPVStartSingle()
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If

                LineIn1 = ProgramMonitoring.UPVQuery("SENS:DATA" & Mic.ToString & "?")
                If BreakMeasurement Then
                    EndMeasuring()
                    Return NaN
                End If

                ' Val gives 0 for an unreadable reply, which then fails the range test below.
                MeasuredSPL = Val(LineIn1)
                ProgramMonitoring.UpdateProgressBar(20)
                ' The probe level must lie strictly between 20 and 100; outside that range the
                ' source is reported as too low in sensitivity.
                If MeasuredSPL > 20 And MeasuredSPL < 100 Then

                    ' Scales the voltage by the dB gap. Example: target 89 and reading 79 give 20
                    ' × 10^(10/20) ≈ 20 × 3.162 ≈ 63.25 mV.
                    EqualVolts *= Pow(10, (TargetLevel - MeasuredSPL) / 20)
                    ' At or above 3000 mV the corrected voltage is refused and the low-sensitivity
                    ' error is raised.
                    If EqualVolts < 3000 Then

                        ProgramMonitoring.UPVCommand("SOUR:VOLT " & EqualVolts.ToString("0.00", CultureInfo.InvariantCulture) & "MV")
                        If BreakMeasurement Then
                            EndMeasuring()
                            Return NaN
                        End If

                        ' The one-second pause lets the new level settle before the check reading.
                        ProgramMonitoring.Delay(1000)
                        UPVRemote.UPVStartSingle()
                        If BreakMeasurement Then
                            EndMeasuring()
                            Return NaN
                        End If
                        LineIn1 = ProgramMonitoring.UPVQuery("SENS:DATA" & Mic.ToString & "?")
                        If BreakMeasurement Then
                            EndMeasuring()
                            Return NaN
                        End If

                        MeasuredSPL = Val(LineIn1)
                        ' Second correction from the check reading, e.g. 88.5 with 63.25 mV gives
                        ' 63.25 × 10^(0.5/20) ≈ 67.0 mV; this value is not measured again before
                        ' the sweeps.
                        EqualVolts *= Pow(10, (TargetLevel - MeasuredSPL) / 20)
                        ProgramMonitoring.UpdateProgressBar(30)
                        If EqualVolts < 3000 Then

                            ProgramMonitoring.MeasureBox.InfoText = "original frequency response"
                            ProgramMonitoring.Delay(10)
                            ' Sweep range and point count set here apply to all three sweeps that
                            ' follow.
                            ProgramMonitoring.UPVCommand("SOURce:SWEep:CONTrol ASW")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ProgramMonitoring.UPVCommand("SOURce:SWEep:FREQuency:STARt " & LowerFreq.ToString(CultureInfo.InvariantCulture) & " HZ")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ProgramMonitoring.UPVCommand("SOURce:SWEep:FREQuency:STOP " & UpperFreq.ToString(CultureInfo.InvariantCulture) & " HZ")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If

                            ProgramMonitoring.UPVCommand("SOURce:SWEep:FREQuency:POINts " & PointCount.ToString)
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If

                            If Selective Then
                                'Set the analyzer to the single tone measurement
                                ProgramMonitoring.UPVCommand("SENSe:FUNCtion RMSS") 'RMS single frequency measurement
                                If BreakMeasurement Then
                                    EndMeasuring()
                                    Return NaN
                                End If
                                ProgramMonitoring.UPVCommand("SENSe:BANDwidth:MODE PFAS")
                                If BreakMeasurement Then
                                    EndMeasuring()
                                    Return NaN
                                End If
                                ProgramMonitoring.UPVCommand("SENSe:FUNCtion:APERture:MODE AUTo")
                                If BreakMeasurement Then
                                    EndMeasuring()
                                    Return NaN
                                End If
                                ProgramMonitoring.UPVCommand("SENSe:FREQuency:SELect GENT")
                                If BreakMeasurement Then
                                    EndMeasuring()
                                    Return NaN
                                End If
                                ProgramMonitoring.UPVCommand("SENSe:NOTCh OFF")
                                If BreakMeasurement Then
                                    EndMeasuring()
                                    Return NaN
                                End If
                                ProgramMonitoring.UPVCommand("SENSe:FILTer2 OFF")
                                If BreakMeasurement Then
                                    EndMeasuring()
                                    Return NaN
                                End If
                                ProgramMonitoring.UPVCommand("SENSe:FUNCtion:SETTling:MODE OFF")
                                If BreakMeasurement Then
                                    EndMeasuring()
                                    Return NaN
                                End If
                            End If

                            'Set the axis limits for the graph
                            ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:TOP " & (TargetLevel + 10).ToString(CultureInfo.InvariantCulture) & " DBR")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:BOTTom " & (TargetLevel - 10).ToString(CultureInfo.InvariantCulture) & " DBR")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:YSOurce FUNC" & Mic.ToString)
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:REFerence:VALue " & MicCalValue.ToString(CultureInfo.InvariantCulture) & "DBV")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If

                            ' STEP 1: FIRST EQUALIZATION
                            ' STEP 1.1: Volume setting
                            ProgramMonitoring.UPVCommand("SOUR:VOLT " & EqualVolts.ToString("0.0000", CultureInfo.InvariantCulture) & "MV")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ProgramMonitoring.Delay(1000)
                            ' First sweep, run with no equalization switched on.
                            UPVRemote.UPVStartSingle()
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ' STEP 1.2: Measurement of original frequency response ...
                            ProgramMonitoring.UPVCommand("MMEMory:SWEep:STAS TRCL")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ' ... and storing of first measured transfer function to "Unequal.trc"
                            ProgramMonitoring.UPVCommand("MMEMory:SWEep:STORe  '" & _WorkingDirectory & "\Unequal.trc'")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If

                            ' STEP 1.3: Define transfer function as initial equalization filter ...
                            ProgramMonitoring.UPVCommand("MMEMory:SWEep:STAS EQUL")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ' ... and store as "SourceEqual.veq"
                            ProgramMonitoring.UPVCommand("MMEMory:SWEep:STORe  '" & _WorkingDirectory & "\SourceEqual.veq';*WAI")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If

                            ' STEP 1.4: Retrieval of first transfer function for later re-loading ...
                            Query1 = ProgramMonitoring.UPVQuery("TRAC:LOAD:SWP_AY?")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ResponseField = ToValField(Query1)
                            ' ... and loading of first equalization filter to UPV
                            ProgramMonitoring.UPVCommand("MMEMory:LOAD:OEQualize '" & _WorkingDirectory & "\SourceEqual.veq';*WAI")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ProgramMonitoring.UPVCommand("SOURce:VOLTage:EQUalize:STATe ON")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ProgramMonitoring.UpdateProgressBar(50)
                            ' STEP 1.5: Measurement of equalized frequency response ...
                            ProgramMonitoring.MeasureBox.InfoText = "frequency response after 1st equalization"
                            ProgramMonitoring.Delay(10)
                            UPVRemote.UPVStartSingle()
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ' ... and clipping of the corresponding voltage spectrum to the measured transfer function
                            Query1 = ProgramMonitoring.UPVQuery("TRAC:LOAD:SWP_AY?")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ProgramMonitoring.UPVCommand("MMEMory:SWEep:EQUalization:MODify ON")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ' ... and storing of the modified filter file
                            ProgramMonitoring.UPVCommand("MMEMory:SWEep:STORe '" & _WorkingDirectory & "\SourceEqual.veq';*WAI")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If

                            ' STEP 2: REPETITION OF COMPLETE TRANSFER FUNCTION
                            ProgramMonitoring.UPVCommand("*CLS")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ProgramMonitoring.MeasureBox.InfoText = "equalized frequency response"
                            ProgramMonitoring.UpdateProgressBar(70)
                            ProgramMonitoring.Delay(10)

                            ' Final sweep with equalization on; its Y values fill column 3 and its
                            ' X values give the frequency columns.
                            UPVRemote.UPVStartSingle()
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            Query1 = ProgramMonitoring.UPVQuery("TRAC:LOAD:SWP_AY?")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            EqualFilterField = ToValField(Query1)
                            ' Then check for frequency points
                            Query1 = ProgramMonitoring.UPVQuery("TRAC:LOAD:SWP_AX?")
                            If BreakMeasurement Then
                                EndMeasuring()
                                Return NaN
                            End If
                            ' Convert data to field
                            FrequencyField = ToValField(Query1)
                            ' PointCount becomes the number of frequencies the analyzer returned,
                            ' so the table follows the real trace; if either Y trace holds fewer
                            ' values, the indexing throws and the Catch reports an exception.
                            PointCount = FrequencyField.Length
                            IsSettled = True
                            ' This flag alone decides both the returned value and the final
                            ' status.
                            FrqResponseAvailable = True
                            ReDim FreqResponse(PointCount - 1, 3)
                            For i = 0 To PointCount - 1
                                FreqResponse(i, 0) = FrequencyField(i)
                                FreqResponse(i, 1) = ResponseField(i)
                                FreqResponse(i, 2) = FrequencyField(i)
                                FreqResponse(i, 3) = EqualFilterField(i)
                            Next i
                            ProgramMonitoring.UpdateProgressBar(90)
                        Else
                            ' The second correction pushed the voltage to 3000 mV or above.
                            ProcessErrorMessage("Mouth calibration", "Source sensitivity is too low", "Check connections and retry!", "Source sens. low")
                        End If
                    Else
                        ' The first correction reached 3000 mV or above.
                        ProcessErrorMessage("Mouth calibration", "Source sensitivity is too low", "Check connections and retry!", "Source sens. low")
                    End If
                Else
                    ' The probe reading was outside 20..100 or could not be read.
                    ProcessErrorMessage("Mouth calibration", "Source sensitivity is too low", "Check connections and retry!", "Source sens. low")
                End If
                ' Reached on every path that did not throw or break after the range checks, so the
                ' generator is switched off whether the sweep succeeded or not.
                ProgramMonitoring.UPVCommand("OUTPUT OFF")
                ProgramMonitoring.MeasureBox.Hide()
                ' Converts millivolts to dBV (20·log10(mV) − 60) and subtracts the target.
                ' Example: 67.0 mV gives 36.52 − 60 = −23.48 dBV, and a target of 89 gives
                ' −112.48.
                If FrqResponseAvailable Then SourceCal = 20 * Log10(EqualVolts) - TargetLevel - 60

            Else
                ProcessErrorMessage("Mouth Calibration", "Invalid microphone calibration", "Specify microphone calibration and re-try!", "Mic. cal. inv.")
            End If
        Catch ex As Exception
            ProcessErrorMessage("Mouth Calibration", "Exception " & ex.ToString, "Mouth calibration not successful.", "Exception")
            ' The generator may still drive the mouth when the exception came after OUTPUT ON.
            ProgramMonitoring.UPVCommand("OUTPUT OFF")
            _Success = CompletionCode.ErrorOccurred
        End Try
        ' Completed only when the frequency table was built; every failure branch ends as
        ' ErrorOccurred.
        If _Success = CompletionCode.Running Then _Success = If(FrqResponseAvailable, CompletionCode.Completed, CompletionCode.ErrorOccurred)
    End Function

    ''' <summary>
    ''' Runs wavfilter.exe from WorkingDirectory on the recording with EqualizationFileName, then
    ''' writes a calibration file from the original one plus MouthCalValue and the tool's scale
    ''' value. SignalFileName carries no extension: "speech" reads speech.wav and speech.cal and
    ''' produces speech_eq.wav and speech_eq.cal. Returns True only when the new calibration file
    ''' has been written.
    ''' </summary>
    Function PreFilter(ByVal SignalFileName As String, ByVal EqualizationFileName As String, ByVal MouthCalValue As Double) As Boolean
        Dim FilterProcess As New Process
        Dim LevelAdjustmentDB As Double
        Dim SpeechLevel As Double
        Dim ActivityFactor As Double
        Dim OutputFileName As String
        Dim CalFile As String
        Dim EqualizedCalFile As String
        Dim LineIn As String
        Dim EqualizationSuccessful As Boolean = False
        Dim ScaleFile As String
        Dim Quote As Char = Chr(34)
        Try
            OutputFileName = SignalFileName & "_eq.wav"
            CalFile = SignalFileName & ".cal"
            EqualizedCalFile = SignalFileName & "_eq.cal"
            ' Deleting old output first means the existence check after the tool exits can only
            ' find a file from this run; SCALE.TXT is cleared below for the same reason.
            If File.Exists(OutputFileName) Then
                File.Delete(OutputFileName)
            End If
            ' Perform amplitude scaling and equalization
            FilterProcess.StartInfo.FileName = _WorkingDirectory & "\wavfilter.exe"
            ' Each path is wrapped in double quotes so names with spaces reach the tool as single
            ' arguments.
            FilterProcess.StartInfo.Arguments = Quote & SignalFileName & ".wav" & Quote & " " & Quote & OutputFileName & Quote & " " & Quote & EqualizationFileName & Quote & " -b 16 -f 1024"
            FilterProcess.StartInfo.WindowStyle = ProcessWindowStyle.Minimized
            ' The break button is hidden because the wait below has no abort check.
            ProgramMonitoring.MeasureBox.BreakButtonVisible = False
            ProgramMonitoring.MeasureBox.HeaderText = "Filtering"
            ProgramMonitoring.MeasureBox.InfoText = "'" & SignalFileName & ".wav'"
            ProgramMonitoring.MeasureBox.Show()
            ProgramMonitoring.Delay(10)
            ' The tool starts with WorkingDirectory as the current directory, and SCALE.TXT is
            ' then read from this same folder.
            Directory.SetCurrentDirectory(_WorkingDirectory)
            ScaleFile = _WorkingDirectory & "\" & "SCALE.TXT"
            If File.Exists(ScaleFile) Then
                File.Delete(ScaleFile)
            End If
            FilterProcess.Start()
            ' Blocks the calling thread with no timeout; success is then judged only from the
            ' files the tool leaves, not from its exit code.
            FilterProcess.WaitForExit()
            ProgramMonitoring.MeasureBox.Hide()
            ' Check for the existence of the equalized file
            If File.Exists(OutputFileName) Then
                ' Determine the amplitude scaling factor
                If File.Exists(ScaleFile) Then
                    ' The first line of SCALE.TXT, read with Val, becomes the fifth line of the
                    ' new calibration file.
                    FileOpen(1, ScaleFile, OpenMode.Input)
                    LevelAdjustmentDB = Val(LineInput(1))
                    FileClose(1)
                Else
                    ProgramMonitoring.MeasureBox.Hide()
                    MessageBox.Show("Amplitude scaling information has not been created." & vbNewLine & "File equalization aborted.")
                    ' Exit Function returns False, since the function's own return variable is
                    ' never assigned; the later Exit Function does the same.
                    Exit Function
                End If
                ' ##### Depending on filter type, copy the calibration files #####
                ' Check for the existence of the original calibration file
                If File.Exists(CalFile) Then
                    ' Delete the filtered calibration file prior to its creation
                    If File.Exists(EqualizedCalFile) Then
                        File.Delete(EqualizedCalFile)
                    End If
                    ' Detect header
                    FileOpen(2, CalFile, OpenMode.Input)
                    LineIn = LineInput(2)
                    ' Only files starting with this header line are accepted. The next two lines
                    ' are read as speech level and activity factor.
                    If LineIn = "UPV_1GA62_SCL" Then
                        LineIn = LineInput(2)
                        SpeechLevel = Val(LineIn)
                        LineIn = LineInput(2)
                        ActivityFactor = Val(LineIn)
                        FileClose(2)
                        ' Create filtered calibration file
                        FileOpen(3, EqualizedCalFile, OpenMode.Output)
                        PrintLine(3, "UPV_1GA62_SCL")
                        ' "#.######" keeps up to six decimals and drops the leading zero, so 0.5
                        ' is written ".5" and 0 as an empty line; Val reads both back as 0.5 and
                        ' 0.
                        PrintLine(3, SpeechLevel.ToString("#.######", CultureInfo.InvariantCulture))
                        PrintLine(3, ActivityFactor.ToString("#.######", CultureInfo.InvariantCulture))
                        PrintLine(3, (MouthCalValue).ToString("#.######", CultureInfo.InvariantCulture))
                        PrintLine(3, LevelAdjustmentDB.ToString("#.######", CultureInfo.InvariantCulture))
                        FileClose(3)
                        EqualizationSuccessful = True
                    Else
                        ProgramMonitoring.MeasureBox.Hide()
                        ' A wrong header leaves the result False and writes no _eq.cal file, while
                        ' the _eq.wav from the tool stays on disk.
                        MessageBox.Show("Invalid content in file" & vbNewLine & "'" & CalFile & "'", "POLQA Tests Tool", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' Close original filter file
                        FileClose(2)
                    End If
                Else
                    ProgramMonitoring.MeasureBox.Hide()
                    MessageBox.Show("File '" & CalFile & "' not found." & vbNewLine & "File equalization aborted.")
                End If
            Else
                ProgramMonitoring.MeasureBox.Hide()
                MessageBox.Show("Equalized version of '" & SignalFileName & ".wav' has not been created." & vbNewLine & "File equalization aborted.")
                Exit Function
            End If
            ProgramMonitoring.MeasureBox.Hide()
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProcessErrorMessage("File equalization", "Exception " & ex.ToString, "File equalization not successful.", "Exception")
            ' FileClose with no arguments closes every file opened with FileOpen, so whichever of
            ' file numbers 1 to 3 was open when the exception occurred is released.
            FileClose()
        End Try
        Return EqualizationSuccessful
    End Function
#End Region

#End Region

End Class
