' Runs an uplink and a downlink speech-quality test on the form and copies delay-measurement
' options into Measurements. Each test opens the UPV connection and measures the path delay. It
' then records every row of the "Signal" table to a numbered wav file in WorkingDir, scores those
' recordings offline in a second pass and, if selected, computes a loudness-rating response. The
' second pass reads the files the first pass wrote, so the two loops must keep their order and
' file naming. MOS statistics are taken after trimming the lowest and highest scores, checked
' against the limits, shown in text boxes and stored in the ResultsRow passed by the caller. Every
' exit path, including the exception handler, ends with UPVRemote.CloseUpx.
Imports System.Math
Imports System.IO

Imports PELLEVO.AcousticCheck.ProgramMonitoring
Imports PELLEVO.AcousticCheck.UPVRemote

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Uplink test"


    ' Uplink test
    Private Function TestUplink(ByRef ResultsRow As TableCollection.ResultRow) As Boolean
        ' The function returns True only by reaching the end of the Try block. Every early Return,
        ' the Exit Function for a missing file, and any exception leave it False.
        TestUplink = False
        ' Initializations
        Dim VoiceSetFile As String = WorkingDir & "\PlayAndRecord.set"
        ' Sampling rates and carrier frequency over samplerate of codec
        Dim BW As CodecBandwidth = CodecBandwidth.Narrowband
        ' Dly starts at Single.MaxValue, is filled in by UplinkDelay, and is then passed unchanged
        ' to every PlayAndRecord call.
        Dim Dly As Double = Single.MaxValue
        Dim SLR As Curve
        Dim MeanSLR As Double = 0
        Dim TabSepSLR As String = String.Empty
        Dim MinLevel As Double
        ' Nothing assigned to a Boolean gives False, so the stored "SLRVerdict" is False whenever
        ' the loudness-rating limit is switched off.
        Dim SLRVerdict As Boolean = Nothing

        ' TestPassed changes only when MOSLimitCheckBox is checked. Otherwise "UplinkMOSVerdict"
        ' is stored as False.
        Dim TestPassed As Boolean = False

        ' Initializing of variables
        Dim SignalFile As String
        Dim ResultFile As String
        Dim TmpResult As String
        Dim SignalSNR() As Double
        Dim ActivityFactor As Double
        Dim SpeechLevel As Double
        Dim Input As Integer
        Dim TmpString As String
        Dim ScalingFactor As Double
        Dim CalLevel As Double

        Dim SignalMOS() As Double
        Dim ResponseCurves() As Curve
        Dim LoudnessRatings() As Double
        Dim MouthCalValue As Double

        Try
            ' Initializations
            Call InitiateUpx("localhost")

            ' The delay is measured once, before any signal is played, and that single value
            ' serves all recordings below.
            If Not Measurements.UplinkDelay(_CalibrationDevice(0), DecoderCalValue, Dly) Then
                MeasureBox.Hide()
                ProcessErrorMessage("Uplink test", "Delay measurement not successful", String.Empty, "Dly Fail")
                FileSystem.FileClose()
                UPVRemote.CloseUpx()
                Return False
            Else
                ' UpdateProgressBar takes a percentage. For example, Progress 10 with MaxProgress
                ' 40 gives 25. Steps are +2 for the delay, +2 per recording, +1 per evaluation and
                ' +2 per response.
                Progress += 2
                UpdateProgressBar((100 * Progress) / MaxProgress)
            End If

            ' Setting the bandwidth
            If WidebandRadioButton.Checked Then BW = CodecBandwidth.Wideband
            ' Narrowband stays in effect when neither button is checked. BW is used for the
            ' response calculation and the diagram only; PlayAndRecord always receives Fullband.
            If SuperWidebandRadioButton.Checked Then BW = CodecBandwidth.Superwideband

            ' Setting the LevelLimit
            If MinLevelCheckBox.Checked Then
                MinLevel = Convert.ToDouble(MinLevelUpDown.Value)
            Else
                ' With the check box cleared, -240 is passed to PlayAndRecord as the minimum
                ' level.
                MinLevel = -240
            End If

            ' Setting up the result arrays
            If LRAllRadioButton.Checked Then
                ' LoudnessRatings and ResponseCurves exist only in "all signals" mode. Every read and
                ' write of them sits under the same LRAllRadioButton check, and those guards must
                ' stay in sync with this one.
                ReDim LoudnessRatings(XMLData.Tables("Signal").Rows.Count - 1)
                ReDim ResponseCurves(XMLData.Tables("Signal").Rows.Count - 1)
            End If
            ' SignalSNR is sized for every signal, because each recording stores its SNR whatever
            ' loudness-rating mode is chosen.
            ReDim SignalSNR(XMLData.Tables("Signal").Rows.Count - 1)


            ' Recording those signals
            For Input = 1 To XMLData.Tables("Signal").Rows.Count
                ' The base path has no extension. Uplink appends "_eq.cal" and "_eq.wav" to it,
                ' and the offline scoring appends ".wav" for the reference.
                SignalFile = XMLData.Tables("Signal").Rows(Input - 1).Item("FolderPath") & "\" & XMLData.Tables("Signal").Rows(Input - 1).Item("Name")
                ' Reading signal calibration values
                ResultFile = SignalFile & "_eq.cal"
                ' A missing calibration file ends the test before any file is opened, so no
                ' FileClose is needed and the function returns False.
                If Not File.Exists(ResultFile) Then
                    MeasureBox.Hide()
                    ProcessErrorMessage("Uplink test", "File " & vbCrLf & "'" & ResultFile & "' not found.", "Calibrate signals for uplink direction!", "File not found")
                    UPVRemote.CloseUpx()
                    Exit Function
                End If

                ' File number 5 is always closed, at the normal FileClose(5) or in the
                ' invalid-header branch, before the next iteration opens it again.
                FileSystem.FileOpen(5, ResultFile, OpenMode.Input)
                TmpString = LineInput(5)
                ' The first line must match this header exactly. The next four lines hold speech
                ' level, activity factor, mouth calibration value and scaling factor in that order.
                ' Val parses with "." as the decimal separator whatever the culture, and returns 0
                ' for text it cannot read.
                If TmpString = "UPV_1GA62_SCL" Then
                    TmpString = LineInput(5)
                    SpeechLevel = Val(TmpString)

                    TmpString = LineInput(5)
                    ActivityFactor = Val(TmpString)

                    TmpString = LineInput(5)
                    MouthCalValue = Val(TmpString)

                    TmpString = LineInput(5)
                    ScalingFactor = Val(TmpString)
                Else
                    MeasureBox.Hide()
                    ProcessErrorMessage("Uplink test", "Invalid content in file" & vbCrLf & "'" & ResultFile & "'", String.Empty, "Error")
                    FileClose(5)
                    UPVRemote.CloseUpx()
                    Return False
                End If
                FileClose(5)

                ' Setting speech level to -16 dBov mean
                CalLevel = -SpeechLevel - 4.7 + 20 * Math.Log10(ScalingFactor)

                ' Start playing the signal
                ResultFile = SignalFile & "_eq.wav"
                ' The level comes from the calibration file: CalLevel = -SpeechLevel - 4.7 +
                ' 20·log10(ScalingFactor). For example, SpeechLevel -20 and ScalingFactor 1 give
                ' 15.3, and ScalingFactor 2 adds 6.02. A scaling factor that Val read as 0 gives
                ' -Infinity. The fourth argument is 10^((CalValue+94)/20), so CalValue -40 gives
                ' 10^2.7 ≈ 501.2. The recording goes to snd{n}.wav, and the pass below reads it
                ' back.
                If Not Measurements.PlayAndRecord(VoiceSetFile, ResultFile, WorkingDir & "\snd" & Input.ToString & ".wav", 10 ^ ((_CalibrationDevice(0).CalValue + 94) / 20), CalLevel, 1, ProgramMonitoring.Channels.Channel2, True, DecoderCalValue, 1, String.Empty, String.Empty, Dly, CodecBandwidth.Fullband, MinLevel) Then
                    MeasureBox.Hide()
                    ProcessErrorMessage("Uplink test", "Recording not successful" & vbCrLf & "'snd" & Input.ToString & ".wav'", String.Empty, "Error")
                    FileClose()
                    UPVRemote.CloseUpx()
                    Return False
                End If
                ' The SNR is the 32-bit range factor in dB, minus 3. For example, RangeFactor(2) =
                ' 2^-15 gives 20·log10(65536) - 3 ≈ 93.33. Uplink reads index 2, downlink reads
                ' index 1.
                SignalSNR(Input - 1) = (20 * Math.Log10(Measurements.RangeFactor(2) * Math.Pow(2, 31))) - 3

                ' Clearing the path means only the first PlayAndRecord call gets the
                ' PlayAndRecord.set file; every later call gets an empty string.
                VoiceSetFile = String.Empty

                Progress += 2
                UpdateProgressBar((100 * Progress) / MaxProgress)
            Next

            ' Setting the offline parameters
            ReDim SignalMOS(XMLData.Tables("Signal").Rows.Count - 1)

            ' Calculating the MOS with PESQ
            If PesqNBRadioButton.Checked Then VoiceSetFile = WorkingDir & "\OfflinePESQ_NB.set"
            ' These checks run in order, so a later checked button overrides an earlier one. If
            ' none is checked, VoiceSetFile keeps the value the recording loop left it.
            If PesqWBRadioButton.Checked Then VoiceSetFile = WorkingDir & "\OfflinePESQ_WB.set"
            If PolqaNBRadioButton.Checked Then VoiceSetFile = WorkingDir & "\OfflinePOLQA_NB.set"
            If PolqaSWBRadioButton.Checked Then VoiceSetFile = WorkingDir & "\OfflinePOLQA_SWB.set"

            ' This pass depends on snd1.wav … sndN.wav from the loop above. Input must index the
            ' same table rows in both loops.
            For Input = 1 To XMLData.Tables("Signal").Rows.Count

                SignalFile = XMLData.Tables("Signal").Rows(Input - 1).Item("FolderPath") & "\" & XMLData.Tables("Signal").Rows(Input - 1).Item("Name")

                MeasureBox.HeaderText = "Analyzing"
                MeasureBox.InfoText = "diffuse field spectrum" & vbCrLf & "'" & XMLData.Tables("Signal").Rows(Input - 1).Item("Name") & "'"
                MeasureBox.Show()
                ' Without qualification, Delay here resolves to ProgramMonitoring.Delay.
                ' TestDownlink has to qualify it because a local variable there has the same name.
                Delay(10)

                ' Calculating MOS
                If Not Measurements.StartOfflinePOLQA(VoiceSetFile, SignalFile & ".wav", WorkingDir & "\snd" & Input.ToString & ".wav") Then
                    ' StartOfflinePOLQA starts the scoring for this recording. Its score is
                    ' collected by GetOfflineMOS at the bottom of this same iteration, with the
                    ' response calculation in between.
                    MeasureBox.Hide()
                    ProcessErrorMessage("Uplink test", "Evaluation not successful" & vbCrLf & "'snd" & Input.ToString & ".wav'", String.Empty, "Error")
                    FileClose()
                    UPVRemote.CloseUpx()
                    Return False
                Else
                    Progress += 1
                    UpdateProgressBar((100 * Progress) / MaxProgress)
                End If


                ' Calculate sending response
                If (LRSingleRadioButton.Checked And LRSignalNumericUpDown.Value = Input) Or LRAllRadioButton.Checked Then
                    ' In single mode only the signal whose number equals LRSignalNumericUpDown
                    ' gets a response, so SLR and MeanSLR end up holding that one signal's result.
                    ' In all mode every signal gets one.
                    SLR = New Curve()
                    ' The response uses the reference file, the matching recording, the SNR stored
                    ' by the first pass, and DecoderCalValue. It fills SLR and MeanSLR by
                    ' reference.
                    If Not Measurements.UplinkResponse(SignalFile, WorkingDir & "\snd" & Input.ToString & ".wav", 0, BW, SignalSNR(Input - 1), DecoderCalValue, SLR, MeanSLR) Then
                        MeasureBox.Hide()
                        ProcessErrorMessage("Uplink test", "Sending response calculation not successful" & vbCrLf & "'snd" & Input.ToString & ".wav'", String.Empty, "Error")
                        FileClose()
                        UPVRemote.CloseUpx()
                        Return False
                    End If
                    If LRAllRadioButton.Checked Then
                        ' In "all" mode, LoudnessRatings collects the mean SLR per signal and
                        ' ResponseCurves the curves. Both are averaged after the loop.
                        LoudnessRatings(Input - 1) = MeanSLR
                        ResponseCurves(Input - 1) = SLR
                    End If

                    Progress += 2
                    UpdateProgressBar((100 * Progress) / MaxProgress)
                End If

                ' Receiving MOS
                If Not Measurements.GetOfflineMOS(SignalMOS(Input - 1)) Then
                    ' A failed score read aborts the whole test. Scores already collected are
                    ' discarded with it.
                    MeasureBox.Hide()
                    ProcessErrorMessage("Uplink test", "Evaluation not successful" & vbCrLf & "'snd" & Input.ToString & ".wav'", String.Empty, "Error")
                    FileClose()
                    UPVRemote.CloseUpx()
                    Return False
                End If


                ' As in the recording loop, only the first offline evaluation receives the
                ' selected set file.
                VoiceSetFile = String.Empty
            Next

            ' Calculating the statistic variables
            TmpResult = TabSeparatedString(SignalMOS, "0.00")
            ' TmpResult keeps the scores in signal order, taken before the array is sorted and
            ' trimmed below.
            UplinkMosTextBox.Text = TmpResult
            ' The array is sorted and then trimmed by the ignore counts. Average, median and
            ' deviation cover only the remaining entries, and MaxUplinkMOS below is the last
            ' element of that trimmed array.
            Sort(SignalMOS)
            SignalMOS = Ignore(SignalMOS, Convert.ToInt32(IgnoreLowestNumericUpDown.Value), Convert.ToInt32(IgnoreHighestNumericUpDown.Value))

            Dim UplinkMOSAverage As Double = Average(SignalMOS)
            UplinkAverageTextBox.Text = UplinkMOSAverage.ToString("0.00")

            Dim UplinkMOSMedian As Double = Median(SignalMOS)
            UplinkMedianTextBox.Text = UplinkMOSMedian.ToString("0.00")

            Dim UplinkMOSStandardDeviation As Double = StandardDeviation(SignalMOS)
            UplinkDevTextBox.Text = UplinkMOSStandardDeviation.ToString("0.00")

            If LRAllRadioButton.Checked Then
                TabSepSLR = TabSeparatedString(LoudnessRatings, "0.00")
                SLRTextBox.Text = TabSepSLR
                ' In all mode the per-signal values are replaced by their average. For example,
                ' means of 5.0, 7.0 and 9.0 give MeanSLR 7.0, and the curves are averaged into one
                ' SLR curve.
                MeanSLR = Average(LoudnessRatings)
                SLR = Average(ResponseCurves)
            End If

            SLRAverageTextBox.Text = MeanSLR.ToString("0.00 dB")
            ' The diagram draws whichever SLR is current: the averaged curve in all mode, or the
            ' single selected signal's curve otherwise.
            UplinkPictureBox.Image = Measurements.CurveDiagram(SLR.XArray, SLR.YArray, 320, 145, BW)


            ' The verdict starts True and is ANDed with each enabled check. With no limits enabled
            ' it stays True, and the verdict text box is left as it was.
            UplinkVerdict = True

            If LRLimitCheckBox.Checked Then
                ' Both bounds are inclusive. With a lower limit of 5 and an upper limit of 11, a
                ' MeanSLR of exactly 11 passes.
                SLRVerdict = MeanSLR >= Convert.ToDouble(SLRLowerNumericUpDown.Value) And MeanSLR <= Convert.ToDouble(SLRUpperNumericUpDown.Value)
                If SLRVerdict Then
                    SLRAverageTextBox.BackColor = Color.LightGreen
                Else
                    SLRAverageTextBox.BackColor = Color.LightCoral
                End If
                UplinkVerdict = UplinkVerdict And SLRVerdict
            End If

            If MOSLimitCheckBox.Checked Then
                If AverageRadioButton.Checked Then
                    ' The MOS limit is a minimum only: a score equal to ULMosNumericUpDown passes.
                    ' Only the statistic selected by the radio buttons is tested and colored.
                    TestPassed = UplinkMOSAverage >= Convert.ToDouble(ULMosNumericUpDown.Value)
                    If TestPassed Then
                        UplinkAverageTextBox.BackColor = Color.LightGreen
                    Else
                        UplinkAverageTextBox.BackColor = Color.LightCoral
                    End If
                Else
                    TestPassed = UplinkMOSMedian >= Convert.ToDouble(ULMosNumericUpDown.Value)
                    If TestPassed Then
                        UplinkMedianTextBox.BackColor = Color.LightGreen
                    Else
                        UplinkMedianTextBox.BackColor = Color.LightCoral
                    End If
                End If
                UplinkVerdict = UplinkVerdict And TestPassed
            End If

            If LRLimitCheckBox.Checked Or MOSLimitCheckBox.Checked Then
                If UplinkVerdict Then
                    UplinkVerdictTextBox.Text = "PASS"
                    UplinkVerdictTextBox.BackColor = Color.LightGreen
                Else
                    UplinkVerdictTextBox.Text = "FAIL"
                    UplinkVerdictTextBox.BackColor = Color.LightCoral
                End If
            End If


            ' The stored verdicts are False, not empty, when their limit checks are switched off.
            ResultsRow.Item("UplinkMOSVerdict") = TestPassed
            ResultsRow.Item("SLRVerdict") = SLRVerdict
            ' The count comes from SignalList, while the loops above iterate
            ' XMLData.Tables("Signal").
            ResultsRow.Item("UplinkCount") = SignalList.Rows.Count
            ResultsRow.Item("MeanSLR") = MeanSLR
            ResultsRow.Item("MeanUplinkMOS") = UplinkMOSAverage
            ResultsRow.Item("MedianUplinkMOS") = UplinkMOSMedian
            ResultsRow.Item("UplinkMosStdDev") = UplinkMOSStandardDeviation
            ResultsRow.Item("SLR") = TabSepSLR
            ResultsRow.Item("UplinkMOS") = TmpResult
            ' This reads the last element, so it needs at least one score left after trimming.
            ResultsRow.Item("MaxUplinkMOS") = SignalMOS(SignalMOS.Length - 1)

            TestUplink = True
        Catch ex As Exception
            ' FileClose with no arguments closes every open file number, which covers file 5 if
            ' the exception occurred while it was open. Execution then continues to the cleanup
            ' below, and the function returns False.
            FileClose()
            AppendTrace(ex.ToString)
        End Try

        ' These lines run after both the success path and the exception handler.
        MeasureBox.Hide()
        UPVRemote.CloseUpx()
    End Function

#End Region

#Region "Downlink test"

    ' Downlink test
    Private Function TestDownlink(ByRef ResultsRow As TableCollection.ResultRow) As Boolean
        ' As in TestUplink, True is set only at the end of the Try block.
        TestDownlink = False
        ' Initializations
        Dim VoiceSetFile As String = WorkingDir & "\PlayAndRecord.set"
        ' DiffuseScale is chosen for each signal from that signal's calibration file and the
        ' selected bandwidth.
        Dim DiffuseScale As Double
        ' Sampling rates and carrier frequency over samplerate of codec
        Dim BW As CodecBandwidth = CodecBandwidth.Narrowband
        ' The value 1 is the default for a calibration file that lacks the optional correction
        ' lines.
        Dim NbCorrection As Double = 1
        Dim WbCorrection As Double = 1
        Dim RLR As Curve
        Dim MeanRLR As Double = 0
        Dim TabSepRLR As String = String.Empty
        Dim MinLevel As Double
        ' As in uplink, Nothing gives False for the stored "RLRVerdict" when the limit is off.
        Dim RLRVerdict As Boolean = Nothing

        Dim TestPassed As Boolean = False


        ' This local variable hides ProgramMonitoring.Delay for the whole function, so the wait
        ' call further down must use the qualified name.
        Dim Delay As Double = Single.MaxValue
        ' Initializing of variables
        Dim SignalFile As String
        Dim ResultFile As String
        Dim TmpResult As String
        Dim SignalSNR() As Double
        Dim ActivityFactor As Double
        Dim SpeechLevel As Double
        Dim Input As Integer
        Dim TmpString As String
        Dim CalLevel As Double

        Dim SignalMOS() As Double
        Dim ResponseCurves() As Curve
        Dim LoudnessRatings() As Double

        Try
            ' Initializations
            Call InitiateUpx("localhost")


            ' Measuring the delay between the PC channels
            If Not Measurements.DownlinkDelay(EncoderCalValue, _CalibrationDevice(2).CalValue + 93.98, Delay) Then
                ' DownlinkDelay receives the device CalValue plus 93.98 as its level reference.
                MeasureBox.Hide()
                ProcessErrorMessage("Downlink test", "Delay measurement not successful", String.Empty, "Dly Fail")
                FileClose()
                UPVRemote.CloseUpx()
                Return False
            ElseIf Delay >= System.Single.MaxValue Then
                ' A delay still at its Single.MaxValue starting value counts as a failed
                ' measurement, even when DownlinkDelay reported success.
                MeasureBox.Hide()
                ProcessErrorMessage("Downlink test", "Delay measurement not successful", String.Empty, "Dly Fail")
                FileClose()
                UPVRemote.CloseUpx()
                Return False
            Else
                ' Same progress steps as uplink: +2 delay, +2 per recording, +1 per evaluation, +2
                ' per response.
                Progress += 2
                UpdateProgressBar((100 * Progress) / MaxProgress)
            End If

            ' Setting the bandwidth
            If WidebandRadioButton.Checked Then BW = CodecBandwidth.Wideband
            If SuperWidebandRadioButton.Checked Then BW = CodecBandwidth.Superwideband

            ' Setting the LevelLimit
            If MinLevelCheckBox.Checked Then
                MinLevel = Convert.ToDouble(MinLevelUpDown.Value)
            Else
                MinLevel = -240
            End If

            ' Setting up the result arrays
            If LRAllRadioButton.Checked Then
                ' LoudnessRatings and ResponseCurves exist only in all mode. Every use of them
                ' below sits under the same LRAllRadioButton check.
                ReDim LoudnessRatings(XMLData.Tables("Signal").Rows.Count - 1)
                ReDim ResponseCurves(XMLData.Tables("Signal").Rows.Count - 1)
            End If
            ' SignalSNR gets one entry per signal in every mode.
            ReDim SignalSNR(XMLData.Tables("Signal").Rows.Count - 1)

            ' Recording all reference signals
            For Input = 1 To XMLData.Tables("Signal").Rows.Count
                ' Downlink uses the plain "<name>.cal" and "<name>.wav" files, without the "_eq"
                ' suffix that uplink uses.
                SignalFile = XMLData.Tables("Signal").Rows(Input - 1).Item("FolderPath") & "\" & XMLData.Tables("Signal").Rows(Input - 1).Item("Name")
                ' Reading signal calibration values
                ResultFile = SignalFile & ".cal"
                ' A missing calibration file exits with the result still False, before file 5 is
                ' opened.
                If Not File.Exists(ResultFile) Then
                    MeasureBox.Hide()
                    ProcessErrorMessage("Downlink test", "File " & vbCrLf & "'" & ResultFile & "' not found.", "Calibrate signals for downlink direction!", "File not found")
                    UPVRemote.CloseUpx()
                    Exit Function
                End If

                ' File number 5 is closed before the next iteration reopens it, on both the normal
                ' and the invalid-header path.
                FileSystem.FileOpen(5, ResultFile, OpenMode.Input)
                TmpString = LineInput(5)
                ' Downlink files use the same header, followed by speech level, activity factor and
                ' the two optional correction factors.
                If TmpString = "UPV_1GA62_SCL" Then
                    TmpString = LineInput(5)
                    SpeechLevel = Val(TmpString)

                    TmpString = LineInput(5)
                    ActivityFactor = Val(TmpString)

                    ' The two correction lines are optional. When a file lacks them, the factors
                    ' are 1.
                    NbCorrection = 1
                    ' Both factors are reset for every file, so a value read from an earlier
                    ' signal's file never carries over to a file without these lines.
                    WbCorrection = 1
                    ' Each correction line is read only if the file has not yet ended. A file with
                    ' just the narrowband line leaves WbCorrection at 1.
                    If Not EOF(5) Then
                        TmpString = LineInput(5)
                        NbCorrection = Val(TmpString)
                    End If

                    If Not EOF(5) Then
                        TmpString = LineInput(5)
                        WbCorrection = Val(TmpString)
                    End If

                    ' Narrowband uses NbCorrection and wideband uses WbCorrection. Superwideband
                    ' and any other bandwidth use 1, which adds 0 dB to the level.
                    Select Case BW
                        Case CodecBandwidth.Narrowband
                            DiffuseScale = NbCorrection
                        Case CodecBandwidth.Wideband
                            DiffuseScale = WbCorrection
                        Case Else
                            DiffuseScale = 1
                    End Select
                Else
                    MeasureBox.Hide()
                    ProcessErrorMessage("Downlink test", "Invalid content in file" & vbCrLf & "'" & ResultFile & "'", String.Empty, "Error")
                    FileClose(5)
                    UPVRemote.CloseUpx()
                    Return False
                End If
                FileClose(5)


                ' Setting speech level to -19 dBspl
                CalLevel = -SpeechLevel - 3 - 16 - 3.14 + 20 * Math.Log10(DiffuseScale)
                ' The level comes from CalLevel = -SpeechLevel - 22.14 + 20·log10(DiffuseScale).
                ' For example, SpeechLevel -20 with DiffuseScale 1 gives -2.14, and DiffuseScale 2
                ' gives 3.88.
                ResultFile = SignalFile & ".wav"

                ' The recording goes to rcv{n}.wav. The ninth argument is
                ' 10^((CalValue+93.98+25)/20), so CalValue -40 gives about 8892. The 33_DIFF.npz
                ' file from WorkingDir and the measured Delay are also passed.
                If Not Measurements.PlayAndRecord(VoiceSetFile, ResultFile, WorkingDir & "\rcv" & Input.ToString & ".wav", EncoderCalValue, CalLevel, 2, ProgramMonitoring.Channels.Channel1, True, 10 ^ ((_CalibrationDevice(2).CalValue + 93.98 + 25) / 20), 1, String.Empty, WorkingDir & "\33_DIFF.npz", Delay, CodecBandwidth.Fullband, MinLevel) Then
                    MeasureBox.Hide()
                    ProcessErrorMessage("Downlink test", "Recording not successful" & vbCrLf & "'rcv" & Input.ToString & ".wav'", String.Empty, "Error")
                    FileClose()
                    UPVRemote.CloseUpx()
                    Return False
                End If
                ' Same SNR formula as uplink, but it reads RangeFactor(1).
                SignalSNR(Input - 1) = (20 * Math.Log10(Measurements.RangeFactor(1) * Math.Pow(2, 31))) - 3
                ' Only the first recording call receives the PlayAndRecord.set path; later calls
                ' get an empty string.
                VoiceSetFile = String.Empty

                Progress += 2
                UpdateProgressBar((100 * Progress) / MaxProgress)
            Next

            ' Setting the offline parameters
            ReDim SignalMOS(XMLData.Tables("Signal").Rows.Count - 1)

            ' Calculating the MOS with PESQ
            If PesqNBRadioButton.Checked Then VoiceSetFile = WorkingDir & "\OfflinePESQ_NB.set"
            If PesqWBRadioButton.Checked Then VoiceSetFile = WorkingDir & "\OfflinePESQ_WB.set"
            If PolqaNBRadioButton.Checked Then VoiceSetFile = WorkingDir & "\OfflinePOLQA_NB.set"
            If PolqaSWBRadioButton.Checked Then VoiceSetFile = WorkingDir & "\OfflinePOLQA_SWB.set"

            ' This loop reads rcv1.wav … rcvN.wav written by the recording loop, so both loops
            ' must walk the same rows in the same order.
            For Input = 1 To XMLData.Tables("Signal").Rows.Count
                SignalFile = XMLData.Tables("Signal").Rows(Input - 1).Item("FolderPath") & "\" & XMLData.Tables("Signal").Rows(Input - 1).Item("Name")

                MeasureBox.HeaderText = "Analyzing"
                MeasureBox.InfoText = "diffuse field spectrum" & vbCrLf & "'" & XMLData.Tables("Signal").Rows(Input - 1).Item("Name") & "'"
                MeasureBox.Show()
                ' The qualified name is required here because the local Delay variable hides the
                ' module method.
                ProgramMonitoring.Delay(10)

                ' Calculating MOS
                If Not Measurements.StartOfflinePOLQA(VoiceSetFile, SignalFile & ".wav", WorkingDir & "\rcv" & Input.ToString & ".wav") Then
                    MeasureBox.Hide()
                    ProcessErrorMessage("Downlink test", "Evaluation not successful" & vbCrLf & "'rcv" & Input.ToString & ".wav'", String.Empty, "Error")
                    FileClose()
                    UPVRemote.CloseUpx()
                    Return False
                Else
                    Progress += 1
                    UpdateProgressBar((100 * Progress) / MaxProgress)
                End If

                ' Calculate receiving response
                If (LRSingleRadioButton.Checked And LRSignalNumericUpDown.Value = Input) Or LRAllRadioButton.Checked Then
                    RLR = New Curve()
                    ' Unlike the uplink response, which receives DecoderCalValue, this passes the
                    ' raw CalValue of _CalibrationDevice(2). The call fills RLR and MeanRLR by
                    ' reference.
                    If Not Measurements.DownlinkResponse(SignalFile, WorkingDir & "\rcv" & Input.ToString & ".wav", 0, BW, SignalSNR(Input - 1), _CalibrationDevice(2).CalValue, RLR, MeanRLR) Then
                        MeasureBox.Hide()
                        ProcessErrorMessage("Downlink test", "Receiving response calculation not successful" & vbCrLf & "'rcv" & Input.ToString & ".wav'", String.Empty, "Error")
                        FileClose()
                        UPVRemote.CloseUpx()
                        Return False
                    End If
                    If LRAllRadioButton.Checked Then
                        ' Per-signal results are kept only in all mode and are averaged after the
                        ' loop.
                        LoudnessRatings(Input - 1) = MeanRLR
                        ResponseCurves(Input - 1) = RLR
                    End If

                    Progress += 2
                    UpdateProgressBar((100 * Progress) / MaxProgress)
                End If

                ' Receiving MOS
                If Not Measurements.GetOfflineMOS(SignalMOS(Input - 1)) Then
                    MeasureBox.Hide()
                    ProcessErrorMessage("Downlink test", "Evaluation not successful" & vbCrLf & "'rcv" & Input.ToString & ".wav'", String.Empty, "Error")
                    FileClose()
                    UPVRemote.CloseUpx()
                    Return False
                End If

                ' Only the first offline evaluation gets the selected set file path.
                VoiceSetFile = String.Empty
            Next

            ' Calculating the statistic variables
            TmpResult = TabSeparatedString(SignalMOS, "0.00")
            DownlinkMosTextBox.Text = TmpResult
            Sort(SignalMOS)
            ' The trim counts come from the same controls as uplink. CheckIgnoreSettings flags a
            ' combination that would leave no scores.
            SignalMOS = Ignore(SignalMOS, Convert.ToInt32(IgnoreLowestNumericUpDown.Value), Convert.ToInt32(IgnoreHighestNumericUpDown.Value))

            Dim DownlinkMOSAverage As Double = Average(SignalMOS)
            DownlinkAverageTextBox.Text = DownlinkMOSAverage.ToString("0.00")

            Dim DownlinkMOSMedian As Double = Median(SignalMOS)
            DownlinkMedianTextBox.Text = DownlinkMOSMedian.ToString("0.00")

            Dim DownlinkMOSStandardDeviation As Double = StandardDeviation(SignalMOS)
            DownlinkDevTextBox.Text = DownlinkMOSStandardDeviation.ToString("0.00")

            If LRAllRadioButton.Checked Then
                TabSepRLR = TabSeparatedString(LoudnessRatings, "0.00")
                RLRTextBox.Text = TabSepRLR
                ' In all mode, MeanRLR becomes the average of the per-signal means and RLR the
                ' average curve.
                MeanRLR = Average(LoudnessRatings)
                RLR = Average(ResponseCurves)
            End If

            RLRAverageTextBox.Text = MeanRLR.ToString("0.00 dB")
            DownlinkPictureBox.Image = Measurements.CurveDiagram(RLR.XArray, RLR.YArray, 320, 145, BW)

            ' Starts True and is ANDed with each enabled limit check.
            DownlinkVerdict = True

            If LRLimitCheckBox.Checked Then
                ' The range is inclusive at both ends, as in uplink.
                RLRVerdict = MeanRLR >= Convert.ToDouble(RLRLowerNumericUpDown.Value) And MeanRLR <= Convert.ToDouble(RLRUpperNumericUpDown.Value)
                If RLRVerdict Then
                    RLRAverageTextBox.BackColor = Color.LightGreen
                Else
                    RLRAverageTextBox.BackColor = Color.LightCoral
                End If
                DownlinkVerdict = DownlinkVerdict And RLRVerdict
            End If

            If MOSLimitCheckBox.Checked Then
                If AverageRadioButton.Checked Then
                    ' Passes when the selected statistic is at or above DLMosNumericUpDown.
                    TestPassed = DownlinkMOSAverage >= Convert.ToDouble(DLMosNumericUpDown.Value)
                    If TestPassed Then
                        DownlinkAverageTextBox.BackColor = Color.LightGreen
                    Else
                        DownlinkAverageTextBox.BackColor = Color.LightCoral
                    End If
                Else
                    TestPassed = DownlinkMOSMedian >= Convert.ToDouble(DLMosNumericUpDown.Value)
                    If TestPassed Then
                        DownlinkMedianTextBox.BackColor = Color.LightGreen
                    Else
                        DownlinkMedianTextBox.BackColor = Color.LightCoral
                    End If
                End If
                DownlinkVerdict = DownlinkVerdict And TestPassed
            End If

            If LRLimitCheckBox.Checked Or MOSLimitCheckBox.Checked Then
                If DownlinkVerdict Then
                    DownlinkVerdictTextBox.Text = "PASS"
                    DownlinkVerdictTextBox.BackColor = Color.LightGreen
                Else
                    DownlinkVerdictTextBox.Text = "FAIL"
                    DownlinkVerdictTextBox.BackColor = Color.LightCoral
                End If
            End If

            ' TestPassed and RLRVerdict are stored as False when their checks are disabled.
            ResultsRow.Item("DownlinkMOSVerdict") = TestPassed
            ResultsRow.Item("RLRVerdict") = RLRVerdict
            ResultsRow.Item("DownlinkCount") = SignalList.Rows.Count
            ResultsRow.Item("MeanRLR") = MeanRLR
            ResultsRow.Item("MeanDownlinkMOS") = DownlinkMOSAverage
            ResultsRow.Item("MedianDownlinkMOS") = DownlinkMOSMedian
            ResultsRow.Item("DownlinkMosStdDev") = DownlinkMOSStandardDeviation
            ResultsRow.Item("RLR") = TabSepRLR
            ResultsRow.Item("DownlinkMOS") = TmpResult
            ' The highest score that survived trimming; this needs at least one score left.
            ResultsRow.Item("MaxDownlinkMOS") = SignalMOS(SignalMOS.Length - 1)

            TestDownlink = True
        Catch ex As Exception
            ' Closes every open file, records the trace, and falls through to the shared cleanup
            ' with the result still False.
            FileClose()
            AppendTrace(ex.ToString)
        End Try

        MeasureBox.Hide()
        UPVRemote.CloseUpx()
    End Function

    ''' <summary>
    ''' Scans the whole array without stopping at a match and returns True if any element equals
    ''' CheckString. An empty array gives False.
    ''' </summary>
    Private Function IsContained(ByVal CheckString As String, ByVal StringList As String()) As Boolean
        IsContained = False
        For Index As Integer = 0 To StringList.Length - 1
            If CheckString = StringList(Index) Then IsContained = True
        Next
    End Function


#End Region

#Region "Auxiliary settings"

    Private Sub CheckIgnoreSettings()
        ' The label shows when the two ignore counts add up to the signal count or more, which
        ' would leave no scores. For example, 5 signals with 3 lowest and 2 highest gives 5 > 4,
        ' so the label shows.
        IgnoreErrorLabel.Visible = IgnoreHighestNumericUpDown.Value + IgnoreLowestNumericUpDown.Value > SignalList.Rows.Count - 1
    End Sub

    ''' <summary>
    ''' Copies the delay options from the controls and the form's own arrays into Measurements. Each
    ''' of the five per-index arrays is copied for indices 0 and 1, and BurstLevel uses 0 for uplink
    ''' and 1 for downlink.
    ''' </summary>
    Private Sub SetAuxDelayParameters()
        Measurements.CrossCorrelation = CrosscorrelationRadioButton.Checked
        Measurements.DelaySignalIndex = DelaySignalComboBox.SelectedIndex
        Measurements.AllowZeroDelay = AllowZeroCheckBox.Checked
        For Index As Integer = 0 To 1
            Measurements.SignalLevel1(Index) = SignalLevel1(Index)
            Measurements.SignalLevel2(Index) = SignalLevel2(Index)
            Measurements.SpeedFactor(Index) = SpeedFactor(Index)
            Measurements.CalculationLength(Index) = CalculationLength(Index)
            Measurements.MinSN(Index) = MinSN(Index)
        Next
        Measurements.BurstLevel(0) = BurstUplinkLevelUpDown.Value
        Measurements.BurstLevel(1) = BurstDownlinkLevelUpDown.Value
    End Sub

#End Region

End Class
