Imports VB = Microsoft.VisualBasic
Imports System.Globalization

''' <summary>
''' Talks to the audio analyzer only through ProgramMonitoring.UPVCommand, UPVQuery and UPVRemote.
''' After nearly every instrument step the code checks BreakMeasurement and, if it is set, calls
''' EndMeasuring and returns False (the NaN marker in RunSingle). A user break therefore takes
''' effect between commands, not within one. Sample positions assume 48 kHz, i.e. 48 samples per
''' millisecond.
''' </summary>
Public Class MeasurementFunctions

    ''' <summary>
    ''' Not Double.NaN but Single.MaxValue (about 3.4E+38), so ordinary comparisons work against it;
    ''' SaveSpectrum, for example, tests SpeechLevel &lt; NaN. Tests for "undefined" above 1E+37 or
    ''' 1E+38 elsewhere are also met by this value.
    ''' </summary>
    Const NaN As Double = Single.MaxValue   ' Marks an undefined value.

    ' Local variables and objects
    Private ResultBox As New ResultDisplay
    Private _IOCurveXValues() As Double
    Private _IOCurveYValues() As Double
    Private _ErrorMessage As String
    Private _Success As CompletionCode = CompletionCode.Idle


    Private _TestDateTime As DateTime

    ' Characteristic values for Cross Correlation
    Private _MinimumDegradedLevel As Double = -250.0 ' Minimum general value of a degraded file in dB re FS.
    ''' <summary>
    ''' Index i is the centre frequency of third-octave filter i in ThirdOctaveAnalysis. Index 16 is
    ''' 4 kHz, 19 is 8 kHz and 20 is 10 kHz, which is why the bandwidths use 17, 20 or 21 bands.
    ''' </summary>
    Private ThirdOctaveFrequencies() As Single = New Single() {100.0, 125.0, 160.0, 200.0, 250.0, _
                                                                     315.0, 400.0, 500.0, 630.0, 800.0, _
                                                                     1000.0, 1250.0, 1600.0, 2000.0, 2500.0, _
                                                                     3150.0, 4000.0, 5000.0, 6300.0, 8000.0, _
                                                                     10000.0, 12500.0, 16000.0, 20000.0}
    ''' <summary>
    ''' Single.MaxValue marks a value not yet read from the instrument. The CalRange property
    ''' replaces elements 0 and 1 with the values read through the diagnostic commands.
    ''' </summary>
    Private _CalRange() As Single = New Single() {Single.MaxValue, _
                                                  Single.MaxValue, _
                                                  Single.MaxValue} ' 3rd element used for GAIN RANGE 3 of wide band board.
    Private _CrossCorrelation As Boolean = True
    ''' <summary>
    ''' _BurstLevel is indexed by direction: 0 for the sending and 1 for the receiving burst
    ''' measurement.
    ''' </summary>
    Private _BurstLevel() As Double = New Double() {-4.7, -16.0}
    ''' <summary>
    ''' From here to _MinSN, each array holds one value per delay test signal and is indexed with
    ''' _DelaySignalIndex, so that index must be 0 or 1.
    ''' </summary>
    Private _TestSignalFile() As String = New String() {"CSS_32k_48kHz", "five"}
    Private _SignalLevel1() As Double = New Double() {-4.7, -4.7}
    Private _SignalLevel2() As Double = New Double() {-16.0, -16.0}
    ''' <summary>
    ''' Decimation step for the correlation; it must be at least 1. With 6, each lag step is 6 / 48
    ''' = 0.125 ms; with 8 it is about 0.167 ms.
    ''' </summary>
    Private _SpeedFactor() As Integer = New Integer() {6, 8}
    ''' <summary>
    ''' In ms, converted to a sample index at 48 samples per ms: 49 ms gives sample 2352.
    ''' </summary>
    Private _StartDelay() As Double = New Double() {49.0, 49.0}
    ''' <summary>
    ''' In ms. The delay functions pass 48 × this value as ResultLength, the span of lags searched;
    ''' 725 ms gives 34800 samples.
    ''' </summary>
    Private _AnalysisLength() As Double = New Double() {725.0, 1800.0}
    ''' <summary>
    ''' Passed as AnalysisLength in samples. 28800 at 48 kHz is 600 ms.
    ''' </summary>
    Private _CorrelationLength() As Integer = New Integer() {28800, 28800}
    Private _CalculationLength() As Integer = New Integer() {16384, 16384}
    ''' <summary>
    ''' The chosen correlation peak must be strictly more than this many times the next peak. 60 %
    ''' against 40 % gives 1.5, which passes 1.2.
    ''' </summary>
    Private _MinSN() As Double = New Double() {1.2, 1.2}
    ''' <summary>
    ''' Bounds the correlation runs in UplinkDelay and DownlinkDelay. Those loops test after each
    ''' run, so 0 still gives one run.
    ''' </summary>
    Private _MaxRetries As Byte = 3

    ' Signal equalization and level correction
    Private _AuxDelaySetupName() As String = New String() {"del_snd.set", "del_rec.set", "3G delay 2.set"}
    Private _DelaySignalIndex As Integer = 0 ' 0 = 3G correlation signal, 1 = burst, 2 = speech
    ''' <summary>
    ''' Decides whether lag 0 may be reported as a correlation peak (see AbsoluteMaxima).
    ''' </summary>
    Private _AllowZeroDelay As Boolean = False


    'Retourniert den Mittelwert von Array.
    Private Function Average(ByVal Array() As Double) As Double

        ' An empty array makes the final division 0 / 0, which for Double gives Double.NaN, not
        ' the class NaN marker.
        Dim Counter As Integer

        Average = 0.0
        For Counter = 0 To Array.Length - 1
            Average += Array(Counter)
        Next
        Average = Average / Array.Length

    End Function ' Average


    'Berechnet eine lineare Näherung zwischen Punkten.
    'XArray, YArray. Punktkoordinaten
    'Slope, Intercept: Steigung, Abschnitt der Näherung
    'Deviation: Mittlere quadratische Abweichung
    'Array.Length>1: vorausgesetzt
    Private Sub Regression(ByVal XArray() As Double, ByVal YArray() As Double, _
                                ByRef Slope As Double, ByRef Intercept As Double, ByRef Deviation As Double)

        ' Variables
        Dim Counter As Integer
        ' Least squares: Slope = (Σxy − N·x̄·ȳ) / (Σx² − N·x̄²), and Deviation is the mean squared
        ' residual around the line. For X = {0,1,2} and Y = {1,3,5}: R = 13 − 9 = 4 and S = 5 − 3
        ' = 2, giving Slope 2, Intercept 1 and Deviation 0. If all X are equal, S is 0 and Slope
        ' becomes infinite or NaN.
        Dim N As Integer = XArray.Length
        Dim R, S, XG, YG As Double

        XG = Average(XArray)
        YG = Average(YArray)

        ' Formular von Bronstein-Semendjajew
        R = 0.0
        S = 0.0
        Deviation = 0.0

        For Counter = 0 To N - 1
            R += XArray(Counter) * YArray(Counter)
            S += XArray(Counter) * XArray(Counter)
        Next
        R -= N * XG * YG
        S -= N * XG * XG

        Slope = R / S
        Intercept = YG - Slope * XG

        For Counter = 0 To N - 1
            ' Expands (y − ȳ − Slope·(x − x̄))² term by term.
            Deviation = Deviation + Slope * Slope * (XArray(Counter) - XG) * (XArray(Counter) - XG) _
                                   - 2.0 * Slope * (XArray(Counter) - XG) * (YArray(Counter) - YG) _
                                   + (YArray(Counter) - YG) * (YArray(Counter) - YG)
        Next
        Deviation /= N

    End Sub ' Regression


    ' Produces a new subarray of OriginalArray with Length entries.
    ' This is useful for DC-level measurements with the 846x because it would absorb
    ' a lot of samples from the AFG.
    Private Function SubArray(ByVal OriginalArray() As Double, ByVal Length As Integer) As Double()

        ' Variables
        Dim SampleArray() As Double
        Dim Index As Integer

        ' Returns Nothing, not an empty array, when the source is empty or shorter than Length. A
        ' Length of 0 with a non-empty source gives an empty array.
        If (OriginalArray.Length > 0) And (Length <= OriginalArray.Length) Then
            ReDim SampleArray(Length - 1)

            For Index = 0 To Length - 1
                SampleArray(Index) = OriginalArray(Index)
            Next Index
        End If

        SubArray = SampleArray

    End Function ' SubArray


    Private Function SubArray(ByVal OriginalArray() As Double, ByVal StartIndex As Integer, ByVal Length As Integer) As Double()

        ' Variables
        Dim SampleArray() As Double
        Dim Index As Integer

        ' Returns Nothing when StartIndex + Length runs past the end. A source of 10 with
        ' StartIndex 4 and Length 6 is accepted and copies elements 4 to 9.
        If (OriginalArray.Length > 0) And (StartIndex + Length <= OriginalArray.Length) Then
            ReDim SampleArray(Length - 1)

            For Index = 0 To Length - 1
                SampleArray(Index) = OriginalArray(StartIndex + Index)
            Next Index
        End If

        SubArray = SampleArray

    End Function ' SubArray


    'Returns the folder of FilePath.
    Private Function FolderPath(ByVal FilePath As String) As String

        ' The result is everything before the last separator: "C:\data\deg.wav" gives "C:\data".
        FolderPath = System.IO.Path.GetDirectoryName(FilePath)
    End Function ' FolderPath


    ' Doubles single quotes so that a text can be passed as a quoted SCPI string.
    Private Shared Function ScpiText(ByVal Text As String) As String

        ' Inside a single-quoted SCPI string a quote is written twice, so "it's" becomes "it''s".
        ' Nothing is passed through unchanged.
        If Text Is Nothing Then
            Return Text
        End If
        Return Text.Replace("'", "''")

    End Function ' ScpiText


    ' Returns the measured RMS value with current signal in actual range for single measurement.
    ' A signal must be loaded and generator channel and analyzer input selected by the calling
    ' program.
    ' Make sure that the measurement routine leaves the POLQA measurement ready to start and that
    ' analyzer range, reference level and generator amplitude are selected so as to prevent instability.
    Private Function RunSingle(ByVal Normalize As Boolean, ByVal DegradedFile As String, ByRef Gain As Double) As Double

        ' Variables
        Dim AnalyzerFunction As String
        ' The caller must have loaded the signal and selected generator channel and analyzer
        ' input. Returns the reading of SENS:DATA<channel>?, or NaN on a break or when leveling
        ' fails. For the two leveling failures _ErrorMessage is set. Gain is adjusted in place by
        ' the POLQA loop and keeps its last value even when NaN is returned.
        Dim GeneratorChannel As Byte
        Dim TransferRange As Byte()
        Dim Measurement As Double
        Dim FileName As String
        Dim TResult As String
        Dim Unstable, RangeChange As Boolean
        Dim RangeValue As Double

        ' Return value
        Dim Result As Double = NaN
        Dim RangeChanged As Boolean = False

        ' Constants
        ReDim TransferRange(2)
        ' Indexed by the channel number read from the instrument, so only channels 0 to 2 are
        ' valid. The same number is written as the positive transition filter and compared with
        ' the event register read back. Equality means a range change was reported.
        TransferRange(0) = 0  '  '   1.7 V ->   0 dBm    1.8 dBu =>     0 dBV =>       1 V
        TransferRange(1) = 12 ' 0.525 V -> -12 dBm  -10.3 dBu => -12.61 dBV => 0.234185 V
        TransferRange(2) = 48 '0.0041 V -> -48 dBm  -46.5 dBu => -48.85 dBV => 0.008984 V
        ' The analyzer input range must be selected as the corresponding voltage,
        ' e.g. lowest setting 0.06V

        ' Measurement code
        Unstable = False

        ' Determine generator channel
        TResult = ProgramMonitoring.UPVQuery("INPut:CHANnel?")
        If (BreakMeasurement = True) Then
            EndMeasuring()
            Return NaN
        End If
        ' The reply is expected in the form "CH1". Substring(2) drops the first two characters and
        ' Val reads the digits. A reply shorter than two characters throws.
        GeneratorChannel = Val(TResult.Substring(2))

        ' Determine analyzer function
        AnalyzerFunction = ProgramMonitoring.UPVQuery("SENSe:FUNCtion?")
        If (BreakMeasurement = True) Then
            EndMeasuring()
            Return NaN
        End If

        ' Check if even measurements enabled
        TResult = UPVQuery("STAT:XQUE:EVEN?")
        If (BreakMeasurement = True) Then
            EndMeasuring()
            Return NaN
        End If

        ' Disable data request and detect CH1 stability.
        ProgramMonitoring.UPVCommand("STAT:XQUE:NTR 0")
        If (BreakMeasurement = True) Then
            EndMeasuring()
            Return NaN
        End If

        ' Set status positive transition mask to code to be detected.
        ProgramMonitoring.UPVCommand("STAT:XQUE:PTR " & (TransferRange(GeneratorChannel)).ToString)
        If (BreakMeasurement = True) Then
            EndMeasuring()
            Return NaN
        End If

        ' Set output on
        ProgramMonitoring.UPVCommand("Output ON")
        If (BreakMeasurement = True) Then
            EndMeasuring()
            Return NaN
        End If

        ' Begin automatic leveling.
        Do
            UPVRemote.UPVStartRestart()

            ' Clear status "Restart" to allow UPV to detect current leveling stage completion.

            TResult = ProgramMonitoring.UPVQuery("STAT:XQUE:EVEN?")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return NaN
            End If

            ' Evaluate level stability.
            RangeChange = (Val(TResult) = TransferRange(GeneratorChannel))
            If (RangeChange) Then
                ' Read active range.
                TResult = ProgramMonitoring.UPVQuery("SENSe:VOLTage:RANGe" & GeneratorChannel.ToString & ":VALue?")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return NaN
                End If

                RangeValue = Val(TResult)
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return NaN
                End If

                ' Set next range that allows for (1.5 x) measurement level.
                ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe" & GeneratorChannel.ToString & ":VALue " & (1.5 * RangeValue).ToString("0.##", CultureInfo.InvariantCulture))
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return NaN
                End If

                ' Records that the range was raised. This later blocks the range reduction in the
                ' POLQA gain loop and decides whether degraded.wav is stored below.
                RangeChanged = True

            End If
        Loop While RangeChange


        ' Normalize is false if this is a reference spectrum measurement.
        If (AnalyzerFunction = "POLQA") And Normalize Then
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return NaN
            End If

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:DEGLevel?")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return NaN
            End If
            Measurement = Val(TResult)

            ' If POLQA analyzer leveling is not complete, may have massive gain out of range.
            While (Math.Abs(Measurement + 26.0) > 1.0) And (Unstable = False) ' 30.09.2010 von 0.3 auf 1 gesetzt
                ' The level is too low, increase the gain to increase the level.  Factor 26.0 determined empirically.
                ' POLQA will be set to normalization level of -20 dBov, i.e. -26 dBm, independent of its class. 
                Gain = Gain - Measurement - 26.0
                ' Prevent possible infinite loop if analyzer always returns strange value.
                If (Gain > 30.0) Then
                    ' Above 30 dB of gain the input range is treated as too large. If the range
                    ' was not raised and exceeds 0.06 V, it is divided by 2.1 (about −6.4 dB, e.g.
                    ' 1 V to 0.476 V) and a range change is checked once more. Otherwise the loop
                    ' ends with "no signal".
                    TResult = ProgramMonitoring.UPVQuery("SENSe:VOLTage:RANGe" & GeneratorChannel.ToString & ":VALue?")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return NaN
                    End If

                    If (Not RangeChanged) And (Val(TResult) > 0.06) Then  ' '15.09.2010 vorher 0.26
                        ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe" & GeneratorChannel.ToString & ":VALue " & (Val(TResult) / 2.1).ToString(CultureInfo.InvariantCulture))
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return NaN
                        End If
                        UPVRemote.UPVStartRestart()
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return NaN
                        End If
                        TResult = ProgramMonitoring.UPVQuery("STAT:XQUE:EVEN?")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return NaN
                        End If
                        Unstable = (Val(TResult) = TransferRange(GeneratorChannel))
                        If (Unstable) Then
                            _ErrorMessage = "level instable"
                            Exit While
                        End If
                        ' The level is measured again in the new range, from the gain before
                        ' this step.
                        Gain = Gain + Measurement + 26.0
                        TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:DEGLevel?")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return NaN
                        End If
                        Measurement = Val(TResult)
                    Else
                        Unstable = True
                        _ErrorMessage = "no signal"
                        Exit While
                    End If
                Else
                    ' *WAI keeps the level query below from running before the new gain has been
                    ' applied.
                    ProgramMonitoring.UPVCommand("SENSe:FUNCtion:POLQa:GAIN " & Gain.ToString("0.00", CultureInfo.InvariantCulture) & " DB;*WAI")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return NaN
                    End If
                    TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:DEGLevel?")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return NaN
                    End If
                    Measurement = Val(TResult)
                End If
            End While
            If (Unstable = True) Then
                Return NaN
            End If
        End If

        ' for PESQ or POLQA provided level leveling is stable
        ' for PESQ and POLQA without level control
        TResult = ProgramMonitoring.UPVQuery("SENS:DATA" & GeneratorChannel.ToString & "?")
        If (BreakMeasurement = True) Then
            EndMeasuring()
            Return NaN
        End If
        Result = Val(TResult)

        ' Set measurement path to Sending before SetAnalyzer so that RangeFactor
        ' returns the desired value.
        ProgramMonitoring.UPVCommand("SENSe:FUNCtion:MMODe DUT")
        If (BreakMeasurement = True) Then
            EndMeasuring()
            Return NaN
        End If

        ' Program response to create degraded file only if requested.
        If DegradedFile <> String.Empty Then
            ' degraded.wav is stored from the instrument here, except in a POLQA run that was
            ' gain-normalised or had its range raised. In those runs the file already on
            ' D:/UPV/User is copied as it stands.
            If Not ((AnalyzerFunction = "POLQA") And (Normalize Or RangeChanged)) Then
                ProgramMonitoring.UPVCommand("MMEMory:STORe:PWAVeform 'D:/UPV/User/degraded.wav'")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return NaN
                End If
            End If

            ' FolderPath needs a backslash in DegradedFile. The folder is created if it does not
            ' exist.
            FileName = FolderPath(DegradedFile)

            If Not System.IO.Directory.Exists(FileName) Then
                System.IO.Directory.CreateDirectory(FileName)
            End If

            ' Whether or not degraded file is copied must depend on whether or not it was overwritten before, 
            ' either before POLQA evaluation or after POLQA gain adjustment.
            If System.IO.File.Exists(DegradedFile) Then
                System.IO.File.Delete(DegradedFile)
            End If
            ' The copy reads D:/UPV/User/degraded.wav through the local file system, so this path
            ' must be reachable from the PC running the program.
            System.IO.File.Copy("D:/UPV/User/degraded.wav", DegradedFile)
        End If

        Return Result

    End Function 'RunSingle


    'Sets current signal in generator for fixed gain (r.m.s. with crest factor 5.3) and peak value 33.2 dB r.m.s.
    Private Function SetGeneratorSignal(ByVal SignalFile As String, ByVal Gain As Double) As Boolean

        ' Load wavefile to arbitrary memory.
        If (SignalFile <> "") Then
            ' An empty SignalFile keeps the waveform already loaded and changes only the gain.
            If System.IO.File.Exists(SignalFile) Then
                ProgramMonitoring.UPVCommand("MMEMory:LOAD:ARBitrary '" & ScpiText(SignalFile) & "'")
            Else
                ProgramMonitoring.ProcessErrorMessage("Load Setup", "Specified wave file does not exist.", "Open existing wave file and re-try!", "File not found")
            End If
        End If

        ' Set signal gain in dBr to get 0 dBV output amplitude.
        ProgramMonitoring.UPVCommand("SOURce:VOLTage:TOTal " & Gain.ToString("0.0##", CultureInfo.InvariantCulture) & " DBR")

        Return True

    End Function 'SetgeneratorSignal


    ' Sets current signal in generator for fixed gain (r.m.s. with crest factor 5.3) and peak value 33.2 dB r.m.s.
    ' When ScalePkToFS is assigned to TRUE, the normalization value of a signal file loaded after this 
    ' command is determined always with respect to full scale rather than the previous signal's normalization.
    Private Function SetGeneratorSignal(ByVal SignalFile As String, ByVal Gain As Double, ByVal ScalePkToFS As Boolean) As Boolean

        ' Load wavefile to arbitrary memory.
        If (SignalFile <> "") Then
            If System.IO.File.Exists(SignalFile) Then
                ProgramMonitoring.UPVCommand("MMEMory:LOAD:ARBitrary '" & ScpiText(SignalFile) & "'")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

            Else
                ProgramMonitoring.ProcessErrorMessage("Load Setup", "Specified wave file does not exist.", "Open existing wave file and re-try!", "File not found")
            End If
        End If

        ' Set signal gain in dBr to get 0 dBV output amplitude.
        ProgramMonitoring.UPVCommand("SOURce:VOLTage:TOTal " & Gain.ToString("0.0##", CultureInfo.InvariantCulture) & " DBR")
        If (BreakMeasurement = True) Then
            EndMeasuring()
            Return False
        End If

        ' Scale playback signal according to maximum signal level.
        If ScalePkToFS Then
            ' The scaling mode is sent only after SignalFile was loaded above, so it is in place
            ' for the next file loaded.
            ProgramMonitoring.UPVCommand("SOURce:PLAY:SCALepktofs ON")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
        Else ' Scale playback signal to normalized values (default).
            ProgramMonitoring.UPVCommand("SOURce:PLAY:SCALepktofs OFF")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
        End If

        Return True

    End Function 'SetgeneratorSignal


    'Sorts Values array in ascending order (bubble sort algorithm).
    Private Sub SortAscending(ByRef Values() As Double)

        Dim Index1, Index2 As Integer
        Dim Swap As Double

        ' Bubble sort in place. A pair is swapped when the later value is smaller, so each pass
        ' carries the largest remaining value to the end and the array ends up ascending: {3, 1,
        ' 2} becomes {1, 2, 3}. Arrays of length 0 or 1 are left unchanged.
        For Index1 = 1 To Values.Length - 1
            For Index2 = 1 To Values.Length - Index1
                If Values(Index2) < Values(Index2 - 1) Then
                    Swap = Values(Index2)
                    Values(Index2) = Values(Index2 - 1)
                    Values(Index2 - 1) = Swap
                End If
            Next Index2
        Next Index1

    End Sub 'SortAscending


    ' Returns the average of Values().
    Private Function Average(ByVal Values() As Double, ByVal MinIndex As Integer, ByVal MaxIndex As Integer) As Double

        Dim Index As Integer

        Average = NaN

        ' MinIndex and MaxIndex are both included, so indices 2 to 4 average three values. An
        ' empty or out-of-bounds range returns the NaN marker.
        If (MaxIndex >= MinIndex) And (Values.Length > MaxIndex) And (MinIndex >= 0) Then
            Average = 0.0
            For Index = MinIndex To MaxIndex
                Average += Values(Index)
            Next Index

            Average /= (MaxIndex - MinIndex + 1)
        End If

    End Function 'Average


    ' Returns the 6 digit floating point firmware version if the unit is initialized; or 0 otherwise.
    Private Function GetFWVersion() As Integer

        ' Variables
        Dim Version As String
        Dim Strings() As String
        Dim V As Integer

        ' The version is the fourth comma field of *IDN?. When the reply has exactly four fields,
        ' the second "-"-separated part of it is used. major.minor.patch becomes major·1000000 +
        ' minor·1000 + patch, so "1.4.2" gives 1004002. Any missing field throws and yields 0.
        Try
            Version = UPVQuery("*IDN?")
            Strings = Version.Split(","c)
            Version = Strings(3)
            If Strings.Length = 4 Then
                Strings = Version.Split("-"c)
                Version = Strings(1)
            End If
            Strings = Version.Split("."c)
            V = 1000000 * Val(Strings(0)) + 1000 * Val(Strings(1)) + Val(Strings(2))
            Return V
        Catch ex As Exception
            Return 0
        End Try

    End Function 'GetFWVersion


    ' Stores spectrum information.
    Private Sub SaveSpectrum(ByVal FileName As String, ByVal Levels() As Single, ByVal Frequencies() As Single, Optional ByVal SpeechLevel As Single = Single.MaxValue)

        ' Variables
        Dim Index As Integer

        ' Opens or creates a file for input and stores level information.
        Try
            ' Any existing file is deleted and rewritten. It gets a header line, then one
            ' "frequency<TAB>level" line per entry of Frequencies, so Levels must have at least as
            ' many entries. The speech level line is added only when a value below the
            ' Single.MaxValue default is passed.
            If System.IO.File.Exists(FileName) Then
                System.IO.File.Delete(FileName)
            End If

            FileOpen(11, FileName, OpenMode.Output)
            PrintLine(11, "UPV_1GA62_SCL")
            For Index = 0 To Frequencies.Length - 1
                PrintLine(11, Frequencies(Index).ToString("0.###", CultureInfo.InvariantCulture) & Chr(9) & Levels(Index).ToString("0.000", CultureInfo.InvariantCulture))
            Next Index
            If (SpeechLevel < NaN) Then
                PrintLine(11, SpeechLevel.ToString("0.000", CultureInfo.InvariantCulture) & Chr(9) & "#Active Speech Level")
            End If
            FileClose(11)
        Catch ex As Exception
            ' Closes file number 11 before passing the exception on, so a failed write does not
            ' leave the file open.
            FileClose(11)
            Throw ex
        End Try

    End Sub 'SaveSpectrum


    ' Receiving Loudness Rating narrowband.
    'RLR = -57.14 * Log(Sum(10 ^ ((Sensitivity - RefRcvSensitivity) / 57.14)))
    Private Function RLRNarrow(ByVal Sensitivity() As Double) As Double

        ' Variables
        Dim Index As Byte
        Dim RLRSum As Double
        Dim RefRcvSensitivity() As Double = {85.0, _
                                            74.7, _
                                            79.0, _
                                            63.7, _
                                            73.5, _
                                            69.1, _
                                            68.0, _
                                            68.7, _
                                            75.1, _
                                            70.4, _
                                            81.4, _
                                            76.5, _
                                            93.3, _
                                            113.8}

        ' Uses Sensitivity(3) to Sensitivity(16), 14 values paired with the 14 reference values.
        ' In the ThirdOctaveFrequencies layout these are 200 Hz to 4 kHz. 0.0175 is 1/57.14. If
        ' every band equals its reference, the sum is 14 and RLR = −57.14·log10(14) ≈ −65.5 dB.
        RLRSum = 0.0
        For Index = 4 To 17 ' Narrowband defined for 3rd octave band 200 ... 3.15 kHz with indexes 4 ... 17
            RLRSum += Math.Pow(10.0, 0.0175 * (Sensitivity(Index - 1) - RefRcvSensitivity(Index - 4)))
        Next Index
        RLRNarrow = (-1.0 / 0.0175) * Math.Log10(RLRSum)

    End Function 'RLRNarrow


    ' Receiving Loudness Rating wideband.
    'RLR = -57.14 * Log(Sum(10 ^ ((Sensitivity - RefRcvSensitivity) / 57.14)))
    Private Function RLRWide(ByVal Sensitivity() As Double) As Double

        ' Variables
        Dim Index As Byte
        Dim RLRSum As Double
        Dim RefRcvSensitivity() As Double = {152.8, _
                                             116.2, _
                                              91.3, _
                                              85.3, _
                                              75.0, _
                                              79.3, _
                                              64.0, _
                                              73.8, _
                                              69.4, _
                                              68.3, _
                                              69.0, _
                                              75.4, _
                                              70.7, _
                                              81.7, _
                                              76.8, _
                                              93.6, _
                                             114.1, _
                                             144.6, _
                                             165.8, _
                                             166.7}

        ' Uses Sensitivity(0) to Sensitivity(19), so at least 20 values are needed. If every band
        ' equals its reference, RLR = −57.14·log10(20) ≈ −74.3 dB.
        RLRSum = 0.0
        For Index = 1 To 20 ' wideband defined for 3rd octave band 100 ... 8 kHz with indexes 1 ... 20
            RLRSum += Math.Pow(10.0, 0.0175 * (Sensitivity(Index - 1) - RefRcvSensitivity(Index - 1)))
        Next Index
        RLRWide = (-1.0 / 0.0175) * Math.Log10(RLRSum)

    End Function 'RLRWide


    ' Sending Loudness Rating narrowband.
    'SLR = -57.14 * Log(Sum(10 ^ ((Sensitivity - RefSndSensitivity) / 57.14)))
    Private Function SLRNarrow(ByVal Sensitivity() As Double) As Double

        ' Variables
        Dim Index As Byte
        Dim SLRSum As Double
        Dim RefSndSensitivity() As Double = {76.9, _
                                            62.6, _
                                            62.0, _
                                            44.7, _
                                            53.1, _
                                            48.5, _
                                            47.6, _
                                            50.1, _
                                            59.1, _
                                            56.7, _
                                            72.2, _
                                            72.6, _
                                            89.2, _
                                            117.0}

        ' Same band pairing as RLRNarrow. A sensitivity 10 dB above reference in every band lowers
        ' the rating by exactly 10 dB.
        SLRSum = 0.0
        For Index = 4 To 17 ' Narrowband defined for 3rd octave band 200 ... 3.15 kHz with indexes 4 ... 17
            SLRSum += Math.Pow(10.0, 0.0175 * (Sensitivity(Index - 1) - RefSndSensitivity(Index - 4)))
        Next Index
        SLRNarrow = (-1.0 / 0.0175) * Math.Log10(SLRSum)

    End Function 'SLRNarrow


    ' Sending Loudness Rating wideband.
    'SLR = -57.14 * Log(Sum(10 ^ ((Sensitivity - RefSndSensitivity) / 57.14)))
    Private Function SLRWide(ByVal Sensitivity() As Double) As Double

        ' Variables
        Dim Index As Byte
        Dim SLRSum As Double
        Dim RefSndSensitivity() As Double = {154.5, _
                                             115.4, _
                                              89.0, _
                                              77.2, _
                                              62.9, _
                                              62.3, _
                                              45.0, _
                                              53.4, _
                                              48.8, _
                                              47.9, _
                                              50.4, _
                                              59.4, _
                                              57.0, _
                                              72.5, _
                                              72.9, _
                                              89.5, _
                                             117.3, _
                                             157.3, _
                                             172.2, _
                                             181.7}

        ' Needs at least 20 values. Every band at its reference gives about −74.3 dB, as in
        ' RLRWide.
        SLRSum = 0.0
        For Index = 1 To 20 ' wideband defined for 3rd octave band 100 ... 8 kHz with indexes 1 ... 20
            SLRSum += Math.Pow(10.0, 0.0175 * (Sensitivity(Index - 1) - RefSndSensitivity(Index - 1)))
        Next Index
        SLRWide = (-1.0 / 0.0175) * Math.Log10(SLRSum)

    End Function 'SLRWide


    'Liefert den Inhalt von ValueArray als mit Kommata getrennten String.
    Private Function Assemble(ByVal ValueArray() As Double) As String

        ' Variables
        Dim Counter As Integer
        Dim EndIndex As Integer
        Dim Value As String = String.Empty

        ' Initialize index space.
        EndIndex = ValueArray.Length - 1

        ' The first value uses the default ToString and the rest "0.0######", so {1, 2.5} gives
        ' "1,2.5". An empty array throws on ValueArray(0) and returns String.Empty.
        Try
            ' Add each other index.
            Value = ValueArray(0).ToString
            For Counter = 1 To EndIndex
                If Counter < ValueArray.Length Then
                    Value += ("," + ValueArray(Counter).ToString("0.0######"))
                End If
            Next

            ' Return assembled value.
            Return Value
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function ' Assemble


    'Liefert das Maximum des Arrays.
    Private Function Maximum(ByVal Array() As Double) As Double

        Dim Counter As Integer

        ' If the array is empty or every value is below −1E+10, the start value −1E+10 is
        ' returned.
        Maximum = -1.0E+10
        For Counter = 0 To Array.Length - 1
            If Array(Counter) > Maximum Then Maximum = Array(Counter)
        Next

    End Function


    'Liefert das Minimum des Arrays.
    Private Function Minimum(ByVal Array() As Double) As Double

        Dim Counter As Integer

        ' If the array is empty or every value is above 1E+10, the start value 1E+10 is returned.
        Minimum = 1.0E+10
        For Counter = 0 To Array.Length - 1
            If Array(Counter) < Minimum Then Minimum = Array(Counter)
        Next

    End Function


    'Loads setup from FileName and returns True if successfully completed.
    Private Function LoadSetup(ByVal FileName As String) As Boolean

        'Variables
        Dim Success As Boolean = False

        ' *CLS clears the status registers first, so later status queries see only events of this
        ' setup. *WAI makes the instrument finish loading before it executes the next command.
        ' True means the file existed and the command was sent; exceptions return False without a
        ' message.
        Try
            'Clear status.
            ProgramMonitoring.UPVCommand("*CLS")

            If System.IO.File.Exists(FileName) Then

                'Load measurement setup.
                ProgramMonitoring.UPVCommand("MMEMory:LOAD:STATe '" & ScpiText(FileName) & "';*WAI")

                Success = True
            Else
                ProgramMonitoring.ProcessErrorMessage("Load Setup", "Setup file " & FileName & " not found.", "Measurement aborted.", "Error")
            End If
        Catch ex As Exception
        End Try

        Return Success

    End Function


    ' To support AutoDelay() this value is read from a file, if existing and up to date.
    Private Shared Function GetSignalFileLevel(ByVal SignalName As String) As Double

        ' Variables
        Dim CalFileDateTime, SignalFileDateTime As System.DateTime
        Dim CalFileName, Line, SignalFileName As String
        Dim LineFields() As String
        ' 2.0E+38 means "no level", and callers accept a result only below 1.0E+38. It is returned
        ' when a file is missing (with a message) or when the .cal file is older than the .wav
        ' (silently).
        Dim AL As Double = 2.0E+38

        ' Program
        Try
            CalFileName = ProgramMonitoring.WorkingDir & "\" & SignalName & ".cal"
            SignalFileName = ProgramMonitoring.WorkingDir & "\" & SignalName & ".wav"

            If System.IO.File.Exists(SignalFileName) Then
                If System.IO.File.Exists(CalFileName) Then
                    CalFileDateTime = System.IO.File.GetLastWriteTimeUtc(CalFileName)
                    SignalFileDateTime = System.IO.File.GetLastWriteTimeUtc(SignalFileName)
                    ' Compares UTC write times. The .cal file must be at least as new as the .wav,
                    ' otherwise it is ignored.
                    If Date.Compare(CalFileDateTime, SignalFileDateTime) >= 0 Then
                        FileOpen(1, CalFileName, OpenMode.Input)
                        Line = LineInput(1)
                        If Line = "UPV_1GA62_SCL" Then
                            Line = LineInput(1)
                            LineFields = Line.Split(CType(Chr(9), Char))
                            If LineFields(1).EndsWith("#Active speech level re FS") Then
                                AL = Val(LineFields(0))
                            End If
                        Else
                            ProgramMonitoring.ProcessErrorMessage("File equalization", "Invalid content in file" & vbCrLf & "'" & CalFileName & "'", String.Empty, "Error")
                        End If
                        FileClose(1)
                    End If
                Else
                    ProgramMonitoring.ProcessErrorMessage("Delay", "File " & CalFileName & " missing.", String.Empty, "Error")
                End If
            Else
                ProgramMonitoring.ProcessErrorMessage("Delay", "File " & SignalFileName & " missing.", String.Empty, "Error")
            End If
        Catch ex As Exception
            ' FileClose() without arguments closes every file opened with FileOpen, not just
            ' number 1.
            FileClose()
        End Try

        Return AL

    End Function 'GetSignalFileLevel


    ' Provides level corrected signal file for auto-determine delay measurement.
    Private Function UpdateSignalFile(ByVal SignalName As String, ByVal EqualizationFileName As String) As Boolean

        ' Variables
        Dim Success As Boolean = True
        Dim Update As Boolean = True

        ' Program
        Try
            Dim AL, ScalingFactor As Double
            Dim SignalFileDateTime, EqualizationFileDateTime As DateTime
            Dim LevelCorrectionFileDateTime, WavFileDateTime As DateTime
            Dim LevelCorrectionFileName, SignalFileName As String
            Dim LvlCorrectedSignalFileName As String

            ' The derived names drop the last four characters of EqualizationFileName (a dot and a
            ' three-letter extension) and append "_" & SignalName. "C:\cal\mouth.txt" with "five"
            ' gives "C:\cal\mouth_five.cal" and "C:\cal\mouth_five.wav".
            LevelCorrectionFileName = EqualizationFileName.Substring(0, EqualizationFileName.Length - 4) & "_" & SignalName & ".cal"
            SignalFileName = ProgramMonitoring.WorkingDir & "\" & SignalName & ".wav"
            LvlCorrectedSignalFileName = EqualizationFileName.Substring(0, EqualizationFileName.Length - 4) & "_" & SignalName & ".wav"

            ' A missing signal or equalization file leaves its time at DateTime.MinValue, so it
            ' cannot trigger an update. Success is already False, though, and no files are
            ' written.
            If System.IO.File.Exists(SignalFileName) Then
                SignalFileDateTime = System.IO.File.GetLastWriteTimeUtc(SignalFileName)
            Else
                MessageBox.Show("Specified signal file missing.", _
                                            "Auxiliary Delay Measurement", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Success = False
            End If
            If System.IO.File.Exists(EqualizationFileName) Then
                EqualizationFileDateTime = System.IO.File.GetLastWriteTimeUtc(EqualizationFileName)
            Else
                MessageBox.Show("Mouth equalization missing." & vbCrLf & _
                                            "Calibrate artificial mouth and re-try!", _
                                            "Auxiliary Delay Measurement", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Success = False
            End If

            If System.IO.File.Exists(LevelCorrectionFileName) And _
               System.IO.File.Exists(LvlCorrectedSignalFileName) Then
                LevelCorrectionFileDateTime = System.IO.File.GetLastWriteTimeUtc(LevelCorrectionFileName)
                WavFileDateTime = System.IO.File.GetLastWriteTimeUtc(LvlCorrectedSignalFileName)
                ' Regenerates when the signal or equalization file is newer than the correction
                ' file, or when the equalization file is newer than the filtered wav. If either
                ' derived file is missing, Update stays True.
                Update = ((Date.Compare(SignalFileDateTime, LevelCorrectionFileDateTime) > 0) Or _
                          (Date.Compare(EqualizationFileDateTime, LevelCorrectionFileDateTime) > 0) Or _
                          (Date.Compare(EqualizationFileDateTime, WavFileDateTime) > 0))
            End If

            If Update Then
                AL = GetSignalFileLevel(SignalName)
                ' AL must be below 1.0E+38. The 2.0E+38 "no level" marker from GetSignalFileLevel
                ' fails this test.
                Success = (Success And (AL < 1.0E+38))
                If Success Then
                    ' The old correction file is deleted before filtering. A failed filter run
                    ' then leaves no correction file, and the next call regenerates it.
                    If System.IO.File.Exists(LevelCorrectionFileName) Then
                        System.IO.File.Delete(LevelCorrectionFileName)
                    End If
                    If PreFilterDelaySignal(SignalName, EqualizationFileName, ScalingFactor) Then
                        FileOpen(1, LevelCorrectionFileName, OpenMode.Output)
                        PrintLine(1, "RS_UPV_MC")
                        ' Stored correction = −AL + 20·log10(ScalingFactor). AL −26 dB with
                        ' ScalingFactor 0.5 gives 26 − 6.02 = 19.98 dB. GetLevelCorrection splits
                        ' this line at the tab and checks the tag after it.
                        PrintLine(1, (-AL + 20.0 * Math.Log10(ScalingFactor)).ToString(CultureInfo.InvariantCulture), Chr(9), _
                                  "# Level correction")
                        FileClose(1)
                    Else
                        Success = False
                    End If
                End If
            End If
        Catch ex As Exception
            FileClose()
            Return False
        End Try

        Return Success

    End Function 'UpdateSignalFile


    ' Udjusts the up to date level correction of a signal based on the new level information provided by the corresponding 
    ' calibration file for an auxiliary delay measurement
    Private Function GetLevelCorrection(ByVal SignalName As String, ByVal EqualizationFileName As String) As Double

        ' Variables
        Dim CorrectionGain As Double = 2.0E+38
        Dim LevelCorrectionFileName, Line, SignalFileName As String
        Dim LineFields() As String
        Dim LevelTime, WavTime, EqualizationTime As DateTime
        Dim MeasurementTime As DateTime = Date.Now

        ' Program
        Try
            ' Uses the same derived name as UpdateSignalFile. The correction file must be strictly
            ' newer than both the signal .wav and the equalization file; otherwise an "outdated"
            ' error is shown and 2.0E+38 is returned. If any of the three files is missing,
            ' 2.0E+38 is returned without a message.
            LevelCorrectionFileName = EqualizationFileName.Substring(0, EqualizationFileName.Length - 4) & "_" & SignalName & ".cal"
            SignalFileName = ProgramMonitoring.WorkingDir & "\" & SignalName & ".wav"

            If System.IO.File.Exists(LevelCorrectionFileName) And _
               System.IO.File.Exists(SignalFileName) And _
               System.IO.File.Exists(EqualizationFileName) Then
                LevelTime = System.IO.File.GetLastWriteTimeUtc(LevelCorrectionFileName)
                WavTime = System.IO.File.GetLastWriteTimeUtc(SignalFileName)
                EqualizationTime = System.IO.File.GetLastWriteTimeUtc(EqualizationFileName)
                If Date.Compare(LevelTime, WavTime) > 0 Then
                    If Date.Compare(LevelTime, EqualizationTime) > 0 Then
                        FileOpen(1, LevelCorrectionFileName, OpenMode.Input)
                        Line = LineInput(1)
                        If Line = "RS_UPV_MC" Then
                            Line = LineInput(1)
                            LineFields = Line.Split(CType(Chr(9), Char))
                            If LineFields(1).EndsWith("# Level correction") Then
                                CorrectionGain = Val(LineFields(0))
                            Else
                                ProgramMonitoring.ProcessErrorMessage("Delay", "Invalid calibration file for test signal.", "Measurement aborted.", "Error")
                            End If
                        Else
                            ProgramMonitoring.ProcessErrorMessage("Delay", "Invalid calibration file for test signal.", "Measurement aborted.", "Error")
                        End If
                        FileClose(1)
                    Else
                        ProgramMonitoring.ProcessErrorMessage("Delay", "Calibration file of test signal outdated.", "Measurement aborted.", "Error")
                    End If
                Else
                    ProgramMonitoring.ProcessErrorMessage("Delay", "Calibration file of test signal outdated.", "Measurement aborted.", "Error")
                End If
            End If
        Catch ex As Exception
            FileClose()
        End Try

        Return CorrectionGain

    End Function 'GetLevelCorrection


    ' Sets current signal in generator for fixed gain (r.m.s. with crest factor 5.3) and peak value 33.2 dB r.m.s.
    Private Function SetGenerator(ByVal GenReference As Double, ByRef SignalFileName As String, ByVal GenPeak As Double, ByVal TestPath As ProgramMonitoring.PathDescription) As Boolean

        ' Variables
        Dim GenRMS As Double

        ' Measurement code
        Try
            ProgramMonitoring.UPVCommand("SOURce:PLAY:RESTart OFF")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Only Sending (generator CH1) and Receiving (CH2) are accepted. Any other path
            ' returns False without calling EndMeasuring.
            If TestPath = ProgramMonitoring.PathDescription.Sending Then
                ProgramMonitoring.UPVCommand("OUTPut:CHANnel CH1")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

            ElseIf TestPath = ProgramMonitoring.PathDescription.Receiving Then
                ProgramMonitoring.UPVCommand("OUTPut:CHANnel CH2")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

            Else
                Return False
            End If

            ' The reference is set before the level below, because the DBR level is relative to
            ' it.
            ProgramMonitoring.UPVCommand("SOURce:VOLTage:REFerence " & GenReference.ToString("0.#######", CultureInfo.InvariantCulture) & " V")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
            ' GenRMS = GenPeak + 20·log10(GenReference) in dBV. 0.5 V with −4.7 dBr gives −10.72
            ' dBV. More than 20 dBV (10 V) is rejected, but the file is already loaded by then.
            GenRMS = GenPeak + 20.0 * Math.Log10(GenReference)

            ProgramMonitoring.UPVCommand("MMEMory:LOAD:ARBitrary '" & ScpiText(SignalFileName) & "'")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            If GenRMS > 20 Then
                ProgramMonitoring.ProcessErrorMessage("Delay", "Test signal level exceeds generator range.", String.Empty, "Error")
                ProgramMonitoring.EndMeasuring()
                Return False
            End If
            ProgramMonitoring.UPVCommand("SOURce:VOLTage " & GenPeak.ToString("0.####", CultureInfo.InvariantCulture) & " DBR")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            Return True
        Catch ex As Exception
            MessageBox.Show("Error during generator configuration.", _
                                "Auxiliary delay measurement", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return False

    End Function 'SetGenerator


    ' Configures analyzer, producing mouth or ear reference output levels.
    Private Function SetAnalyzer(ByVal AnalyzerCalibrationValue As Double, ByVal TestPath As ProgramMonitoring.PathDescription) As Boolean

        ' Measurement code
        Try
            ' In both paths the input typed GEN1 or GEN2 feeds trace A and the balanced input
            ' feeds trace B. Trace A therefore always carries the generator side and trace B the
            ' device response, which is the order in which DelayMeasurementCorr reads AY and BY.
            If TestPath = ProgramMonitoring.PathDescription.Sending Then
                ProgramMonitoring.UPVCommand("INPut:COUPling DC")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ProgramMonitoring.UPVCommand("INPut2:COUPling AC")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ProgramMonitoring.UPVCommand("INPut:TYPE GEN1")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ' Reference for trace A is −AnalyzerCalibrationValue − 2.22 dBV. A DSLCorrect of
                ' 3.93 gives −6.15 dBV.
                ProgramMonitoring.UPVCommand("DISPlay:WAVeform:A:REFerence:VALue " & (-AnalyzerCalibrationValue - 2.22).ToString(CultureInfo.InvariantCulture) & " dBV")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ProgramMonitoring.UPVCommand("INPut2:TYPE BAL")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ' The generator monitor input is fixed at a 10 V range.
                ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe:VALue 10")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ' Device input range = 10^((4 − Cal) / 20) V. Cal 3.93 gives about 1.008 V, and
                ' each extra dB of Cal lowers the range by 1 dB.
                ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe2:VALue " & (10.0 ^ ((4.0 - AnalyzerCalibrationValue) / 20.0)).ToString(CultureInfo.InvariantCulture))
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ProgramMonitoring.UPVCommand("DISPlay:WAVeform:A:YSOurce LEV1")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ProgramMonitoring.UPVCommand("DISPlay:WAVeform:B:YSOurce LEV2")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
            Else
                ProgramMonitoring.UPVCommand("INPut2:COUPling DC")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ProgramMonitoring.UPVCommand("INPut:COUPling AC")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ProgramMonitoring.UPVCommand("INPut:TYPE BAL")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ProgramMonitoring.UPVCommand("INPut:COMMon GROund")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ProgramMonitoring.UPVCommand("DISPlay:WAVeform:A:REFerence:VALue " & AnalyzerCalibrationValue & " dBV")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ' Device input range = 10^((30 + Cal) / 20) V. Cal −20 gives 3.16 V.
                ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe:VALue " & (10.0 ^ ((30.0 + AnalyzerCalibrationValue) / 20.0)).ToString(CultureInfo.InvariantCulture))
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ProgramMonitoring.UPVCommand("INPut2:TYPE GEN2")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe2:VALue 10")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ProgramMonitoring.UPVCommand("DISPlay:WAVeform:A:YSOurce LEV2")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ProgramMonitoring.UPVCommand("DISPlay:WAVeform:B:YSOurce LEV1")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show("Error during analyzer configuration.", "Auxiliary delay measurement", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return False

    End Function 'SetAnalyzer


    'Liefert den Absolutwert des betragsgrößten Arrayelements.
    Private Function AbsoluteMax(ByVal Array() As Single) As Single

        Dim Value As Single
        Dim Counter As Integer

        AbsoluteMax = 0.0
        For Counter = 0 To Array.Length - 1
            Value = Math.Abs(Array(Counter))
            If Value > AbsoluteMax Then AbsoluteMax = Value
        Next

    End Function


    'Determines absolute maxima between XArray and YArray. Returns curve of length Length with largest values at the beginning of the array. 
    'The first x length values for which the condition between maxima does not fail twice in a row are evaluated, XArray and YArray must have 
    'the same length and must be especially well sampled in the time range where where the absolute maximum is to be expected.
    'Interval specifies, that a maximum is valid if no other value exists within Interval, for which this maximum is smaller.
    'The returned array is sorted beginning with the highest maximum. The unused cells of the array are assigned the smallest possible value.
    Private Function AbsoluteMaxima(ByVal XArray() As Single, ByVal YArray() As Single, ByVal Interval As Integer, ByVal Length As Integer) As Curve

        ' Variables
        Dim Pos, Insert, LeftMark, RightMark As Integer
        Dim IsPeak As Boolean
        Dim LastPeak, FirstPosition, Index As Integer

        'Return Variable
        Dim Maxima As New Curve
        ' −2 lets position 0 pass the test "more than one position after the previous peak".
        LastPeak = -2

        ReDim Maxima.XArray(0)
        ReDim Maxima.YArray(0)
        ' Position 0, which is lag 0 in DelayMeasurementCorr, is examined only when zero delay is
        ' allowed.
        If _AllowZeroDelay Then
            FirstPosition = 0
        Else
            FirstPosition = 1
        End If


        ' A Length of 0 or less returns one-element arrays holding 0.
        If Length > 0 Then

            ReDim Maxima.XArray(Length - 1)
            ReDim Maxima.YArray(Length - 1)

            'Initialize values.
            For Pos = 0 To Length - 1
                ' Unused result slots keep −1E+20 as Y and 0 as X, so callers see them as the
                ' weakest entries.
                Maxima.YArray(Pos) = -1.0E+20
            Next Pos

            'Determine extremum values.
            For Pos = FirstPosition To YArray.Length - 2
                ' The last sample is never examined. The window is Pos ± Interval, clipped to the
                ' array: with Interval 96 at Pos 10 it runs from 0 to 106.
                If (Pos - Interval >= 0) Then LeftMark = Pos - Interval Else LeftMark = 0
                If (Pos + Interval <= YArray.Length - 1) Then RightMark = Pos + Interval Else RightMark = YArray.Length - 1
                ' A new peak must lie more than one position after the previously accepted one.
                IsPeak = ((Pos - LastPeak) > 1)

                ' A peak must be strictly greater than every value to its left but only greater
                ' than or equal to those on its right. On a flat top the leftmost sample is
                ' therefore taken.
                If LeftMark < Pos Then
                    For Index = LeftMark To Pos - 1
                         IsPeak = IsPeak And (YArray(Pos) > YArray(Index))
                    Next Index
                End If

                If RightMark > Pos Then
                    For Index = Pos + 1 To RightMark
                         IsPeak = IsPeak And (YArray(Pos) >= YArray(Index))
                    Next Index
                End If

                If IsPeak Then
                    LastPeak = Pos

                    ' Inserts into a list kept in descending Y order. Entries from the insert
                    ' point onward move down one slot, and the smallest drops off the end.
                    For Index = 0 To Maxima.YArray.Length - 1
                        If YArray(Pos) > Maxima.YArray(Index) Then
                            If Index < Maxima.YArray.Length - 1 Then

                                For Insert = Maxima.YArray.Length - 2 To Index Step -1
                                    Maxima.YArray(Insert + 1) = Maxima.YArray(Insert)
                                    Maxima.XArray(Insert + 1) = Maxima.XArray(Insert)
                                Next Insert

                            End If

                            Maxima.XArray(Index) = XArray(Pos)
                            Maxima.YArray(Index) = YArray(Pos)
                            Exit For
                        End If
                    Next Index

                End If

            Next Pos

        End If

        Return Maxima

    End Function 'AbsoluteMaxima


    'Normalisiert Array auf den Wert 1 und liefert das Ergebnis zurück.
    Private Function Normalize(ByVal Array() As Single) As Single()

        ' Variables
        Dim Counter As Integer
        Dim Normalized(Array.Length - 1) As Single
        Dim Maximum As Single

        ' An all-zero or empty input makes Maximum 0, so every entry becomes NaN (0/0).
        Maximum = AbsoluteMax(Array)

        For Counter = 0 To Array.Length - 1
            Normalized(Counter) = Array(Counter) / Maximum
        Next

        Normalize = Normalized

    End Function


    'Liefert das im dB-Maß skalare arithmetische Mittel eines Signals mit 2 * Interval + 1 Abtastpunkten.
    Private Function Smooth(ByVal Values() As Single, ByVal Interval As Byte) As Single()

        ' Array to save the "smoothed" fields.
        Dim Smoothed(Values.Length - 1) As Single
        Dim Counter, Left, Right, Index As Integer
        Dim Sum, Mean As Single

        ' Set the boundaries of the range that corresponds to the interval to be smoothed.
        For Counter = 0 To Values.Length - 1
            ' The window is Counter ± Interval and shrinks symmetrically near the ends so it stays
            ' centred. With Interval 5, sample 2 averages samples 0 to 4, and sample 0 uses only
            ' itself.
            Left = -Interval
            Right = Interval

            If (Counter + Left) < 0 Then
                Left = 0 - Counter
                Right = 0 - Left
            End If

            If (Counter + Right) > Values.Length - 1 Then
                Right = Values.Length - 1 - Counter
                Left = 0 - Right
            End If

            Sum = 0
            Mean = 0

            ' Calculate the arithmetic mean with the current field as its center.
            For Index = Left To Right
                ' Values are treated as dB: each is turned into a linear amplitude, the amplitudes
                ' are averaged, and the mean is turned back into dB. 0 dB and 20 dB average to
                ' 20·log10(5.5) ≈ 14.8 dB.
                Sum = Sum + Math.Pow(10, Values(Counter + Index) / 20)
                Mean += 1
            Next Index

            ' Convert the mean to dB again.
            Smoothed(Counter) = 20.0 * Math.Log10(Sum / Mean)
        Next Counter

        ' Return the "smoothed values.
        Smooth = Smoothed

    End Function 'Smooth


    ' Converts values contained in Array to range [0% ... 100%].
    Private Shared Function ToProcent(ByVal Array() As Single) As Single()
        ' Variables
        Dim Index As Integer
        Dim Converted(Array.Length - 1) As Single

        ' 0.42 becomes 42. Values are not clipped to 0 … 100.
        For Index = 0 To Array.Length - 1
            Converted(Index) = 100.0F * Array(Index)
        Next

        ToProcent = Converted
    End Function 'ToProcent


    ' Determines the delay between the samples in XArray and YArray.
    ' XArray and YArray must have the same length and must be especially well sampled in the domain described by the MinDelay,
    ' MaxDelay. MaxDelay should be near the maximum possible delay. 
    ' AnalysisLength is measured in samples. In this period, all other samples will be multiplied and stored.
    ' An unidentified correlation maximum, especially depending on the presence of higher values in XArray or YArray, is
    ' returned if the "Delay" is larger than MaxDelay.
    ' If neither XArray nor YArray are the same in both directions, so there could be multiple "Delays" if Bidirectional is true.
    ' By setting Bidirectional to false, only local maxima with positive delay are treated.
    ' It is recommended that both lengths correspond to patterns of the values.
    Private Function DelayMeasurementCorr(ByVal MinDelay As Double, ByVal ResultLength As Integer, ByVal AnalysisLength As Integer, ByVal Bidirectional As Boolean, ByRef XValues() As Double, ByRef YValues() As Double, ByRef DelayResult As Double, ByRef SN As Double) As Boolean

        ' Variables
        Dim Length As Integer
        ' Plays and measures once, then correlates trace AY (generator side) with trace BY (device
        ' side). DelayResult is in ms. It starts as the NaN marker and stays so if an exception
        ' occurs. SN is the ratio of the chosen peak to the next listed peak, as worked out below.
        Dim StartIndex As Integer
        Dim EndIndex As Integer
        Dim Counter, n As Integer
        Dim Index As Integer
        Dim AY() As Single
        Dim BY() As Single
        Dim Correlator As FastCorrelator
        Dim Center As Double
        Dim Peaks() As Double = New Double(1) {}
        Dim Distances() As Double
        Dim TResult As String
        Dim Values() As Single
        Dim MaxValue As Double
        Dim Lag As Double
        Dim Curve As Curve
        Dim Lags() As Single

        ' Initialization 
        ReDim Distances(1)

        ' Pattern evaluation accepted to significantly improve sensitivity.
        ' The results may not be valid at the beginning and always at the end of the time interval, 
        ' so it is important to have the desired 'pattern' not in this region.
        Correlator = New FastCorrelator((ResultLength / _SpeedFactor(_DelaySignalIndex)), _
                                        AnalysisLength, _
                                        Bidirectional, _
                                        _CalculationLength(_DelaySignalIndex))

        ' The correlator above is sized for ResultLength / SpeedFactor lags. With the defaults
        ' that is 34800 / 6 = 5800 lags of 0.125 ms each, covering 725 ms.
        Try
            ' Initialize delay discovery.
            DelayResult = NaN

            UPVRemote.UPVStartPlayMeas()
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
            TResult = UPVQuery("TRAC:WAV:LOAD:COUNt:AY?")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
            ' n is the point count of trace AY. BY is requested with the same count, so both
            ' traces hold n points.
            n = Val(TResult)
            AY = UPVRemote.UPVRealQuery("TRAC:WAV:LOAD:AY?", n)
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
            BY = UPVRemote.UPVRealQuery("TRAC:WAV:LOAD:BY?", n)
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Wav-Dateiinhalt normieren.
            AY = Normalize(AY)
            ' Both traces are scaled to a peak of 1, so the different levels of generator side and
            ' device side do not scale the correlation values.
            BY = Normalize(BY)

            ' Skips _StartDelay: 49 ms × 48 = sample 2352. With the default settings EndIndex =
            ' 2352 + 34800 + 28800 = 65952, clipped to the last sample of AY.
            StartIndex = Convert.ToInt32(_StartDelay(_DelaySignalIndex) * 48)
            EndIndex = StartIndex + ResultLength + AnalysisLength
            ' Nicht über Fileende gehen.
            If EndIndex > AY.Length - 1 Then
                EndIndex = AY.Length - 1
            End If
            ' Only every SpeedFactor-th sample pair is fed, which decimates both traces. A factor
            ' of 6 turns 48 kHz into 8 kHz.
            For Index = StartIndex To EndIndex Step _SpeedFactor(_DelaySignalIndex)
                Correlator.LengthUpdate(AY(Index), BY(Index))
            Next Index

            Values = Correlator.CorrelationResult
            n = Values.Length
            ' The correlation result is smoothed over 11 points (Interval 5) and scaled to percent
            ' before the peak search.
            Values = Smooth(Values, 5)
            Values = ToProcent(Values)
            ReDim Lags(n - 1)
            If Bidirectional Then
                ' Center is half of ResultLength in samples, with a small downward bias before
                ' rounding. 34800 gives 17400, so with Bidirectional the first lag is −17400 / 48
                ' = −362.5 ms.
                Center = CInt(System.Math.Round((0.5 * ResultLength) - 0.001))
            End If
            For Index = 0 To n - 1
                If Bidirectional Then
                    ' Lags is in ms. Index 100 with SpeedFactor 6 is 600
                    ' samples, i.e. 12.5 ms.
                    Lags(Index) = (Index * _SpeedFactor(_DelaySignalIndex) - Center) / 48.0
                Else
                    Lags(Index) = (Index * _SpeedFactor(_DelaySignalIndex)) / 48.0
                End If

            Next Index
            ' Collects up to 10 peaks that are at least 96 lag steps apart: 96 × 6 / 48 = 12 ms
            ' with SpeedFactor 6, or 16 ms with 8.
            Curve = AbsoluteMaxima(Lags, Values, 96, 10)
            ' Decreases the values to 300
            Length = Math.Round((Lags.Length / 300 - 0.5))
            ' Length above is the block size for a display curve of about 300 points, roughly n /
            ' 300 rounded, so 5800 points give 19. With 300 or fewer points Length becomes 0. The
            ' division by it then yields infinity, CInt throws, and the run ends in the error
            ' message.
            ReDim YValues(Math.Round(CInt(n / Length) - 0.5))
            ReDim XValues(YValues.Length - 1)
            For Index = 0 To YValues.Length - 2
                YValues(Index) = -1.0E+20
                For Counter = 1 To Length - 1
                    ' Each block keeps its largest absolute value and the lag where it occurs, for
                    ' YValues and XValues.
                    MaxValue = Math.Abs(Values(Length * Index + Counter))
                    Lag = Lags(Length * Index + Counter)
                    If MaxValue > YValues(Index) Then
                        YValues(Index) = MaxValue
                        XValues(Index) = Lag
                    End If
                Next
            Next
            If Values.Length > Length * (YValues.Length - 2) + (Length - 1) Then
                XValues(YValues.Length - 1) = Length * (YValues.Length - 0.5) * _SpeedFactor(_DelaySignalIndex) / 48.0
                YValues(YValues.Length - 1) = Math.Abs(Values(Length * (YValues.Length - 1) - 1))
                For Counter = Length * (YValues.Length - 1) + 1 To Values.Length - 1
                    MaxValue = Math.Abs(Values(Counter))
                    If MaxValue > YValues(YValues.Length - 1) Then
                        YValues(YValues.Length - 1) = MaxValue
                    End If
                Next
            End If

            ' Find delay.
            Index = -1
            ' Takes the strongest listed peak whose lag is at least MinDelay. If none qualifies,
            ' Index stops at the last entry and that entry's lag is returned anyway.
            Do
                Index += 1
            Loop Until Curve.XArray(Index) >= MinDelay Or Index = Curve.XArray.Length - 1

            ' Determine signal to noise ratio if delay found and possible.
            If Index < (Curve.XArray.Length - 1) Then
                ' SN = chosen peak / next listed peak with lag ≥ MinDelay. With MinDelay 0 and
                ' one-directional lags this is strongest / second strongest, e.g. 60 % / 40 % =
                ' 1.5. If only one peak was found, the next slot still holds −1E+20 with lag 0. SN
                ' then becomes a tiny negative number and fails any MinSN.
                Counter = Index + 1
                Do
                    SN = (Curve.YArray(Index) / Curve.YArray(Counter))
                    Counter += 1

                Loop Until (Curve.XArray(Counter - 1) >= MinDelay) Or (Counter > (Curve.XArray.Length - 1))
            Else
                ' There is no later entry to compare with. SN 1.0 stays below the default MinSN of
                ' 1.2.
                SN = 1.0
            End If

            DelayResult = Curve.XArray(Index)
            Return True
        Catch ex As Exception
            MessageBox.Show("Error during cross correlation.", "Auxiliary delay measurement", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return False

    End Function 'DelayMeasurementCorr


    'Wandelt den durch Kommata begrenzten String Valuelist in ein Array um und liefert dieses zurück.
    'Entscheidend ist, daß die Parameter chin, chout, generrher, analrher, - außer im Zahlzeichen - die selben sind.
    Private Function ToValField(ByVal valuelist As String) As Double()

        ' Variables
        Dim stringlist() As String
        Dim X As Long
        Dim Values() As Double

        ' Val always uses "." as the decimal point, whatever the current culture, and reads only
        ' the leading number of each item. An empty string gives one element, 0.
        stringlist = VB.Split(valuelist, ",") 'Kommavoneinanderenlegen
        ReDim Values(stringlist.Length - 1) 'Füllenlassen
        For X = LBound(stringlist) To UBound(stringlist) 'ReelleWerte
            Values(X) = Val(stringlist(X))
        Next

        ToValField = Values

    End Function


#Region "Methods to be called by MainMenu"

#Region "generic start"

    ' Called if Single Measure is pressed to put the measurement to ready state. This will enable/disable
    ' certain modes and will be used in conjunction with the run function.
    Public Function StartSingleMeasurement() As Boolean

        ' Command code
        ProgramMonitoring.UPVCommand("Output On")
        If (BreakMeasurement = True) Then
            EndMeasuring()
            Return False
        End If

        ' INIT:CONT OFF puts the analyzer into single measurement mode, so a measurement runs only
        ' when triggered.
        ProgramMonitoring.UPVCommand("INIT:CONT OFF")
        If (BreakMeasurement = True) Then
            EndMeasuring()
            Return False
        End If

        Return True

    End Function 'StartSingleMeasurement


    ' Load setup in UPV.
    Public Function LoadSetup(ByVal Output As Byte, _
                         ByVal Input As Byte, _
                         ByVal OutCal As Double, _
                         ByVal InCal As Double, _
                         ByVal SetupFile As String, _
                         ByVal SignalFile As String, _
                         ByVal Gain As Double, _
                         ByVal GenFiltFile As String, _
                         ByVal AnFiltFile As String, _
                         ByVal ScaleToFS As Boolean) As Boolean

        ' Return value
        LoadSetup = False

        ' Reset measurement error/error message label.
        Try
            _ErrorMessage = String.Empty

            ' The setup state is loaded first because it replaces the instrument settings. File,
            ' channels, reference, gain, range, filters and scaling set before it would be
            ' overwritten.
            If System.IO.File.Exists(SetupFile) Then
                ' Load setup file to UPV.
                ProgramMonitoring.UPVCommand("MMEMory:LOAD:STATe '" & ScpiText(SetupFile) & "'")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ' Load wavefile to ARB.
                If (SignalFile <> "") Then
                    ' A missing wave file is reported, but the remaining settings are still
                    ' applied.
                    If System.IO.File.Exists(SignalFile) Then
                        ProgramMonitoring.UPVCommand("MMEMory:LOAD:ARBitrary '" & ScpiText(SignalFile) & "'")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                    Else
                        ProgramMonitoring.ProcessErrorMessage("Load Setup", "Wave file" & vbCrLf & "'" & SignalFile & "'" & vbCrLf & "does not exist.", _
                                                         "Open existing wave file and re-try!", "File not found")
                    End If
                End If

                ' Set input and output.
                ProgramMonitoring.UPVCommand("OUTPut:CHANnel CH" & Output.ToString)
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ProgramMonitoring.UPVCommand("INPut:CHANnel CH" & Input.ToString)
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ' Set current reference value in generator.
                ProgramMonitoring.UPVCommand("SOURce:VOLTage:REFerence " & OutCal.ToString("0.000000", CultureInfo.InvariantCulture) & " V")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ' Set output gain.
                ProgramMonitoring.UPVCommand("SOURce:VOLTage:TOTal " & Gain.ToString("0.###", CultureInfo.InvariantCulture) & " DBR")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ' Set analyzer range to manage arbitrary signal upload.
                ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe" & Input.ToString & ":VALue " & (0.71 * InCal).ToString(CultureInfo.InvariantCulture))
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ' The range sent above is 0.71 × InCal, e.g. InCal 2 V gives 1.42 V. Empty filter
                ' names keep the filters stored in the setup. User filter 9 is used for the
                ' generator and 8 for the analyzer.
                If (GenFiltFile <> String.Empty) Then
                    ProgramMonitoring.UPVCommand("SENSe:UFILter9 FILE")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ProgramMonitoring.UPVCommand("SENSe:UFILter9:FNAMe '" & ScpiText(GenFiltFile) & "'")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ProgramMonitoring.UPVCommand("SOURce:FILTer UFIL9")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                End If

                If (AnFiltFile <> String.Empty) Then
                    ProgramMonitoring.UPVCommand("SENSe:UFILter8 FILE")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ProgramMonitoring.UPVCommand("SENSe:UFILter8:FNAMe '" & ScpiText(AnFiltFile) & "'")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ProgramMonitoring.UPVCommand("INPut:FILTer UFIL8")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                End If

                If ScaleToFS Then
                    ProgramMonitoring.UPVCommand("SOURce:PLAY:SCALepktofs ON")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                Else
                    ProgramMonitoring.UPVCommand("SOURce:PLAY:SCALepktofs OFF")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                End If

                ' Output is switched on last, after all signal settings are in place. There is no
                ' break check after it.
                UPVCommand("OUTP ON")

                ' All OK, set return value.
                LoadSetup = True

            Else
                ProgramMonitoring.ProcessErrorMessage("Load Setup", "Setup file" & vbCrLf & "'" & SetupFile & "'" & vbCrLf & "does not exist.", _
                                                      "Open existing setup file and re-try!", "File not found")
                LoadSetup = False
            End If
        Catch ex As Exception
            ProgramMonitoring.ProcessErrorMessage("Load Setup", "Error while loading setup.", _
                                                  String.Empty, "Exception")
            LoadSetup = False
        End Try

    End Function 'LoadSetup


    ' Load setup in UPV.
    Public Function LoadSetup(ByVal Output As Byte, _
                         ByVal Input As Byte, _
                         ByVal OutCal As Double, _
                         ByVal InCal As Double, _
                         ByVal SetupFile As String, _
                         ByVal SignalFile As String, _
                         ByVal Gain As Double, _
                         ByVal GenFiltFile As String, _
                         ByVal AnFiltFile As String, _
                         ByVal ScaleToFS As Boolean, _
                         ByVal PlaySingle As Boolean) As Boolean

        ' Return value
        LoadSetup = False

        ' Reset measurement error/error message label.
        Try
            _ErrorMessage = String.Empty

            ' Same sequence as the overload above, with the playback mode added at the end.
            If System.IO.File.Exists(SetupFile) Then
                ' Load setup file to UPV.
                ProgramMonitoring.UPVCommand("MMEMory:LOAD:STATe '" & ScpiText(SetupFile) & "'")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ' Load wavefile to ARB.
                If (SignalFile <> "") Then
                    If System.IO.File.Exists(SignalFile) Then
                        ProgramMonitoring.UPVCommand("MMEMory:LOAD:ARBitrary '" & ScpiText(SignalFile) & "'")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                    Else
                        ProgramMonitoring.ProcessErrorMessage("Load Setup", "Wave file" & vbCrLf & "'" & SignalFile & "'" & vbCrLf & "does not exist.", _
                                                         "Open existing wave file and re-try!", "File not found")
                    End If
                End If

                ' Set input and output.
                ProgramMonitoring.UPVCommand("OUTPut:CHANnel CH" & Output.ToString)
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
                ProgramMonitoring.UPVCommand("INPut:CHANnel CH" & Input.ToString)
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ' Set current reference value in generator.
                ProgramMonitoring.UPVCommand("SOURce:VOLTage:REFerence " & OutCal.ToString("0.000000", CultureInfo.InvariantCulture) & " V")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ' Set output gain.
                ProgramMonitoring.UPVCommand("SOURce:VOLTage:TOTal " & Gain.ToString("0.###", CultureInfo.InvariantCulture) & " DBR")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ' Set analyzer range to manage arbitrary signal upload.
                ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe" & Input.ToString & ":VALue " & (0.71 * InCal).ToString(CultureInfo.InvariantCulture))
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                If (GenFiltFile <> String.Empty) Then
                    ProgramMonitoring.UPVCommand("SENSe:UFILter9 FILE")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ProgramMonitoring.UPVCommand("SENSe:UFILter9:FNAMe '" & ScpiText(GenFiltFile) & "'")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ProgramMonitoring.UPVCommand("SOURce:FILTer UFIL9")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                End If

                If (AnFiltFile <> String.Empty) Then
                    ProgramMonitoring.UPVCommand("SENSe:UFILter8 FILE")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ProgramMonitoring.UPVCommand("SENSe:UFILter8:FNAMe '" & ScpiText(AnFiltFile) & "'")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ProgramMonitoring.UPVCommand("INPut:FILTer UFIL8")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                End If


                If ScaleToFS Then
                    ProgramMonitoring.UPVCommand("SOURce:PLAY:SCALepktofs ON")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                Else
                    ProgramMonitoring.UPVCommand("SOURce:PLAY:SCALepktofs OFF")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                End If

                ' PlaySingle plays the file once without restart. Otherwise playback repeats with
                ' automatic restart.
                If PlaySingle Then
                    ProgramMonitoring.UPVCommand("SOURce:PLAY:RESTart OFF")
                    ProgramMonitoring.UPVCommand("SOURce:PLAY:MODE TOSingle")
                Else
                    ProgramMonitoring.UPVCommand("SOURce:PLAY:RESTart AUTO")
                    ProgramMonitoring.UPVCommand("SOURce:PLAY:MODE TOCont")
                End If
                UPVCommand("OUTP ON")

                ' All OK, set return value.
                LoadSetup = True

            Else
                ProgramMonitoring.ProcessErrorMessage("Load Setup", "Setup file" & vbCrLf & "'" & SetupFile & "'" & vbCrLf & "does not exist.", _
                                                      "Open existing setup file and re-try!", "File not found")
                LoadSetup = False
            End If
        Catch ex As Exception
            ProgramMonitoring.ProcessErrorMessage("Load Setup", "Error while loading setup.", _
                                                  String.Empty, "Exception")
            LoadSetup = False
        End Try

    End Function 'LoadSetup


    ' Returns P.56 Ref speech active level measured by UPV with speech of current opened file without any level adjustment.
    ' ActivityFactor provides the relative time of active speech in current file.
    Public Function ActiveLevel(ByVal Reader As WaveFileReader, _
                                ByVal Header As WaveFile.HeaderData, _
                                ByRef ActiveLevelResult As Double, _
                                ByRef ActivityFactor As Double) As Boolean

        ' Variables
        Dim Counter As Long = 0
        ' Computes speech activity by threshold counting. There are 21 thresholds from 0.5 down in
        ' 3 dB steps, an envelope from two 30 ms smoothing stages, and a 200 ms hangover. The
        ' active level is where the level over the active time lies 15.9 dB above the threshold,
        ' interpolated between neighbouring thresholds.
        Dim Sample As Double
        Dim Fast As Double
        Dim K As Double
        Dim LongTermLevel As Double
        Dim ActiveLevelDown As Double
        Dim Index As Integer
        Dim Hangover As Integer
        Dim SoundSum As Double = 0.0
        Dim LongTimeAverage As Double = 0.0
        Dim Level1 As Double = 0.0               ' Level immediately following Sample as average over absolute values.
        Dim Level1Down As Double = 0.0           ' Level15 seconds following Sample as average over absolute values.

        ' Return variables
        Dim Result As Boolean = False

        Dim Threshold() As Double
        Dim SinceActive() As Integer
        Dim ActiveCount() As Integer
        Dim SignalLevel() As Double
        Dim ThresholdLevel(20) As Double

        Dim Factor As Double

        ' Program - initialize variables
        ReDim Threshold(20)
        ReDim SinceActive(20)                ' Samples since the envelope last reached each threshold.
        ReDim ActiveCount(20)                ' Active samples per threshold.
        ReDim SignalLevel(20)                ' Level over the active time per threshold.

        Factor = 100.0 / (Header.DurationInSeconds * Header.SamplesPerSecond)

        Dim DeltaValue As Boolean = False

        ' Program
        Try
            ProgramMonitoring.MeasureBox.HeaderText = "Calculating..."
            ProgramMonitoring.MeasureBox.InfoText = "active speech level"
            ProgramMonitoring.MeasureBox.Show()
            Application.DoEvents()

            ' Mean square filter parameters. Switching times.
            ' Filter noise
            Fast = Math.Exp(-1.0 / (0.03 * Header.SamplesPerSecond))
            ' Fast above is the one-pole coefficient for a 30 ms time constant. At 48 kHz it is
            ' exp(−1/1440) ≈ 0.999306, which makes K ≈ 0.000694.
            K = 1.0 - Fast

            ' Hangover of 0.2 s in samples, i.e. 9600 at 48 kHz.
            Hangover = 0.2 * Header.SamplesPerSecond

            'Initialize thresholds.
            Threshold(0) = 0.5
            ' SinceActive starts at the hangover length, so the start of the file counts as
            ' inactive until the envelope first reaches a threshold.
            SinceActive(0) = Hangover
            For Index = 1 To 20
                ' Each threshold is 1/√2 of the previous one, i.e. 3 dB lower. They run from 0.5
                ' (−6.02 dB) down to 0.5 / 2^10 ≈ 0.000488 (−66.2 dB).
                Threshold(Index) = Threshold(Index - 1) / 1.4142135623730951
                ActiveCount(Index) = 0
                SinceActive(Index) = Hangover
            Next Index

            While Reader.FileEnd = False
                Sample = Reader.GetMonoSample
                Counter += 1
                SoundSum += Sample
                LongTimeAverage += (Sample * Sample)
                Level1 = (Fast * Level1) + (K * Math.Abs(Sample))
                ' Second smoothing stage. Its input is Level1, which is already positive.
                Level1Down = (Fast * Level1Down) + (K * Math.Abs(Level1))

                ' Count samples for all threshold values and determine active and non-active samples.
                For Index = 0 To 20
                    ' For each threshold, a sample counts as active when the envelope reaches the
                    ' threshold, or while fewer than Hangover samples have passed since it last did.
                    If (Level1Down >= Threshold(Index)) Then
                        ActiveCount(Index) += 1
                        SinceActive(Index) = 0
                        DeltaValue = True
                    End If
                    If (Level1Down < Threshold(Index)) And (SinceActive(Index) < Hangover) Then
                        ActiveCount(Index) += 1
                        SinceActive(Index) += 1
                    End If
                Next Index

                Application.DoEvents()
            End While

            ' An empty file gives 0 / 0 here, i.e. NaN.
            LongTermLevel = 10 * Math.Log10(LongTimeAverage / Counter)
            For Index = 0 To 20
                ' Energy over the active time only. A threshold that was never reached leaves
                ' ActiveCount at 0, which makes this level +Infinity rather than raising an exception.
                SignalLevel(Index) = 10 * Math.Log10(LongTimeAverage / ActiveCount(Index))
                ThresholdLevel(Index) = 20 * Math.Log10(Threshold(Index))
            Next

            ' If the margin never crosses 15.9 dB, ActiveLevelResult keeps the value passed in,
            ' and True is still returned.
            For Index = 0 To 19
                If (SignalLevel(Index) - ThresholdLevel(Index)) = 15.9 Then
                    ActiveLevelResult = SignalLevel(Index)
                End If
                If ((SignalLevel(Index) - ThresholdLevel(Index)) < 15.9) And ((SignalLevel(Index + 1) - ThresholdLevel(Index + 1)) > 15.9) Then
                    ' Linear interpolation to 15.9 dB. Margins of 15 and 17 dB with levels −30 and
                    ' −28 dB give −30 + 2 × 0.9 / 2 = −29.1 dB.
                    ActiveLevelResult = SignalLevel(Index) + (SignalLevel(Index + 1) - SignalLevel(Index)) * (15.9 - (SignalLevel(Index) - ThresholdLevel(Index))) _
                    / (SignalLevel(Index + 1) - ThresholdLevel(Index + 1) - (SignalLevel(Index) - ThresholdLevel(Index)))
                    ActiveLevelDown = ThresholdLevel(Index) + (ThresholdLevel(Index + 1) - ThresholdLevel(Index)) * (15.9 - (SignalLevel(Index) - ThresholdLevel(Index))) _
                    / (SignalLevel(Index + 1) - ThresholdLevel(Index + 1) - (SignalLevel(Index) - ThresholdLevel(Index)))
                End If
            Next Index

            ' Percentage of active time. A long-term level of −30 dB and an active level of −27 dB
            ' give 100 × 10^(−0.3) ≈ 50.1 %.
            ActivityFactor = 100.0 * (10 ^ ((LongTermLevel - ActiveLevelResult) / 10.0))

            Result = True

            ProgramMonitoring.MeasureBox.Hide()
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProgramMonitoring.ProcessErrorMessage("File equalization", "Exception " & ex.ToString, "File equalization not successful.", "Exception")
        End Try

        Return Result
    End Function 'ActiveLevel


    ' Returns gain setting in which specified channel was last calibrated. A generator or detector needs
    ' only be calibrated if its range may exceed full scale; therefore, combinations within full scale need not
    ' be calibrated and Single.MaxValue is returned.
    Default Public ReadOnly Property CalRange(ByVal Channel As Byte) As Single
        Get
            ' Variables
            Dim Value As Single
            ' Only channels 1 and 2 are read; any other channel returns Single.MaxValue. As the
            ' Default property it can also be read as instance(Channel).
            Dim Response As String

            ' Return value.
            If (Channel > 0) And (Channel < 3) Then
                If (_CalRange(Channel) > 1.0E+37) Then ' Calibration data not read yet.
                    ' UPV remote control command set dependent diagnostic command not affected by ADU measurement error.
                    ProgramMonitoring.UPVCommand("DIAGnostic:PASSword '<DIAG_PASSWORD>'")
                    ' The values at adjustment addresses 8 and 9 go to elements 0 and 1. Element 2
                    ' is not written here.
                    ProgramMonitoring.UPVCommand("DIAGnostic:ADJustment AANLr0")
                    ProgramMonitoring.UPVCommand("DIAGnostic:ADJustment:ADDRess 8")
                    Response = ProgramMonitoring.UPVQuery("DIAGnostic:ADJustment:FDATa?")
                    _CalRange(0) = Val(Response)
                    ProgramMonitoring.UPVCommand("DIAGnostic:ADJustment:ADDRess 9")
                    Response = ProgramMonitoring.UPVQuery("DIAGnostic:ADJustment:FDATa?")
                    _CalRange(1) = Val(Response)
                End If
                ' Channel 1 returns element 0 and channel 2 returns element 1.
                Value = _CalRange(Channel - 1)
            Else
                Return Single.MaxValue
            End If

            Return Value
        End Get
    End Property


    ' Returns AD conversion amplification factor of the UPV.
    ' Only use in conjunction with initialized UPV or else returns 0.
    Public Function [RangeFactor](ByVal Channel As Byte) As Single

        ' Variables
        Dim Response As String
        Dim RangeGain As Single = Single.MaxValue
        Dim AD As Double
        Dim Counter As Integer = 0

        ' Determines count of active averaging AD filters.
        Response = ProgramMonitoring.UPVQuery("INPut:FILTer?")
        ' Counts the filter slots that are not OFF, from 0 to 4. Each one changes the scaling
        ' below.
        If Response <> "OFF" Then
            Counter += 1
        End If
        Response = ProgramMonitoring.UPVQuery("SENSe:FILTer?")
        If Response <> "OFF" Then
            Counter += 1
        End If
        Response = ProgramMonitoring.UPVQuery("SENSe:FILTer2?")
        If Response <> "OFF" Then
            Counter += 1
        End If
        Response = ProgramMonitoring.UPVQuery("SENSe:FILTer3?")
        If Response <> "OFF" Then
            Counter += 1
        End If

        ' Evaluates last parameter in command "SENSE:VOLTAGE:RANGE<X>:VALUE?" to determine amplification.
        Response = ProgramMonitoring.UPVQuery("SENSe:VOLTage:RANGe" & Channel.ToString & ":VALue?")

        ' Only these exact reply strings are recognised. Any other reply leaves RangeGain at
        ' Single.MaxValue, which makes the factor close to 0.
        Try
            Select Case Response
                Case "0.018" : RangeGain = 179.3481F
                Case "0.03" : RangeGain = 100.456F
                Case "0.06" : RangeGain = 56.68059F
                Case "0.1" : RangeGain = 31.74781F
                Case "0.18" : RangeGain = 17.93803F
                Case "0.3" : RangeGain = 10.04741F
                Case "0.6" : RangeGain = 5.64233F
                Case "1" : RangeGain = 3.16037F
                Case "1.8" : RangeGain = 1.78566F
                Case "3" : RangeGain = 1.00018F
                Case "6" : RangeGain = 0.562685F
                Case "10" : RangeGain = 0.317926F
                Case "18" : RangeGain = 0.178076F
                Case "30" : RangeGain = 0.09988F
                Case "60" : RangeGain = 0.056434F
                Case "100" : RangeGain = 0.03161F
            End Select

            ' AD is close to 2^31 for any filter count. With no filters it is (2^23 − 1) × 2^8 =
            ' 2147483392.
            AD = (2 ^ (23 + Counter) - 1) * (2 ^ (8 - Counter)) ' AD value at 23 bit maximum master response

            ' Example with no filters, range reply "1" and CalRange 1: 6.1224 / 3.16037 /
            ' 2147483392 ≈ 9.02E−10, so RangeFactor × 2^31 ≈ 1.937. An exception returns the NaN
            ' marker.
            Return (((2.0 ^ Counter) * (6.1224 / CalRange(Channel))) / RangeGain) / AD
        Catch ex As Exception
            Return NaN
        End Try

    End Function 'RangeFactor


    ' Analyzes third octave band levels with respect to full scale and 1kHz tone signal at respective 
    ' sample index and loads spectrum file with 1/3 octave frequencies in Hz as Frequencies and levels 
    ' Spectrum in dB in correspondingly indexed entries. Provides level values in dBFS for each of the
    ' third octave frequencies.
    Public Function ThirdOctaveAnalysis(ByVal WavReader As WaveFileReader, _
                                        ByVal StartIndex As Long, _
                                        ByVal AnalysisLength As Long, _
                                        ByVal SpeechBandwidth As ProgramMonitoring.CodecBandwidth, _
                                        ByRef Spectrum() As Single, _
                                        ByRef Frequencies() As Single) As Boolean


        ' Variables
        Dim Band, Index As Integer
        ' StartIndex is not read here. Analysis starts at the reader's current position, which is
        ' why callers call Reset first. AnalysisLength counts input samples at the file's own
        ' rate. Any exception returns False without a message.
        Dim LastBand As Byte
        Dim Value As Single
        Dim Coefficients() As FastIIRFilterCoefficients
        Dim Detectors() As FastRMSDetector
        Dim Filt() As FastIIRFilter
        Dim Repeats As Integer
        Dim Success As Boolean = False
        Dim Samples As Long = 0
        Dim SamplesPerSecond As Integer

        Try
            ' Analysis bandwidth depends upon speech bandwidth designation.
            Select Case SpeechBandwidth
                ' The band count follows ThirdOctaveFrequencies: 16 means bands 0 to 16 (100 Hz to
                ' 4 kHz), 19 goes up to 8 kHz, and 20 up to 10 kHz.
                Case ProgramMonitoring.CodecBandwidth.Narrowband : LastBand = 16
                Case ProgramMonitoring.CodecBandwidth.Wideband : LastBand = 19
                Case Else : LastBand = 20
            End Select

            SamplesPerSecond = WavReader.Header.SamplesPerSecond
            ' The filters run at 48 kHz, so each input sample is fed Repeats times; a 16
            ' kHz file gives 3. A 44.1 kHz file gives 1 and is filtered as if it were 48 kHz.
            Repeats = Convert.ToInt32(48000.0 / SamplesPerSecond)

            ReDim Filt(LastBand)
            ReDim Detectors(LastBand)

            ' The coefficient set must hold at least LastBand + 1 filters.
            Coefficients = FastSpecialCoefficients.ThirdOctaveFilters()

            For Band = 0 To LastBand
                Filt(Band) = New FastIIRFilter(4, Coefficients(Band).StageCoefficients)
                Detectors(Band) = New FastRMSDetector()
            Next Band

            While (Samples < AnalysisLength) And (WavReader.FileEnd = False)
                Value = WavReader.GetMonoSample

                Samples += 1

                ' Raise the sampling rate to the UPV default of 48 kHz.
                For Band = 0 To LastBand
                    For Index = 1 To Repeats
                        Filt(Band).Update(Value)
                        Detectors(Band).Update(Filt(Band).OutputSample)
                    Next Index
                Next
            End While

            ReDim Spectrum(LastBand)
            ReDim Frequencies(LastBand)

            ' Load third octave band filtered input sum values to levels.
            For Band = 0 To LastBand
                ' Level in dB of the RMS of the filtered signal. An RMS of 0 gives −Infinity.
                Spectrum(Band) = 20.0 * Math.Log10(Detectors(Band).TotalRMS)
                Frequencies(Band) = ThirdOctaveFrequencies(Band)
            Next

            Success = True
        Catch ex As Exception

        End Try

        Return Success

    End Function 'ThirdOctaveAnalysis


    ' Returns the 6 digit floating point firmware version if the unit is initialized; otherwise 0.
    Public Function FirmwareVersion() As Integer

        Try
            Return GetFWVersion()
        Catch ex As Exception
            Return 0
        End Try

    End Function


#End Region


#Region "downlink start"

    ' Downlink reference spectrum.
    Public Function DownlinkReferenceSpectrum(ByVal SignalFileName As String, ByVal WavReader As WaveFileReader, _
                                              ByVal StartIndex As Long, ByVal AnalysisLength As Long, ByVal SpeechBandwidth As ProgramMonitoring.CodecBandwidth) As Boolean

        ' Variables
        Dim Index As Integer
        Dim Result As Boolean = False

        Dim FilePath As String
        Dim FileName As String
        Dim CalFile As String
        Dim NewCalFile As String
        Dim Attributes As System.IO.FileAttributes
        Dim NewAttributes As System.IO.FileAttributes
        Dim Spectrum() As Single = New Single() {}
        Dim Frequencies() As Single = New Single() {}
        Dim Line As String
        Dim SpeechLevelRef As Single

        Try
            ' Break out of for loop if analysis failed.
            FileName = System.IO.Path.GetFileName(SignalFileName)
            FilePath = SignalFileName.Remove(SignalFileName.Length - FileName.Length)
            ' "C:\sig\five.wav" gives FilePath "C:\sig\", FileName "five", CalFile
            ' "C:\sig\five.cal" and NewCalFile "C:\sig\DLCal_five.cal". A name without a dot
            ' throws at Remove and ends in the catch.
            FileName = FileName.Remove(FileName.LastIndexOf("."))
            CalFile = FilePath & FileName & ".cal"
            NewCalFile = FilePath & "DLCal_" & FileName & ".cal"

            ProgramMonitoring.MeasureBox.HeaderText = "Analyzing"
            ProgramMonitoring.MeasureBox.InfoText = "ref. spectrum '" & FileName & "'"
            ProgramMonitoring.MeasureBox.Show()
            ProgramMonitoring.Delay(10)

            FileOpen(5, CalFile, OpenMode.Input)
            Line = LineInput(5)
            If Line = "UPV_1GA62_SCL" Then
                Line = LineInput(5)
                SpeechLevelRef = Val(Line)
            Else
                ProgramMonitoring.MeasureBox.Hide()
                ProgramMonitoring.ProcessErrorMessage("Downlink test", "Invalid content in file" & vbCrLf & "'" & CalFile & "'", _
                                                      String.Empty, "Error")
                FileClose(5)
                ProgramMonitoring.MeasureBox.Hide()
                Return False
            End If
            FileClose(5)

            ' Rewind and analyze file.
            WavReader.Reset()
            If ThirdOctaveAnalysis(WavReader, StartIndex, AnalysisLength, SpeechBandwidth, Spectrum, Frequencies) Then
                For Index = 0 To Spectrum.Length - 1
                    ' Offset = 3.926 − SpeechLevelRef − 18.214. A speech level of −26 shifts every
                    ' band by +11.712 dB.
                    Spectrum(Index) += (3.926F - SpeechLevelRef - 18.214)
                Next
                ' Delete calibration file if existing.
                If (System.IO.File.Exists(NewCalFile) = True) Then
                    Attributes = System.IO.File.GetAttributes(NewCalFile)
                    ' FileAttributes.ReadOnly is 1, and masking with 32766 clears it, along with
                    ' any flag above 32767. This keeps File.Delete from failing on a read-only
                    ' file.
                    NewAttributes = (Attributes And CType(32766, System.IO.FileAttributes))
                    System.IO.File.SetAttributes(NewCalFile, NewAttributes)
                    System.IO.File.Delete(NewCalFile)
                End If

                ' Save spectrum and level file to the same directory as the
                ' reference spectrum with the file base name of the reference file in
                ' the file implied by NewCalFile.
                SaveSpectrum(NewCalFile, Spectrum, Frequencies)
                Result = True

            End If
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProgramMonitoring.ProcessErrorMessage("DL ref. spect. calibration", "Exception " & ex.ToString, "Not successful.", "Exception")
            FileClose()
        End Try

        ProgramMonitoring.MeasureBox.Hide()
        Return Result

    End Function


    ' Plays degraded speech file, records and stores result file.
    ' Setup file name may be String.Empty to suppress program to restore measurement setup.
    Public Function PlayAndRecord(ByVal SetupName As String, _
                                  ByVal PlayFileName As String, _
                                  ByVal RecordFileName As String, _
                                  ByVal OutCal As Double, _
                                  ByVal Gain As Double, _
                                  ByVal GeneratorChannel As Byte, _
                                  ByVal AnalyzerChannels As ProgramMonitoring.Channels, _
                                  ByVal Ground As Boolean, _
                                  ByVal Range1 As Double, _
                                  ByVal Range2 As Double, _
                                  ByVal GenFiltFile As String, _
                                  ByVal AnFiltFile As String, _
                                  ByVal PreDelay As Double, _
                                  Optional ByVal BW As ProgramMonitoring.CodecBandwidth = ProgramMonitoring.CodecBandwidth.Fullband, _
                                  Optional ByVal MinLevel As Double = -240.0) As Boolean


        ' Variables
        Dim TResult As String
        Dim FileLength As Double
        Dim MinReading As Double
        Dim NewRange As Double

        ' Return variable.
        Dim Success As Boolean = False

        ' Compute minimum level.
        MinReading = 10.0 ^ (MinLevel / 20.0)

        ' MinReading above is MinLevel as a linear reading: −240 dB gives 1E−12 and −60 dB gives 0.001.
        ' Each recorded channel must read at least this much.
        Try
            ' Reset measurement error/error message label.
            _ErrorMessage = String.Empty

            ProgramMonitoring.MeasureBox.HeaderText = "Recording"
            ProgramMonitoring.MeasureBox.InfoText = "'" & RecordFileName & "'"
            ProgramMonitoring.MeasureBox.Show()
            Application.DoEvents()

            ' With an empty SetupName the current instrument setup is kept and no trigger delay is
            ' set.
            If SetupName <> String.Empty Then
                ' Load setup from file.
                If Not LoadSetup(SetupName) Then
                    Return False
                End If

                ' Set trigger delay.
                ProgramMonitoring.UPVCommand("TRIGger:DELay " & PreDelay.ToString("0.000", CultureInfo.InvariantCulture) & " MS")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False

                End If
            End If

            If PreDelay > 0.0 Then
                ' Set record file immediately after restoring the setup if the user has chosen so;
                ' otherwise, mind the descriptions of data exchange in the setup file.
                ProgramMonitoring.UPVCommand("SENSe:FUNCtion:RECord:FILE '" & ScpiText(RecordFileName) & "'")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
            End If

            ' Set record file immediately after restoring the setup if the user has chosen so;
            ' otherwise, mind the descriptions of data exchange in the setup file.
            ProgramMonitoring.UPVCommand("SENSe:FUNCtion:RECord:FILE '" & ScpiText(RecordFileName) & "'")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Load degraded wav file Signal.
            ProgramMonitoring.UPVCommand("MMEMory:LOAD:ARBitrary '" & ScpiText(PlayFileName) & "';*WAI")
            ' *WAI makes the load finish before PLAY:TIME? is read, so the length below is that of
            ' PlayFileName.
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Read playback length.
            TResult = ProgramMonitoring.UPVQuery("SOURce:PLAY:TIME?")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
            ' The record length is set equal to the playback length. The same value is checked
            ' against the recorded file at the end.
            FileLength = Val(TResult)

            ' Set UPV measurement end time to file length
            ProgramMonitoring.MeasureBox.MeasurementDuration = FileLength

            ' Set record length.
            ProgramMonitoring.UPVCommand("SENSe:FUNCtion:RECord:LENGth " & FileLength.ToString("0.######", CultureInfo.InvariantCulture) & " S")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Set current reference value in generator.
            ProgramMonitoring.UPVCommand("SOURce:VOLTage:REFerence " & OutCal.ToString("0.000000", CultureInfo.InvariantCulture) & " V")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Set output gain.
            ProgramMonitoring.UPVCommand("SOURce:VOLTage:TOTal " & Gain.ToString("0.###", CultureInfo.InvariantCulture) & " DBR")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Limit signal bandwidth to 4 kHz for narrowband.
            Select Case BW
                ' Framing change between wideband and narrowband mode may cause the need to
                ' modify this bandwidth setting in previous versions.
                Case ProgramMonitoring.CodecBandwidth.Narrowband
                    ' Narrowband limits the generator to 100 Hz … 4 kHz and wideband to 100 Hz … 8
                    ' kHz through user filter 3. Any other bandwidth sends no filter command.
                    ProgramMonitoring.UPVCommand("SENSe:UFILter3 BPASs")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:UFILter3:PASSb:LOWer 100 HZ")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:UFILter3:PASSb:UPPer 4000 HZ")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SOURce:FILTer UFIL3")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                Case ProgramMonitoring.CodecBandwidth.Wideband
                    ProgramMonitoring.UPVCommand("SENSe:UFILter3 BPASs")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:UFILter3:PASSb:LOWer 100 HZ")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:UFILter3:PASSb:UPPer 8000 HZ")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SOURce:FILTer UFIL3")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
            End Select

            ' Set analyzer channels.
            Select Case AnalyzerChannels
                Case ProgramMonitoring.Channels.Channel1
                    ProgramMonitoring.UPVCommand("INPut:CHANnel CH1")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe:VALue " & Range1.ToString("0.###", CultureInfo.InvariantCulture))
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    If Ground Then
                        ProgramMonitoring.UPVCommand("INPut:COMMon GROund")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                    End If
                Case ProgramMonitoring.Channels.Channel2
                    ProgramMonitoring.UPVCommand("INPut:CHANnel CH2")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe2:VALue " & Range1.ToString("0.###", CultureInfo.InvariantCulture))
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    If Ground Then
                        ProgramMonitoring.UPVCommand("INPut2:COMMon GROund")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                    End If
                Case ProgramMonitoring.Channels.Channel2is1
                    ProgramMonitoring.UPVCommand("INPut:CHANnel CH2Is1")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe:VALue " & Range1.ToString("0.###", CultureInfo.InvariantCulture))
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    If Ground Then
                        ProgramMonitoring.UPVCommand("INPut:COMMon GROund")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                    End If
                Case ProgramMonitoring.Channels.Channel1and2
                    ProgramMonitoring.UPVCommand("INPut:CHANnel CH1And2")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe:VALue " & Range1.ToString("0.###", CultureInfo.InvariantCulture))
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe2:VALue " & Range2.ToString("0.###", CultureInfo.InvariantCulture))
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    If Ground Then
                        ProgramMonitoring.UPVCommand("INPut:COMMon GROund")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                        ProgramMonitoring.UPVCommand("INPut2:COMMon GROund")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                    End If
            End Select

            ' A generator filter file replaces the bandwidth filter above, since both are set with
            ' SOURce:FILTer and only the last setting remains.
            If GenFiltFile <> String.Empty Then
                ProgramMonitoring.UPVCommand("SENSe:UFILter9 FILE")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ProgramMonitoring.UPVCommand("SENSe:UFILter9:FNAMe '" & ScpiText(GenFiltFile) & "'")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ProgramMonitoring.UPVCommand("SOURce:FILTer UFIL9")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
            End If

            If AnFiltFile <> String.Empty Then
                ProgramMonitoring.UPVCommand("SENSe:UFILter8 FILE")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ProgramMonitoring.UPVCommand("SENSe:UFILter8:FNAMe '" & ScpiText(AnFiltFile) & "'")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If

                ProgramMonitoring.UPVCommand("INPut:FILTer UFIL8")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
            End If

            ' Set output channel.
            ProgramMonitoring.UPVCommand("OUTPut:CHANnel CH" & GeneratorChannel.ToString)
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
            ProgramMonitoring.UPVCommand("OUTPut ON")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Initiate play and record synchronization and measurement.
            ProgramMonitoring.MeasureBox.StartProgressBar()
            UPVRemote.UPVStartPlayMeas()

            ' On overload the range is raised tenfold (20 dB), e.g. 0.3 V to 3 V, and the
            ' measurement is repeated once.
            If UPVRemote.Overload Then
                ProgramMonitoring.AppendTrace("++++ overrange in channel 1 during mesurement detected; changing analyzer 1 range.")
                TResult = ProgramMonitoring.UPVQuery("SENSe:VOLTage:RANGe:VALUE?")
                NewRange = 10.0 * Val(TResult)
                UPVCommand("SENSe:VOLTage:RANGe:VALUE " & NewRange.ToString(CultureInfo.InvariantCulture) & " V")
                UPVRemote.UPVStartPlayMeas()
            End If

            If UPVRemote.Overload2 Then
                ProgramMonitoring.AppendTrace("++++ overrange in channel 2 during mesurement detected; changing analyzer 2 range.")
                TResult = ProgramMonitoring.UPVQuery("SENSe:VOLTage:RANGe2:VALUE?")
                NewRange = 10.0 * Val(TResult)
                UPVCommand("SENSe:VOLTage:RANGe2:VALUE " & NewRange.ToString(CultureInfo.InvariantCulture) & " V")
                UPVRemote.UPVStartPlayMeas()
            End If

            ' Check for sufficient record signal level.
            Select Case AnalyzerChannels
                Case ProgramMonitoring.Channels.Channel1
                    TResult = ProgramMonitoring.UPVQuery("SENS:DATA?")
                    ' The reply is compared against MinReading; a channel below it ends with "No
                    ' Signal".
                    If (Val(TResult) < MinReading) Then
                        ProgramMonitoring.ProcessErrorMessage("Play and Record", "No Signal.", "Check connections and re-try!", "No Signal")
                        Return False
                    End If
                Case ProgramMonitoring.Channels.Channel2
                    TResult = ProgramMonitoring.UPVQuery("SENS:DATA2?")
                    If (Val(TResult) < MinReading) Then
                        ProgramMonitoring.ProcessErrorMessage("Play and Record", "No Signal.", "Check connections and re-try!", "No Signal")
                        Return False
                    End If
                Case ProgramMonitoring.Channels.Channel2is1
                    TResult = ProgramMonitoring.UPVQuery("SENS:DATA?")
                    If (Val(TResult) < MinReading) Then
                        ProgramMonitoring.ProcessErrorMessage("Play and Record", "No Signal.", "Check connections and re-try!", "No Signal")
                        Return False
                    End If
                    TResult = ProgramMonitoring.UPVQuery("SENS:DATA2?")
                    If (Val(TResult) < MinReading) Then
                        ProgramMonitoring.ProcessErrorMessage("Play and Record", "No Signal.", "Check connections and re-try!", "No Signal")
                        Return False
                    End If
                Case ProgramMonitoring.Channels.Channel1and2
                    TResult = ProgramMonitoring.UPVQuery("SENS:DATA?")
                    If (Val(TResult) < MinReading) Then
                        ProgramMonitoring.ProcessErrorMessage("Play and Record", "No Signal.", "Check connections and re-try!", "No Signal")
                        Return False
                    End If
                    TResult = ProgramMonitoring.UPVQuery("SENS:DATA2?")
                    If (Val(TResult) < MinReading) Then
                        ProgramMonitoring.ProcessErrorMessage("Play and Record", "No Signal.", "Check connections and re-try!", "No Signal")
                        Return False
                    End If
            End Select

            ' Turn off playback.
            'Disable audio monitor.
            ProgramMonitoring.UPVCommand("AUXiliaries:AUDMonitor OFF")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
            ProgramMonitoring.UPVCommand("OUTPut:CHANnel OFF")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Load recorded file and read play length to determine if file fully recorded.
            ' Contrary to previous versions, no analysis is attemted if the file seems to have been
            ' recorded incompletely.
            ProgramMonitoring.UPVCommand("MMEMory:LOAD:ARBitrary '" & ScpiText(RecordFileName) & "'")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Read playback length.
            TResult = ProgramMonitoring.UPVQuery("SOURce:PLAY:TIME?")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
            ' The recording counts as complete when the recorded file plays within 0.1 ms of the
            ' original length.
            Success = (Math.Abs(Val(TResult) - FileLength) < 0.0001)

            ' Load dummy signal to ARB so that UPV not accessing WAV File.
            ProgramMonitoring.UPVCommand("MMEMory:LOAD:ARBitrary 'D:\UPV\User\RS_EXAM.WAV'")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

        Catch ex As Exception
            ProgramMonitoring.ProcessErrorMessage("Offline Play and Record", "Exception in PlayAndRecord", _
                                                  String.Empty, "Exception")
            Success = False
        End Try

        ProgramMonitoring.MeasureBox.Hide()
        ProgramMonitoring.MeasureBox.InfoText = String.Empty
        Return Success

    End Function 'PlayAndRecord


    ' Starts the POLQA evaluation without making use of the measurement.
    Public Function StartOfflinePOLQA(ByVal SetupFile As String, ByVal ReferenceFile As String, _
                                      ByVal DegradedFile As String) As Boolean

        ' Return value
        Dim Result As Boolean = False

        Try
            ' The setup load is skipped when SetupFile is empty. The reference then goes to
            ' generator memory and the degraded file to play waveform memory.
            If SetupFile <> String.Empty Then
                ' Load setup file to UPV.
                ProgramMonitoring.UPVCommand("MMEMory:LOAD:STATe '" & ScpiText(SetupFile) & "'")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
            End If

            ' Load reference signal file to UPV.
            ProgramMonitoring.UPVCommand("MMEMory:LOAD:ARBitrary '" & ScpiText(ReferenceFile) & "'")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Load degraded signal and record length.
            ProgramMonitoring.UPVCommand("MMEMory:LOAD:PWAVeform '" & ScpiText(DegradedFile) & "'")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' POLQA evaluation stays ready
            UPVRemote.UPVWrite("INIT:CONT OFF")

            ' Results are read later with GetOfflinePOLQAResults or GetOfflineMOS, which wait for
            ' the run to terminate first.
            Result = True
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProgramMonitoring.ProcessErrorMessage("Offline POLQA", "Exception in OfflinePOLQA", _
                                                  String.Empty, "Exception")
        End Try

        Return Result

    End Function 'StartOfflinePOLQA


    ' Starts the offline evaluation without making use of the measurement.
    Public Function StartOfflineEvaluation(ByVal SetupFile As String, ByVal ReferenceFile As String, _
                                           ByVal DegradedFile As String) As Boolean

        ' Return value
        Dim Result As Boolean = False

        Try
            If SetupFile <> String.Empty Then
                ' Load setup file to UPV.
                ProgramMonitoring.UPVCommand("MMEMory:LOAD:STATe '" & ScpiText(SetupFile) & "'")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
            End If

            ' Load reference signal file to UPV.
            ProgramMonitoring.UPVCommand("MMEMory:LOAD:ARBitrary '" & ScpiText(ReferenceFile) & "'")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Load degraded signal and record length.
            ProgramMonitoring.UPVCommand("MMEMory:LOAD:PWAVeform '" & ScpiText(DegradedFile) & "'")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Evaluation stays ready
            UPVRemote.UPVWrite("INIT:CONT OFF")

            ' Same sequence as StartOfflinePOLQA. Results are read with GetOfflineMOS or
            ' GetOfflinePOLQAResults.
            Result = True
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProgramMonitoring.ProcessErrorMessage("Offline POLQA", "Exception in OfflinePOLQA", _
                                                  String.Empty, "Exception")
        End Try

        Return Result

    End Function 'StartOfflineEvaluation


    ' Retrieves secondary information from the POLQA evaluation (e.g. level, gain information;
    ' diagnosis).
    Public Function GetOfflinePOLQAResults(ByRef ResultValues As POLQAResults) As Boolean

        ' Return value
        Dim Result As Boolean = False

        ' Variables
        Dim Response As String

        ' Fields are filled one at a time. After an exception, the fields already read keep their
        ' new values and the rest keep their old ones.
        Try
            ' Delay until POLQA measurement completes.
            UPVRemote.UPVWaitForTermination()

            ' Read results.
            Response = UPVQuery("SENS:DATA?")
            ResultValues.MOS = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:POLQa:GAIN?")
            ResultValues.Gain = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:RECord:LENGth?")
            ResultValues.RecordLength = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:POLQa:REFLevel?")
            ResultValues.RefLevel = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:POLQa:DEGLevel?")
            ResultValues.DegLevel = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:POLQa:ATTenuation?")
            ResultValues.Attenuation = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:POLQa:AVGDelay?")
            ResultValues.AvgDelay = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:POLQa:SNRRef?")
            ResultValues.SNRRef = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:POLQa:SNRDeg?")
            ResultValues.SNRDeg = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:POLQa:REFSpratio?")
            ResultValues.RefSpRatio = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:POLQa:DEGSpratio?")
            ResultValues.DegSPRatio = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:POLQa:MINDelay?")
            ResultValues.MinDelay = Val(Response)

            Response = UPVQuery("SENSe:FUNCtion:POLQa:MAXDelay?")
            ResultValues.MaxDelay = Val(Response)

            Result = True
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProgramMonitoring.ProcessErrorMessage("Offline POLQA", "Exception in OfflinePOLQA", _
                                                  String.Empty, "Exception")
        End Try

        Return Result

    End Function 'GetOfflinePOLQAResults


    ' Retrieves the MOS value from the PESQ or POLQA evaluation.
    Public Function GetOfflineMOS(ByRef MOS As Double) As Boolean

        ' Return value
        Dim Result As Boolean = False

        ' Variables
        Dim Response As String

        Try
            ' Delay until POLQA measurement completes.
            UPVRemote.UPVWaitForTermination()

            ' Read results.
            Response = UPVQuery("SENS:DATA?")
            MOS = Val(Response)
            Result = True
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProgramMonitoring.AppendTrace(ex.ToString)
            ProgramMonitoring.ProcessErrorMessage("Offline PESQ/POLQA", "Exception in GetOfflineMOS", _
                                                  String.Empty, "Exception")
        End Try

        Return Result

    End Function


    ' Perform POLQA evaluation after recording.
    Public Function OfflinePOLQA(ByVal SetupFile As String, ByVal ReferenceFile As String, _
                                 ByVal DegradedFile As String, ByRef ResultValues As POLQAResults) As Boolean


        ' Variables
        Dim TResult As String

        ' Return variables
        Dim Success As Boolean = False

        Try
            ProgramMonitoring.MeasureBox.HeaderText = "POLQA Evaluation"
            ProgramMonitoring.MeasureBox.InfoText = "'" & DegradedFile & "'"
            ProgramMonitoring.MeasureBox.Show()
            Application.DoEvents()

            If SetupFile <> String.Empty Then
                ' Load setup file to UPV.
                ProgramMonitoring.UPVCommand("MMEMory:LOAD:STATe '" & ScpiText(SetupFile) & "'")
                If (BreakMeasurement = True) Then
                    EndMeasuring()
                    Return False
                End If
            End If

            ' Load reference signal file to UPV.
            ProgramMonitoring.UPVCommand("MMEMory:LOAD:ARBitrary '" & ScpiText(ReferenceFile) & "'")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Load degraded signal and record length.
            ProgramMonitoring.UPVCommand("MMEMory:LOAD:PWAVeform '" & ScpiText(DegradedFile) & "'")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            ' Single measurement of POLQA evaluation
            UPVRemote.UPVStartSingle()

            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If


            ' Read results.
            TResult = ProgramMonitoring.UPVQuery("SENS:DATA?")
            ' Same queries, in the same order, as in GetOfflinePOLQAResults.
            ResultValues.MOS = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:GAIN?")
            ResultValues.Gain = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:RECord:LENGth?")
            ResultValues.RecordLength = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:REFLevel?")
            ResultValues.RefLevel = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:DEGLevel?")
            ResultValues.DegLevel = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:ATTenuation?")
            ResultValues.Attenuation = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:AVGDelay?")
            ResultValues.AvgDelay = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:SNRRef?")
            ResultValues.SNRRef = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:SNRDeg?")
            ResultValues.SNRDeg = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:REFSpratio?")
            ResultValues.RefSpRatio = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:DEGSpratio?")
            ResultValues.DegSPRatio = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:MINDelay?")
            ResultValues.MinDelay = Val(TResult)

            TResult = ProgramMonitoring.UPVQuery("SENSe:FUNCtion:POLQa:MAXDelay?")
            ResultValues.MaxDelay = Val(TResult)

            Success = True
            ProgramMonitoring.MeasureBox.Hide()
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProgramMonitoring.ProcessErrorMessage("Offline POLQA", "Exception in OfflinePOLQA", _
                                                  String.Empty, "Exception")
        End Try

        Return Success

    End Function 'OfflinePOLQA


    ' Records reference spectrum for current channels from recorded wave file and creates a calibration file.
    Public Function UplinkReferenceSpectrum(ByVal SignalFileName As String, ByVal WavReader As WaveFileReader, _
                                            ByVal StartIndex As Long, ByVal AnalysisLength As Long, _
                                            ByVal MicrophoneCalibrationValue As Double, _
                                            ByVal SpeechBandwidth As ProgramMonitoring.CodecBandwidth) As Boolean

        ' Variables
        Dim Index As Integer
        Dim Result As Boolean = False

        Dim FilePath As String
        Dim FileName As String
        Dim CalFile As String
        Dim Attributes As System.IO.FileAttributes
        Dim NewAttributes As System.IO.FileAttributes
        Dim Spectrum() As Single = New Single() {}
        Dim Frequencies() As Single = New Single() {}
        Dim AL As Double


        ' Exceptions in this method are swallowed and no message is shown.
        Try
            ' With no filters, range "1" and CalRange 1, RangeFactor(1) × 2^31 ≈ 1.937, so AL =
            ' 20·log10(1.937) − 3 ≈ 2.74 dB.
            AL = 20.0 * Math.Log10(RangeFactor(1) * (2.0 ^ 31.0)) - 3.0

            ' Break out of for loop if analysis failed.
            FileName = System.IO.Path.GetFileName(SignalFileName)
            FilePath = SignalFileName.Remove(SignalFileName.Length - FileName.Length)
            FileName = FileName.Remove(FileName.LastIndexOf("."))
            CalFile = FilePath & "ULCal_" & FileName & ".cal"

            ProgramMonitoring.MeasureBox.HeaderText = "Analyzing"
            ProgramMonitoring.MeasureBox.InfoText = "ref. spectrum '" & FileName & "'"
            ProgramMonitoring.MeasureBox.Show()
            ProgramMonitoring.Delay(10)

            ' Rewind and analyze file.
            WavReader.Reset()

            If ThirdOctaveAnalysis(WavReader, StartIndex, AnalysisLength, SpeechBandwidth, Spectrum, Frequencies) Then
                ' Level information has to be in range re FS = 0 dBV.

                ' [-in some version UPV] dBV is measured with respect to a reference impedance of 1 V. One shall need, however, 
                ' respect to an effective input impedance of 85 Ohm.

                ' The level correction performed by wavfilter does not correct for a possible
                ' signal voltage syntonisation offset, therefore level information for the 
                ' calibration file has to include this factor.
                For Index = 0 To Spectrum.Length - 1
                    ' Example: AL 2.74 with MicrophoneCalibrationValue −30 adds 2.74 + 30 − 94 =
                    ' −61.26 dB to every band.
                    Spectrum(Index) += AL - MicrophoneCalibrationValue - 94.0
                Next Index

                ' Delete calibration file if existing.
                If (System.IO.File.Exists(CalFile) = True) Then
                    Attributes = System.IO.File.GetAttributes(CalFile)
                    ' Clears the read-only flag so that File.Delete succeeds.
                    NewAttributes = (Attributes And CType(32766, System.IO.FileAttributes))
                    System.IO.File.SetAttributes(CalFile, NewAttributes)
                    System.IO.File.Delete(CalFile)
                End If

                ' Save spectrum and level file to the same directory as the
                ' uplink reference spectrum with the file base name of the reference file in
                ' the file implied by CalFile.
                SaveSpectrum(CalFile, Spectrum, Frequencies)
                Result = True
            End If
        Catch ex As Exception

        End Try

        ProgramMonitoring.MeasureBox.Hide()
        Return Result

    End Function 'UplinkReferenceSpectrum


    ' Determines the active speech level of a signal file and stores it in a calibration file.
    Public Function CalibrateSignal(ByVal SignalFileName As String) As Boolean

        ' Variables
        Dim Success As Boolean = False
        Dim SpeechLevel As Double = NaN
        Dim ActivityFactorResult As Double = NaN
        Dim Reader As New WaveFileReader

        Dim BaseName As String
        Dim NewCalFile As String

        Dim Open As Boolean = False

        Try

            ProgramMonitoring.MeasureBox.HeaderText = "Analyzing"
            ProgramMonitoring.MeasureBox.InfoText = "active speech level" & vbCrLf & "'" & SignalFileName & "'"
            ProgramMonitoring.MeasureBox.Show()
            Application.DoEvents()

            ' Path without its extension: "C:\sig\five.wav" gives "C:\sig\five.cal". A name
            ' without a dot throws at Remove and ends in the outer catch.
            BaseName = SignalFileName.Remove(SignalFileName.LastIndexOf("."c))
            NewCalFile = BaseName & ".cal"

            Try
                Reader.OpenFile(SignalFileName)
                Open = True
            Catch ex As Exception
                MessageBox.Show("Could not open wav file.", _
                        "Add Signal", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' The reader is closed only if it was opened.
            If Open Then
                Reader.Reset()
                If ActiveLevel(Reader, Reader.Header, SpeechLevel, ActivityFactorResult) Then
                    FileOpen(3, NewCalFile, OpenMode.Output)
                    PrintLine(3, "UPV_1GA62_SCL")
                    PrintLine(3, SpeechLevel.ToString("#.######", CultureInfo.InvariantCulture))
                    PrintLine(3, ActivityFactorResult.ToString("#.######", CultureInfo.InvariantCulture))
                    FileClose(3)
                    Success = True
                Else
                    MessageBox.Show("Could not calculate active speech level.", _
                            "Add Signal", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Reader.CloseFile()
            End If
            ProgramMonitoring.MeasureBox.Hide()

        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            FileClose()
            ProgramMonitoring.ProcessErrorMessage("Calibrate Signal", "Exception " & ex.ToString, "Signal calibration not successful.", "Exception")
        End Try

        Return Success

    End Function 'CalibrateSignal


    ' Removes the user-designated frequency bands from the designated file.
    ' It is assumed that the user has set the UPV to the reqeusted frequency bandwidth for the designated test.
    Public Function PreFilter(ByVal SignalFileName As String, _
                              ByVal EqualizationFileName As String, _
                              ByVal MouthCalValue As Double) As Boolean

        ' Variables
        Dim AL, ScalingFactor As Double
        Dim CalFile, NewCalFile, BaseName As String
        Dim PreFilterProcess As New System.Diagnostics.Process()
        Dim FilteredFile As String
        Dim Line As String
        Dim ActivityFactor As Double
        Dim ScaleFile As String
        Dim D As Char = Chr(34) ' Quotation mark

        ' Return variable.
        Dim Success As Boolean = False

        Try
            ' Determine result file names. They keep the signal's folder, so the filtered file
            ' and its level file land beside the signal, where the callers read them; a bare name
            ' resolves against the current directory, which is set to WorkingDir here.
            System.IO.Directory.SetCurrentDirectory(ProgramMonitoring.WorkingDir)
            If SignalFileName.Contains(".") Then
                BaseName = SignalFileName.Remove(SignalFileName.LastIndexOf("."c))
            Else
                BaseName = SignalFileName
            End If
            ' "five.wav" gives "five_eq.wav", "five.cal" and "five_eq.cal".
            FilteredFile = BaseName & "_eq.wav"
            CalFile = BaseName & ".cal"
            NewCalFile = BaseName & "_eq.cal"

            If System.IO.File.Exists(FilteredFile) Then
                System.IO.File.Delete(FilteredFile)
            End If

            ' wavfilter.exe is run from WorkingDir. Input, output and equalization file are each
            ' wrapped in double quotes, so names with spaces stay single arguments.
            PreFilterProcess.StartInfo.FileName = ProgramMonitoring.WorkingDir & "\wavfilter.exe"
            ' Important: The character specified with equivalent Unicode character 34 is a double quotation mark
            PreFilterProcess.StartInfo.Arguments = D & SignalFileName & D & " " & D & FilteredFile & D & " " & D & EqualizationFileName & D & " -b 16 -f 1024"
            PreFilterProcess.StartInfo.WindowStyle = ProcessWindowStyle.Minimized

            ' The break button is hidden because this code does not interrupt the external filter
            ' run.
            ProgramMonitoring.MeasureBox.BreakButtonVisible = False
            ProgramMonitoring.MeasureBox.HeaderText = "Filtering"
            ProgramMonitoring.MeasureBox.InfoText = "'" & SignalFileName & "'"
            ProgramMonitoring.MeasureBox.Show()
            ProgramMonitoring.Delay(10)

            ' Delete scale file from previous execution if existing.
            ScaleFile = WorkingDir & "\" & "SCALE.TXT"
            ' SCALE.TXT is deleted before the run, so a factor left by an earlier run is never
            ' read if wavfilter.exe writes none.
            If System.IO.File.Exists(ScaleFile) Then
                System.IO.File.Delete(ScaleFile)
            End If

            PreFilterProcess.Start()
            ' WaitForExit blocks the calling thread until wavfilter.exe ends. There is no timeout.
            PreFilterProcess.WaitForExit()

            ProgramMonitoring.MeasureBox.Hide()
            ' The break button is hidden for the filter run only.
            ProgramMonitoring.MeasureBox.BreakButtonVisible = True

            If Not System.IO.File.Exists(FilteredFile) Then
                ' Filtered file not present.
                ProgramMonitoring.MeasureBox.Hide()
                MessageBox.Show("Equalized version of '" & SignalFileName & ".wav' has not been created." & vbCrLf & "File equalization aborted.")
                ' Exit Function returns False, the initial Success value.
                Exit Function
            End If

            ' Read in scaling factor from file created by wavfilter.exe.
            If System.IO.File.Exists(ScaleFile) Then
                FileOpen(1, ScaleFile, OpenMode.Input)
                ScalingFactor = Val(LineInput(1))
                FileClose(1)
            Else
                ' Configuration file not present.
                ProgramMonitoring.MeasureBox.Hide()
                MessageBox.Show("Amplitude scaling information has not been created." & vbCrLf & "File equalization aborted.")
                Exit Function
            End If
            
            If System.IO.File.Exists(CalFile) Then
                If System.IO.File.Exists(NewCalFile) Then
                    System.IO.File.Delete(NewCalFile)
                End If

                FileOpen(2, CalFile, OpenMode.Input)
                Line = LineInput(2)
                If Line = "UPV_1GA62_SCL" Then
                    Line = LineInput(2)
                    AL = Val(Line)
                    Line = LineInput(2)
                    ActivityFactor = Val(Line)
                    FileClose(2)

                    ' New calibration file: header, the two level lines copied from CalFile,
                    ' MouthCalValue, and the scaling factor from wavfilter.exe.
                    FileOpen(3, NewCalFile, OpenMode.Output)
                    PrintLine(3, "UPV_1GA62_SCL")
                    PrintLine(3, AL.ToString("#.######", CultureInfo.InvariantCulture))
                    PrintLine(3, ActivityFactor.ToString("#.######", CultureInfo.InvariantCulture))
                    PrintLine(3, MouthCalValue.ToString("#.######", CultureInfo.InvariantCulture))
                    PrintLine(3, ScalingFactor.ToString("#.######", CultureInfo.InvariantCulture))
                    FileClose(3)
                Else
                    ProgramMonitoring.MeasureBox.Hide()
                    ProgramMonitoring.ProcessErrorMessage("File equalization", "Invalid content in file" & vbCrLf & "'" & CalFile & "'", String.Empty, "Error")
                    FileClose(2)
                    Exit Function
                End If
            Else
                ProgramMonitoring.MeasureBox.Hide()
                MessageBox.Show("File '" & CalFile & "' not found." & vbCrLf & "File equalization aborted.")
                Exit Function
            End If

            Success = True
            ProgramMonitoring.MeasureBox.Hide()
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProgramMonitoring.ProcessErrorMessage("File equalization", "Exception " & ex.ToString, "File equalization not successful.", "Exception")
            FileClose()
        End Try

        Return Success

    End Function ' PreFilter

    ' Removes the user-designated frequency bands from the designated delay signal file.
    ' It is assumed that the user has set the UPV to the reqeusted frequency bandwidth for the designated test.
    Public Function PreFilterDelaySignal(ByVal SignalFileName As String, _
                              ByVal EqualizationFileName As String, _
                              ByRef ScalingFactor As Double) As Boolean

        ' Variables
        Dim FilteredFile As String
        Dim ScaleFile, SigName As String
        Dim PreFilterProcess As New System.Diagnostics.Process()
        Dim D As Char = Chr(34) ' Quotation mark

        ' Return variable.
        Dim Success As Boolean = False

        Try
            If SignalFileName.Contains(".") Then
                SigName = SignalFileName.Remove(SignalFileName.LastIndexOf("."c))
            Else
                SigName = SignalFileName

            End If
            
            ' Same name as LvlCorrectedSignalFileName in UpdateSignalFile: the equalization file
            ' minus its last four characters, then "_", the signal name without extension, and
            ' ".wav".
            FilteredFile = EqualizationFileName.Substring(0, EqualizationFileName.Length - 4) & "_" & SigName & ".wav"

            If System.IO.File.Exists(FilteredFile) Then

                System.IO.File.Delete(FilteredFile)

            End If

            PreFilterProcess.StartInfo.FileName = ProgramMonitoring.WorkingDir & "\wavfilter.exe"
            ' Important: The character specified with equivalent Unicode character 34 is a double quotation mark
            PreFilterProcess.StartInfo.Arguments = D & SignalFileName & D & " " & D & FilteredFile & D & " " & D & EqualizationFileName & D & " -b 16 -f 1024"
            PreFilterProcess.StartInfo.WindowStyle = ProcessWindowStyle.Minimized

            ProgramMonitoring.MeasureBox.BreakButtonVisible = False
            ProgramMonitoring.MeasureBox.HeaderText = "Filtering"
            ProgramMonitoring.MeasureBox.InfoText = "'" & SignalFileName & "'"
            ProgramMonitoring.MeasureBox.Show()
            ProgramMonitoring.Delay(10)

            System.IO.Directory.SetCurrentDirectory(ProgramMonitoring.WorkingDir)
            ' Delete scale file from previous execution if existing.
            ScaleFile = WorkingDir & "\" & "SCALE.TXT"
            ' As in PreFilter, the old scale file is removed before the run.
            If System.IO.File.Exists(ScaleFile) Then
                System.IO.File.Delete(ScaleFile)
            End If

            PreFilterProcess.Start()
            PreFilterProcess.WaitForExit()

            ProgramMonitoring.MeasureBox.Hide()
            ' The break button is hidden for the filter run only.
            ProgramMonitoring.MeasureBox.BreakButtonVisible = True

            If Not System.IO.File.Exists(FilteredFile) Then
                ' Filtered file not present.
                ProgramMonitoring.MeasureBox.Hide()
                MessageBox.Show("Equalized version of '" & SignalFileName & ".wav' has not been created." & vbCrLf & "File equalization aborted.")
                Exit Function
            End If

            If System.IO.File.Exists(ScaleFile) Then
                FileOpen(1, ScaleFile, OpenMode.Input)
                ' ScalingFactor is written only on success. On the failure paths the caller's
                ' value is left unchanged.
                ScalingFactor = Val(LineInput(1))
                FileClose(1)
            Else
                ' Configuration file not present.
                ProgramMonitoring.MeasureBox.Hide()
                MessageBox.Show("Amplitude scaling information has not been created." & vbCrLf & "File equalization aborted.")
                Exit Function
            End If

            Success = True
            ProgramMonitoring.MeasureBox.Hide()
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProgramMonitoring.ProcessErrorMessage("File equalization", "Exception " & ex.ToString, "File equalization not successful.", "Exception")
            FileClose()
        End Try

        Return Success

    End Function ' PreFilterDelaySignal

#End Region


#Region "uplink measurements"

    'Berechnet mit Hilfe der durch DownlinkReferenceSpectrum() erzeugten Dateien die Funktion Sensitivity(Frequencies).
    Public Function DownlinkResponse(ByVal SignalName As String, _
                                     ByVal RecordedFile As String, _
                                     ByVal Dly As Double, _
                                     ByVal SpeechBandwidth As ProgramMonitoring.CodecBandwidth, _
                                     ByVal RangeGain As Double, _
                                     ByVal EarCalibrationValue As Double, _
                                     ByRef ReceivingResponse As Curve, _
                                     ByRef RLR As Double) As Boolean


        ' Variables
        Dim Index As Integer
        Dim Result() As Single = New Single() {}
        Dim Levels() As Double
        Dim Frequencies() As Single = New Single() {}
        Dim Success As Boolean = False

        Dim SpRefLevels() As Double
        Dim SpeechSample As Integer
        Const SamplesPerSecond As Integer = 48000

        Dim Reader As New WaveFileReader()
        Dim counter As Integer
        Dim Count As Integer
        Dim Line, CalFileName, Param() As String
        Dim ParamComputedSensitivity(19) As Double

        ' Per-band corrections for bands 0 to 19. They are added to the measured levels before RLR
        ' is computed.
        ParamComputedSensitivity(0) = 0.0
        ParamComputedSensitivity(1) = 0.0
        ParamComputedSensitivity(2) = 0.0
        ParamComputedSensitivity(3) = 0.0
        ParamComputedSensitivity(4) = 0.3
        ParamComputedSensitivity(5) = 0.5
        ParamComputedSensitivity(6) = 0.9
        ParamComputedSensitivity(7) = 1.3
        ParamComputedSensitivity(8) = 2.9
        ParamComputedSensitivity(9) = 3.3
        ParamComputedSensitivity(10) = 3.9
        ParamComputedSensitivity(11) = 3.8
        ParamComputedSensitivity(12) = 4.0
        ParamComputedSensitivity(13) = 4.6
        ParamComputedSensitivity(14) = 1.7
        ParamComputedSensitivity(15) = 4.9
        ParamComputedSensitivity(16) = 7.8
        ParamComputedSensitivity(17) = 4.7
        ParamComputedSensitivity(18) = -9.5
        ParamComputedSensitivity(19) = -3.9

        ' Spectrum determined by DownlinkReferenceSpectrum(), up to the 21 bands of the widest
        ' analysis.
        ReDim SpRefLevels(20)

        Try
            CalFileName = System.IO.Path.GetDirectoryName(SignalName) & "\DLCal_" & System.IO.Path.GetFileName(SignalName) & ".cal"
            FileOpen(2, CalFileName, OpenMode.Input)

            Line = LineInput(2)
            If Line = "UPV_1GA62_SCL" Then
                Count = 0
                ' Reads "frequency<TAB>level" lines after the header. SpRefLevels has 21 slots, so
                ' a file with more data lines throws and ends in the catch. With a wrong header
                ' SpRefLevels stays 0 and the analysis continues.
                While Not EOF(2)
                    Line = LineInput(2)
                    Param = Line.Split(Chr(9))
                    SpRefLevels(Count) = Val(Param(1))
                    Count += 1
                End While
            End If
            FileClose(2)

            Reader.OpenFile(RecordedFile)

            ' Sample count at 48 kHz from the header duration. The analysis length below is one
            ' second less, e.g. 10 s gives 480000 − 48000 = 432000 samples.
            SpeechSample = Convert.ToInt64(SamplesPerSecond * Reader.Header.DurationInSeconds)
            Reader.Reset()
            If ThirdOctaveAnalysis(Reader, (SamplesPerSecond \ 2) + CInt(48.0 * Dly), SpeechSample - SamplesPerSecond, _
                                   SpeechBandwidth, Result, Frequencies) Then
                ReDim Levels(Result.Length - 1)
                For counter = 0 To Result.Length - 1
                    ' Band level = measured − reference spectrum + RangeGain − EarCalibrationValue
                    ' − 94. Example: −40 − (−50) + 0 − (−10) − 94 = −74 dB.
                    Levels(counter) = Result(counter) - SpRefLevels(counter) + RangeGain - EarCalibrationValue - 94.0
                Next
            Else
                ProgramMonitoring.ProcessErrorMessage("Receiving response calculation", "Third octave analysis failed.", "Receiving response calculation not successful.", "Error")
                Reader.CloseFile()
                ' Exit Function returns False, the initial Success value.
                Exit Function
            End If
            ' Wav File Reader kann nun geschlossen werden.
            Reader.CloseFile()

            ' Load the actual response to the receiving response curve.
            ReceivingResponse.YArray = Levels
            ' YArray above is the Levels array itself, so the corrections added to Levels below
            ' also appear in ReceivingResponse.
            ReDim ReceivingResponse.XArray(Levels.Length - 1)
            For counter = 0 To Levels.Length - 1
                ReceivingResponse.XArray(counter) = ThirdOctaveFrequencies(counter)
            Next

            If SpeechBandwidth = ProgramMonitoring.CodecBandwidth.Narrowband Then
                ' Narrowband corrects bands 0 to 16, others bands 0 to 19. ThirdOctaveAnalysis
                ' returns at least that many levels for the same bandwidth.
                Index = 16
            Else : Index = 19
            End If

            For counter = 0 To Index
                Levels(counter) = Levels(counter) + ParamComputedSensitivity(counter)
            Next

            If SpeechBandwidth = ProgramMonitoring.CodecBandwidth.Narrowband Then
                RLR = RLRNarrow(Levels)
            Else : RLR = RLRWide(Levels)
            End If

            Success = True
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProgramMonitoring.ProcessErrorMessage("Receiving response calculation", "Exception " & ex.ToString, "Receiving response calculation not successful.", "Exception")
            FileClose()
        End Try

        Return Success

    End Function


    'Berechnet mit Hilfe der durch UplinkReferenceSpectrum() erzeugten Dateien die Funktion Sensitivity(Frequencies).
    Public Function UplinkResponse(ByVal SignalName As String, _
                                   ByVal RecordedFile As String, _
                                   ByVal Dly As Double, _
                                   ByVal SpeechBandwidth As ProgramMonitoring.CodecBandwidth, _
                                   ByVal RangeGain As Double, _
                                   ByVal DecoderCalibrationValue As Double, _
                                   ByRef SendingResponse As Curve, _
                                   ByRef SLR As Double) As Boolean


        ' Variables
        Dim Levels() As Double
        Dim Frequencies() As Single = New Single() {}
        Dim Success As Boolean = False

        Dim SpRefLevels() As Double


        Dim SpeechSample As Integer
        Const SamplesPerSecond As Integer = 48000

        Dim Reader As New WaveFileReader()
        Dim counter As Integer
        Dim Count As Integer
        Dim Line, CalFileName, Param() As String

        Dim DSLCorrect As Double

        Dim Result() As Single = New Single() {}
        ReDim SpRefLevels(20)

        Try
            CalFileName = System.IO.Path.GetDirectoryName(SignalName) & "\ULCal_" & System.IO.Path.GetFileName(SignalName) & ".cal"
            FileOpen(2, CalFileName, OpenMode.Input)

            Line = LineInput(2)
            If Line = "UPV_1GA62_SCL" Then
                Count = 0
                While Not EOF(2)
                    Line = LineInput(2)
                    Param = Line.Split(Chr(9))
                    SpRefLevels(Count) = Val(Param(1))
                    Count += 1
                End While
            End If
            FileClose(2)

            Reader.OpenFile(RecordedFile)

            SpeechSample = Convert.ToInt64(SamplesPerSecond * Reader.Header.DurationInSeconds)
            Reader.Reset()

            ' Constant determined with standard loudness rating reference terminal:
            ' -0.9215 dB with 1.0 V @ 0 dB(rel)
            DSLCorrect = (0.9215 - 20.0 * Math.Log10(DecoderCalibrationValue)) + 3.0

            ' DSLCorrect above: a decoder value of 1 gives 0.9215 + 3 = 3.9215 dB; 0.5 gives
            ' 0.9215 + 6.02 + 3 = 9.94 dB.
            If ThirdOctaveAnalysis(Reader, (SamplesPerSecond \ 2) + CInt(48.0 * Dly), SpeechSample - SamplesPerSecond, _
                                   SpeechBandwidth, Result, Frequencies) Then
                ReDim Levels(Result.Length - 1)
                For counter = 0 To Result.Length - 1
                    ' No per-band correction is applied here, so SendingResponse and SLR use the
                    ' same values.
                    Levels(counter) = Result(counter) - SpRefLevels(counter) + RangeGain + DSLCorrect
                Next
            Else
                ProgramMonitoring.ProcessErrorMessage("Sending response calculation", "Third octave analysis failed.", "Sending response calculation not successful.", "Error")
                Reader.CloseFile()
                Exit Function
            End If
            ' Wav File Reader kann nun geschlossen werden.
            Reader.CloseFile()

            ' SendingResponse.YArray is the Levels array itself, not a copy.
            SendingResponse.YArray = Levels
            ReDim SendingResponse.XArray(Levels.Length - 1)
            For counter = 0 To Levels.Length - 1
                SendingResponse.XArray(counter) = ThirdOctaveFrequencies(counter)
            Next

            If SpeechBandwidth = ProgramMonitoring.CodecBandwidth.Narrowband Then
                SLR = SLRNarrow(Levels)
            Else : SLR = SLRWide(Levels)
            End If

            Success = True
        Catch ex As Exception
            ProgramMonitoring.MeasureBox.Hide()
            ProgramMonitoring.ProcessErrorMessage("Sending response calculation", "Exception " & ex.ToString, "Sending response calculation not successful.", "Exception")
            FileClose()
        End Try

        Return Success

    End Function


#End Region


#End Region


#Region "vie calculation"

    Public Sub SetScreenshot(ByVal Width As Integer, ByVal Height As Integer)

        ' Sweep commands.
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:B:YSOurce OFF")
        ' Sets up the sweep display labels and a hardcopy to the clipboard at Width × Height.
        ' CurveDiagram calls this before plotting.
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:X:SOURce MANual")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:UNIT:AUTO OFF")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:UNIT:USER ''")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:LABel:AUTO OFF")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:LABel:USER 'Sensitivity'")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:X:UNIT:AUTO OFF")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:X:UNIT:USER 'Hz'")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:X:LABel:AUTO OFF")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:X:LABel:USER 'Frequency'")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:X:SCALing MANual")

        ' Hardcopy commands.
        ProgramMonitoring.UPVCommand("HCOPy:SOURce GRAPhics")
        ProgramMonitoring.UPVCommand("HCOPy:DESTination CLIPboard")
        ProgramMonitoring.UPVCommand("HCOPy:GSIZe '" & Width.ToString & " x " & Height.ToString & "'")

        ' The path is quoted with ScpiText, so a quote in WorkingDir does not end the string.
        ProgramMonitoring.UPVCommand("SYSTem:PROFile:CLIPboard '" & ScpiText(WorkingDir) & "/SmallHardcopy.gpf'")

    End Sub


    Public Function CurveDiagram(ByVal XValues() As Double, ByVal YValues() As Double, ByVal Width As Integer, ByVal Height As Integer, _
                                     ByVal Bandwidth As ProgramMonitoring.CodecBandwidth) As Image

        Dim data As System.Windows.Forms.IDataObject
        Dim arrayValue As Object

        Dim Picture As Image = Nothing

        Dim Count As Integer

        Dim AY As String
        Dim MaxY, MinY, MaxX, MinX As Double
        Dim Measure As String

        MaxY = Maximum(YValues)
        MinY = Minimum(YValues)
        ' The X axis runs from 100 Hz to 4 kHz for narrowband and to 8 kHz otherwise.
        MinX = 100
        Count = 0

        If Bandwidth = ProgramMonitoring.CodecBandwidth.Narrowband Then
            MaxX = 4000
        Else
            MaxX = 8000
        End If

        ' The current function is saved here and restored at the end, because RMS is selected only
        ' for drawing.
        Measure = ProgramMonitoring.UPVQuery("SENSe:FUNCtion?")
        ProgramMonitoring.UPVCommand("SENSe:FUNCtion RMS")
        SetScreenshot(Width, Height)

        ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:UNIT:TRACk OFF")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:UNIT DBR")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:BOTTom -200 dBr")
        ' The Y scale spans 40 dB, from 5 dB above the maximum to 35 dB below it. MaxY 10 gives 15
        ' … −25 dBr.
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:TOP " & (MaxY + 5.0).ToString("0.0####", CultureInfo.InvariantCulture) & " dBr")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:A:BOTTom " & (MaxY - 35.0).ToString("0.0####", CultureInfo.InvariantCulture) & " dBr")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:X:RIGHt " & MaxX.ToString("0.0####", CultureInfo.InvariantCulture) & " Hz")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:X:LEFT " & MinX.ToString("0.0####", CultureInfo.InvariantCulture) & " Hz")
        ProgramMonitoring.UPVCommand("DISPLAY:SWEep:X:SPACing LOGarithmic")

        ' X and Y are sent as comma lists built by Assemble.
        AY = Assemble(XValues)
        ProgramMonitoring.UPVCommand("TRAC:SWEep:STORE:AX " & AY)
        AY = Assemble(YValues)
        ProgramMonitoring.UPVCommand("TRAC:SWEep:STORE:AY " & AY)

        ProgramMonitoring.UPVCommand("SYSTem:DISPlay:SCPiupdate ON")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:SHOW OFF;*WAI")
        ProgramMonitoring.UPVCommand("DISPlay:SWEep:SHOW ON;*WAI")

        ' The clipboard is emptied first so that an older image is not taken for the hardcopy.
        ' Clipboard access needs an STA thread, such as the UI thread.
        Clipboard.SetDataObject(String.Empty)
        ProgramMonitoring.UPVCommand("HCOP:IMM")
        ' Polls up to 5 times at 200 ms intervals, about 1 s in all. Returns Nothing if no image
        ' arrives.
        Do
            Count = Count + 1
            ProgramMonitoring.Sleep(200)

            Try
                data = Clipboard.GetDataObject()
                Picture = CType(data.GetData(DataFormats.Bitmap), Image)
                If Picture Is Nothing Then
                    ' Some clipboard contents arrive as an "image/bmp" stream instead of a Bitmap.
                    arrayValue = data.GetData("image/bmp")
                    Picture = Image.FromStream(CType(arrayValue, System.IO.Stream))
                End If
            Catch ex As Exception

            End Try
        Loop While (Picture Is Nothing) And (Count < 5)

        ProgramMonitoring.UPVCommand("SYSTem:DISPlay:SCPiupdate OFF")
        ProgramMonitoring.UPVCommand("SENSe:FUNCtion " & Measure)

        Return Picture

    End Function


#End Region


#Region "uplink measurement"

    ' Returns uplink delay by calibrating artificial mouth.
    Public Function UplinkDelay(ByVal MouthCalibration As Form1.CalibrationData, _
                                ByVal DecoderCalValue As Double, _
                                ByRef DelayValue As Double) As Boolean


        ' Variables
        Dim DelayResponse As String
        Dim Values() As Double
        Dim Amplitude As Double
        Dim SNCorrelation As Double

        ' Return variable.
        Dim Success As Boolean = False

        Dim XValues(0) As Double
        Dim YValues(0) As Double
        Dim DSLCorrect As Double
        Dim Name As String
        Dim LvlMouthCal As Double

        ' delay measurement
        Dim Counter As Byte

        ' Constant determined with standard loudness rating reference terminal:
        ' -0.9215 dB with 1.0 V @ 0 dB(rel)
        DSLCorrect = (0.9215 - 20.0 * Math.Log10(DecoderCalValue)) + 3.0103

        Try
            ' Cross correlation uses the equalized signal and setup 2. Otherwise burst setup 0 is
            ' used with a level threshold. The delay in either case goes to DelayValue.
            If _CrossCorrelation Then
                ' Check if test signal has been equalized.
                ' If not, equalize it.
                If Not UpdateSignalFile(_TestSignalFile(_DelaySignalIndex), MouthCalibration.EqualizationFileName) Then
                    ' UpdateSignalFile regenerates the equalized signal and its level correction
                    ' when they are older than their sources. GetLevelCorrection then reads that
                    ' correction in dB.
                    ProgramMonitoring.MeasureBox.Hide()
                    ProgramMonitoring.ProcessErrorMessage("Delay", "Equalization of test signal failed.", String.Empty, "Error")
                    Exit Function
                End If

                ' Retreive level correction factor so as to produce level SpeedFactor 
                ' r.m.s.value if signal normalized to FS.
                LvlMouthCal = GetLevelCorrection(_TestSignalFile(_DelaySignalIndex), MouthCalibration.EqualizationFileName)

                ' Name of the equalized file.
                Name = MouthCalibration.EqualizationFileName.Substring(0, MouthCalibration.EqualizationFileName.Length - 4) & _
                        "_" & _TestSignalFile(_DelaySignalIndex) & ".wav"

                ' Measurement via auxiliary setup.
                ' Set up signal file with enhanced amplitude.
                ProgramMonitoring.MeasureBox.HeaderText = "Measuring"
                ProgramMonitoring.MeasureBox.InfoText = "sending delay"
                ProgramMonitoring.MeasureBox.Show()
                ProgramMonitoring.Delay(10)

                ' Generator reference = 10^((CalValue + 93.98) / 20) V, so CalValue −100 gives 0.5
                ' V. The level is SignalLevel1 plus the correction, e.g. −4.7 + 10 = 5.3 dBr.
                If LoadSetup(WorkingDir & "\" & _AuxDelaySetupName(2)) Then
                    ' Perform measurements using cross correlation.
                    If Not SetGenerator(10.0 ^ ((MouthCalibration.CalValue + 93.98) / 20.0), Name, _
                                        _SignalLevel1(_DelaySignalIndex) + LvlMouthCal, ProgramMonitoring.PathDescription.Sending) Then
                            EndMeasuring()
                            Return False
                    End If

                    If Not SetAnalyzer(DSLCorrect, ProgramMonitoring.PathDescription.Sending) Then
                        EndMeasuring()
                        Return False
                    End If

                    UPVCommand("OUTPUT ON; *WAI")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    UPVCommand("AUXiliaries:AUDMonitor ON;*WAI")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ' Gives the output 200 ms to settle before the first correlation run.
                    ProgramMonitoring.Delay(200)

                    ' Retries while SN is below MinSN, with at most MaxRetries runs in total. A
                    ' False result from DelayMeasurementCorr ends the loop at once.
                    Counter = 0
                    Do
                        Success = DelayMeasurementCorr(0.0, Math.Round(48.0 * _AnalysisLength(_DelaySignalIndex)), _
                                                       _CorrelationLength(_DelaySignalIndex), False, _
                                                       XValues, YValues, DelayValue, SNCorrelation)
                        Counter += 1
                    Loop While Success And (SNCorrelation < _MinSN(_DelaySignalIndex)) And (Counter < _MaxRetries)

                    ' Acceptance needs SN strictly above MinSN. An SN of exactly 1.2 stops the
                    ' retries but still fails here.
                    Success = Success And (SNCorrelation > _MinSN(_DelaySignalIndex))

                    If (Success = False) Then
                        ProgramMonitoring.MeasureBox.Hide()
                        ProgramMonitoring.ProcessErrorMessage("Delay", "No cross-correlation maximum could be determined.", _
                                                              "Please check connection to mobile and try again!", "Dly Fail")
                    End If
                End If
                
            Else ' cross corelation deactivated; so far this has not been used.
                If LoadSetup(WorkingDir & "\" & _AuxDelaySetupName(0)) Then
                    ProgramMonitoring.UPVCommand("SOURce:VOLTage:REFerence " & MouthCalibration.CalValue.ToString(CultureInfo.InvariantCulture) & " MV")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ProgramMonitoring.UPVCommand("SOURce:VOLTage " & _BurstLevel(0).ToString("0.0###", CultureInfo.InvariantCulture) & " DBR")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ' Initial threshold has to depend on departure from standard setting to prevent loss of wanted
                    ' signal due to clipping.
                    Amplitude = 10.0 ^ ((0.9215 - DSLCorrect - 30.0) / 20.0)
                    ' Amplitude above is the starting threshold: with DSLCorrect 3.93 it is
                    ' 10^(−33.01 / 20) ≈ 0.0224 V. It halves each pass (−6 dB) until more than 10
                    ' delay entries are found or it falls 20 dB below the start, which takes at
                    ' most four passes.
                    ProgramMonitoring.UPVCommand("OUTPUT ON")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    Do ' Measurement loop
                        ' Level sweep primer.
                        ProgramMonitoring.UPVCommand("DISPlay:WAVeform:A:LIMUpper:SOURce:VALue " & Amplitude.ToString("0.0000", CultureInfo.InvariantCulture) & " V")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                        ProgramMonitoring.UPVCommand("DISPlay:WAVeform:DLISt:FILTer LIMUpper")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If

                        ' Turn on playback.
                        UPVCommand("AUXiliaries:AUDMonitor ON")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If

                        ProgramMonitoring.MeasureBox.InfoText = "Sending delay"
                        ProgramMonitoring.MeasureBox.Show()
                        ProgramMonitoring.Delay(500)
                        UPVRemote.UPVStartSingle()
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If

                        DelayResponse = ProgramMonitoring.UPVQuery("TRACe:WAVeform:LDList:COUNt:AX?")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                        Amplitude /= 2.0
                    Loop Until (Val(DelayResponse) > 10) Or (Amplitude < (10.0 ^ ((0.9215 - DSLCorrect - 50.0) / 20.0)))

                    If Val(DelayResponse) > 10 Then
                        DelayResponse = ProgramMonitoring.UPVQuery("TRACe:WAVeform:LDList:AX?")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                        Values = ToValField(DelayResponse)
                        ' The first entry of the delay list is taken as the delay.
                        DelayValue = Values(0)
                        Success = True
                    Else
                        ProgramMonitoring.MeasureBox.Hide()
                        ProgramMonitoring.ProcessErrorMessage("Delay", "No signal.", "Please check connection to mobile and try again!", "Error")
                        Return False
                    End If
                End If
            End If

            ' Turn off playback.
            UPVCommand("OUTPUT OFF")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If

            UPVCommand("AUXiliaries:AUDMonitor OFF")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
        Catch ex As Exception
            ProgramMonitoring.ProcessErrorMessage("Delay", "Error", String.Empty, "Error")
        End Try

        Return Success

    End Function


    Public Function DownlinkDelay(ByVal EncoderCalibrationValue As Double, ByVal EarCalibrationValue As Double, ByRef DelayValue As Double) As Boolean

        ' Variables
        Dim DelayResponse As String
        Dim Amplitude As Double

        ' Return variable.
        Dim Success As Boolean = False

        ' delay measurement
        Dim Counter As Byte

        Dim dblAL As Double

        Dim MoreresultsLower As Boolean = False
        Dim MoreresultsUpper As Boolean = False
        Dim Outofrange As Boolean = False
        Dim Values() As Double
        Dim XValues(0) As Double
        Dim YValues(0) As Double
        Dim SNCorrelation As Double

        Try
            If _CrossCorrelation Then
                ' Cross-correlation measurement.
                ' Current UPV shows strange size of injection buffer for downlink generator amplitude.
                dblAL = -GetSignalFileLevel(_TestSignalFile(_DelaySignalIndex))
                ProgramMonitoring.MeasureBox.InfoText = "receiving delay"
                ProgramMonitoring.MeasureBox.Show()
                ProgramMonitoring.Delay(10)
                ' Generator reference is 0.7071 × EncoderCalibrationValue V, with the unequalized
                ' signal from WorkingDir. Encoder value 1 with SignalLevel2 −16 dBr gives about
                ' −19.0 dBV.
                If LoadSetup(WorkingDir & "\" & _AuxDelaySetupName(2)) Then
                    ' Perform measurements using cross correlation.
                    ' Reference measurement input.
                    If Not SetGenerator(0.7071 * EncoderCalibrationValue, _
                                        ProgramMonitoring.WorkingDir & "\" & _TestSignalFile(_DelaySignalIndex) & ".wav", _
                                        _SignalLevel2(_DelaySignalIndex), ProgramMonitoring.PathDescription.Receiving) Then
                        EndMeasuring()
                        Return False
                    End If
                    If Not SetAnalyzer(EarCalibrationValue, ProgramMonitoring.PathDescription.Receiving) Then
                        EndMeasuring()
                        Return False
                    End If

                    UPVCommand("OUTPUT ON; *WAI")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    UPVCommand("AUXiliaries:AUDMonitor ON;*WAI")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ProgramMonitoring.Delay(200)

                    Counter = 0
                    Do
                        Success = DelayMeasurementCorr(0.0, Math.Round(48.0 * _AnalysisLength(_DelaySignalIndex)), _
                                                       _CorrelationLength(_DelaySignalIndex), False, XValues, YValues, _
                                                       DelayValue, SNCorrelation)
                        Counter += 1
                    Loop While Success And (SNCorrelation < _MinSN(_DelaySignalIndex)) And (Counter < _MaxRetries)

                    Success = Success And (SNCorrelation > _MinSN(_DelaySignalIndex))

                    If (Success = False) Then
                        ProgramMonitoring.MeasureBox.Hide()
                        ProgramMonitoring.ProcessErrorMessage("Delay", "No cross-correlation maximum could be determined.", _
                                                              "Please check connection to mobile and try again!", "Dly Fail")
                    End If
                End If
                
            Else           
                ' delay measurement
                If LoadSetup(WorkingDir & "\" & _AuxDelaySetupName(1)) Then
                    ProgramMonitoring.UPVCommand("SOURce:VOLTage:REFerence " & EncoderCalibrationValue.ToString(CultureInfo.InvariantCulture) & " MV")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ProgramMonitoring.UPVCommand("SOURce:VOLTage " & _BurstLevel(1).ToString("0.0###", CultureInfo.InvariantCulture) & " DBR")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ' Range = 10^((Ear + 36) / 20) V, so an ear value of −30 gives about 2 V.
                    ProgramMonitoring.UPVCommand("SENSe:VOLTage:RANGe:VALue " & ((10.0 ^ ((EarCalibrationValue + 36.0) / 20.0)).ToString(CultureInfo.InvariantCulture)) & " V")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If
                    ' Set initial range.
                    Amplitude = 10.0 ^ ((EarCalibrationValue - 20.0) / 20.0)
                    ' Amplitude above starts at 10^((Ear − 20) / 20) V, i.e. 0.00316 V for an ear
                    ' value of −30. The search is bounded by Ear − 50 dB and Ear + 20 dB.
                    ProgramMonitoring.UPVCommand("OUTPUT ON")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ProgramMonitoring.MeasureBox.InfoText = "Receiving delay"
                    ProgramMonitoring.MeasureBox.Show()
                    Application.DoEvents()

                    Do ' Measurement loop
                        ProgramMonitoring.UPVCommand("DISPlay:WAVeform:A:LIMUpper:SOURce:VALue " & Amplitude.ToString("0.0000", CultureInfo.InvariantCulture) & " V")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                        ProgramMonitoring.UPVCommand("DISPlay:WAVeform:DLISt:FILTer LIMUpper")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If

                        UPVRemote.UPVStartSingle()
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If

                        DelayResponse = UPVQuery("TRACe:WAVeform:LDList:AX?")
                        If (BreakMeasurement = True) Then
                            EndMeasuring()
                            Return False
                        End If
                        Values = ToValField(DelayResponse)
                        ' Fewer than 40 entries halve the threshold. More than 60 entries, or
                        ' first and last entries more than 0.055 apart, double it. A change
                        ' opposite to the direction already taken marks the search as out of range
                        ' instead.
                        If Values.Length < 40 Then
                            If Not MoreresultsUpper Then
                                Amplitude = 0.5 * Amplitude
                                MoreresultsLower = True
                            Else
                                Outofrange = True
                            End If
                        End If
                        If (Values.Length > 60) Or ((Values(Values.Length - 1) - Values(0)) > 0.055) Then
                            If Not MoreresultsLower Then
                                Amplitude = 2.0 * Amplitude
                                MoreresultsUpper = True
                            Else
                                Outofrange = True
                            End If
                        End If
                    Loop Until ((Values.Length > 40) And ((Values(Values.Length - 1) - Values(0)) < 0.055)) _
                                 Or (Amplitude < (10 ^ ((EarCalibrationValue - 50.0) / 20.0))) _
                                 Or (Amplitude > (10 ^ ((EarCalibrationValue + 20.0) / 20.0))) _
                                 Or (Outofrange = True)

                    ' Turn off playback.
                    UPVCommand("OUTPUT OFF")
                    If (BreakMeasurement = True) Then
                        EndMeasuring()
                        Return False
                    End If

                    ' DelayValue is set only for an accepted result: more than 40 entries, a
                    ' spread below 0.055, and not out of range.
                    If (Values.Length > 40) And ((Values(Values.Length - 1) - Values(0)) < 0.055) And (Outofrange = False) Then
                        DelayValue = Values(0)
                        Success = True
                    End If
                Else
                    ProgramMonitoring.MeasureBox.Hide()
                    ProgramMonitoring.ProcessErrorMessage("Delay", "No signal.", "Please check connection to mobile and try again!", "Error")
                End If
            End If

            ' Turn off playback.
            UPVCommand("OUTPUT OFF")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
            'Disable audio monitor.
            UPVCommand("AUXiliaries:AUDMonitor OFF")
            If (BreakMeasurement = True) Then
                EndMeasuring()
                Return False
            End If
        Catch ex As Exception
            ProgramMonitoring.ProcessErrorMessage("Delay", "Error", String.Empty, "Error")
        End Try

        Return Success

    End Function

#End Region

#Region "Variables for communication"

    ' Stores X values for digital curve from hysteresis, throughput from the most recent run
    ' of these measurements to facilitate recall of data for improving hysteresis measurement.
    Public ReadOnly Property IOCurveXValues() As Double()
        Get
            Return _IOCurveXValues
        End Get
    End Property
    ' Stores Y values for digital curve from hysteresis, throughput from the most recent run
    ' of these measurements to facilitate recall of data for improving hysteresis measurement.
    Public ReadOnly Property IOCurveYValues() As Double()
        Get
            Return _IOCurveYValues
        End Get
    End Property


    ' Minimum degradation detection level for hysteresis measurement.
    Public Property MinimumDegradedLevel() As Double
        Get
            Return _MinimumDegradedLevel
        End Get
        Set(ByVal value As Double)
            _MinimumDegradedLevel = value
        End Set
    End Property

    ' Returns error that occurred processing measurement.
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
    End Property

    ' Returns completion code of last measurement run.
    Public ReadOnly Property Success() As CompletionCode
        Get
            Return _Success
        End Get
    End Property

    Public Enum CompletionCode
        ' Idle represents not started yet.
        Idle = 0
        Running = 1
        ErrorOccurred = 2
        Completed = 3
        Aborted = 4
        Timeout = 5
    End Enum

#End Region


#Region "Variables for cross correlation"

    Public Structure ValuePair
        Public AValue As Double
        Public BValue As Double
    End Structure


    ''' <summary>
    ''' Filled from Val of the instrument replies by OfflinePOLQA and GetOfflinePOLQAResults.
    ''' </summary>
    Public Structure POLQAResults
        Public MOS As Double
        Public Gain As Double
        Public RecordLength As Double
        Public RefLevel As Double
        Public DegLevel As Double
        Public Attenuation As Double
        Public AvgDelay As Double
        Public SNRRef As Double
        Public SNRDeg As Double
        Public RefSpRatio As Double
        Public DegSPRatio As Double
        Public MinDelay As Double
        Public MaxDelay As Double
    End Structure


    ' Defines if cross correlation is used for the delay measurement.
    Public Property CrossCorrelation() As Boolean
        Get
            Return _CrossCorrelation
        End Get
        Set(ByVal value As Boolean)
            _CrossCorrelation = value
        End Set
    End Property


    ' Burst level in dBr for the delay measurement without cross correlation
    ' (index 0: sending delay, index 1: receiving delay).
    Public Property BurstLevel(ByVal Index As Integer) As Double
        Get
            ' Index 0 is the sending and 1 the receiving burst level; any other index throws.
            Return _BurstLevel(Index)
        End Get
        Set(ByVal value As Double)
            ' Set value.
            _BurstLevel(Index) = value
        End Set
    End Property


    ' Level in dBr of the delay test signal for the sending delay measurement.
    ' The index corresponds to the delay signal index.
    Public Property SignalLevel1(ByVal Index As Integer) As Double
        Get
            ' Indices 0 and 1 only, matching DelaySignalIndex.
            Return _SignalLevel1(Index)
        End Get
        Set(ByVal val As Double)
            ' Set value.
            _SignalLevel1(Index) = val
        End Set
    End Property


    ' Level in dBr of the delay test signal for the receiving delay measurement.
    ' The index corresponds to the delay signal index.
    Public Property SignalLevel2(ByVal Index As Integer) As Double
        Get
            Return _SignalLevel2(Index)
        End Get
        Set(ByVal val As Double)
            ' Set value.
            _SignalLevel2(Index) = val
        End Set
    End Property

    
    ' Decimation factor between the recorded sample rate and the sample rate
    ' used for cross correlation.
    Public Property SpeedFactor(ByVal Index As Integer) As Integer
        Get
            ' Must stay at least 1, because it is the Step of the sampling loop in
            ' DelayMeasurementCorr and a divisor of ResultLength.
            Return _SpeedFactor(Index)
        End Get
        Set(ByVal val As Integer)
            ' Set value.
            _SpeedFactor(Index) = val

        End Set
    End Property


    ' Number of samples that undergo the correlation calculation at one time
    ' (see FastCorrelator class constructor).
    Public Property CalculationLength(ByVal Index As Integer) As Integer
        Get
            ' Passed to the FastCorrelator constructor as its last argument.
            Return _CalculationLength(Index)
        End Get
        Set(ByVal value As Integer)
            ' Set value.
            _CalculationLength(Index) = value
        End Set
    End Property


    ' Minimum ratio of the delay peak to the next correlation peak
    ' for a valid cross-correlation result.
    Public Property MinSN(ByVal Index As Integer) As Double
        Get
            Return _MinSN(Index)
        End Get
        Set(ByVal value As Double)
            ' Set value.
            _MinSN(Index) = value
        End Set
    End Property


    ' Number of times auxiliary signal can be measured repeatedly until sufficient 
    ' signal to noise ratio is obtained.
    Public Property MaxRetries() As Byte
        Get
            Return _MaxRetries
        End Get
        Set(ByVal val As Byte)
            ' Set value.
            _MaxRetries = val
        End Set
    End Property

    ' Index of the correlation parameters and test signal used for the delay measurement.
    Public Property DelaySignalIndex() As Integer
        Get
            ' Not range-checked here. Values other than 0 and 1 make the indexed arrays throw once
            ' a delay is measured.
            Return _DelaySignalIndex
        End Get
        Set(ByVal value As Integer)
            ' Set value.
            _DelaySignalIndex = value
        End Set
    End Property


    ' Defines if a zero delay as resulting from cross correlation is allowed.
    Public Property AllowZeroDelay() As Boolean
        Get
            ' False skips lag 0 in the peak search, so a correlation maximum at exactly zero delay
            ' is never reported.
            Return _AllowZeroDelay
        End Get
        Set(ByVal val As Boolean)
            ' Set value.
            _AllowZeroDelay = val
        End Set
    End Property

#End Region


End Class
