' Runs the reference-spectrum calibrations for the downlink and uplink paths. It also supplies the
' statistics helpers that turn per-call results into MOS, average, median and deviation figures,
' clears the result display, and appends one tab-delimited row per test to a log file. Both
' calibration routines need a .cal file beside the signal and create it with CalibrateSignal when
' it is missing. They advance ProgramMonitoring's shared progress counter and call DoEvents after
' each stage. Median and Ignore work on array positions, so they only give a median or trim the
' extremes when Sort has ordered the values first. The two report entry points set the mode fields
' before handing over to RPT.
Imports System.IO
Imports System.IO.File
Imports System.Math
Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Data Declarations"

    ''' <summary>
    ''' These four result boxes are blanked by ClearResultDisplays together with the other uplink
    ''' and downlink boxes.
    ''' </summary>
    Friend WithEvents RLRTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SLRTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DownlinkDevTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UplinkDevTextBox As System.Windows.Forms.TextBox

#End Region

#Region "Data Structures"

    ''' <summary>
    ''' ReportAll and ReportSelected store one of these values in ChosenMode before any printing
    ''' starts.
    ''' </summary>
    Private Enum ReportMode
        All
        Selected
    End Enum

    ''' <summary>
    ''' Quality is the only member, so every shown path sets ReportDataSource to Quality.
    ''' </summary>
    Private Enum SourceMode
        Quality
    End Enum

    Private ChosenMode As ReportMode
    Private ReportDataSource As SourceMode

#End Region

#Region "Report Generation"
    'The Report module allows the user to chose a result from the previous
    'tests and then print a report with the result value and a verdict
    'and more information in order to document the test.

    Private Sub ReportAll()

        ' Both mode fields are assigned before RPT is started, so they already hold the right
        ' values once preview or printing begins.
        ChosenMode = ReportMode.All
        ReportDataSource = SourceMode.Quality
        RPT.HasFooter = True
        ' A ticked PreviewCheckBox opens an on-screen preview; otherwise the printer dialog is
        ' shown.
        If PreviewCheckBox.Checked = True Then
            RPT.PrintPreview()
        Else
            RPT.PrintDialog()
        End If
    End Sub

    ''' <summary>
    ''' Works the same as ReportAll, except that it records the Selected mode.
    ''' </summary>
    Private Sub ReportSelected()
        ChosenMode = ReportMode.Selected
        ReportDataSource = SourceMode.Quality
        RPT.HasFooter = True
        If PreviewCheckBox.Checked = True Then
            RPT.PrintPreview()
        Else
            RPT.PrintDialog()
        End If
    End Sub

#Region "Generators"

    ''' <summary>
    ''' Builds the downlink reference spectrum from the signal file itself, so no playback or
    ''' recording happens on this path. The steps add 1 and then 5 to the progress counter.
    ''' </summary>
    Private Sub DownlinkReferenceSpectrumCalibration(ByVal SignalFile As String)
        Dim SignalLength As Int64
        Dim RecordedFile As New WaveFileReader
        Try
            ' The .cal name replaces everything from the last dot onward, so "speech.wav" is
            ' checked as "speech.cal". The signal name therefore has to contain a dot.
            If Not System.IO.File.Exists(SignalFile.Remove(SignalFile.LastIndexOf("."c)) + ".cal") Then
                Me.Measurements.CalibrateSignal(SignalFile)
            End If


            RecordedFile.OpenFile(SignalFile)
            ' The sample count assumes 48 kHz: a 10.5 s file gives 504000 samples.
            SignalLength = CLng(48000 * RecordedFile.Header.DurationInSeconds)
            ' Reset rewinds the reader after the header was read, so the spectrum analysis starts
            ' from the beginning of the data.
            RecordedFile.Reset()
            ' The bar shows percent of MaxProgress: for example, Progress 10 of MaxProgress 40
            ' displays 25.
            ProgramMonitoring.Progress += 1
            ProgramMonitoring.UpdateProgressBar(100 * ProgramMonitoring.Progress / ProgramMonitoring.MaxProgress)
            Application.DoEvents()
            ' The start value 24000 is half a second at 48 kHz, and the fourth value is the sample
            ' count minus one second. For a 10.5 s file, 24000 and 456000 are passed.
            Measurements.DownlinkReferenceSpectrum(SignalFile, RecordedFile, 24000, SignalLength - 48000, CodecBandwidth.Wideband)
            RecordedFile.CloseFile()
            ProgramMonitoring.Progress += 5
            ProgramMonitoring.UpdateProgressBar(100 * ProgramMonitoring.Progress / ProgramMonitoring.MaxProgress)
            Application.DoEvents()
        Catch ex As Exception
            ProgramMonitoring.AppendTrace(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Plays the equalized signal through the artificial mouth, records it, and derives the uplink
    ''' reference spectrum from that recording. Calibration device 0 drives the output and device 1
    ''' scales the input.
    ''' </summary>
    Private Sub UplinkReferenceSpectrumCalibration(ByVal SignalFile As String)
        Dim RecordedFile As New WaveFileReader()
        Dim ActivityFactor As Double
        Dim EqualizedFile As String
        Dim CalFile As String
        Dim SourceLevel As Double
        Dim FileBuffer As String
        Dim MouthCalValue As Double
        Dim ScalingFactor As Double
        Dim SignalLength As Long
        Dim GeneratorLevel As Double
        Dim FilenamePart As String

        Dim SpeechLevel As Double
        Dim DriveVoltage As Double
        Try


            ' For "speech.wav", FilenamePart is "speech", which gives "speech_eq.wav" and
            ' "speech_eq.cal". Both files are read only after PreFilter reports success.
            FilenamePart = (SignalFile.Remove(SignalFile.LastIndexOf("."c)))
            EqualizedFile = (FilenamePart & "_eq.wav")
            CalFile = FilenamePart + "_eq.cal"

            ' Turns a dB sum into a linear factor: with CalValue -80, (-80 + 93.98 + 25) / 20 =
            ' 1.949, giving about 88.9.
            SourceLevel = 10 ^ ((Me._CalibrationDevice(1).CalValue + 93.98 + 25) / 20)

            If Not System.IO.File.Exists(SignalFile.Remove(SignalFile.LastIndexOf("."c)) + ".cal") Then
                Me.Measurements.CalibrateSignal(SignalFile)
            End If
            ProgramMonitoring.Progress += 1
            ProgramMonitoring.UpdateProgressBar(100 * ProgramMonitoring.Progress / ProgramMonitoring.MaxProgress)
            Application.DoEvents()
            ' When PreFilter returns False, the routine ends quietly, with no message and no
            ' further progress.
            If Measurements.PreFilter(SignalFile, _CalibrationDevice(0).EqualizationFileName, _CalibrationDevice(0).CalValue) Then
                ProgramMonitoring.Progress += 2
                ProgramMonitoring.UpdateProgressBar(100 * ProgramMonitoring.Progress / ProgramMonitoring.MaxProgress)
                Application.DoEvents()
                ' File number 5 stays open while the calibration lines are read. On an exception,
                ' the catch block's argument-free FileClose releases it.
                FileOpen(5, CalFile, OpenMode.Input)
                FileBuffer = LineInput(5)
                ' The first line must be this marker. It is followed by four numeric lines in
                ' fixed order: speech level, activity factor, mouth calibration value and scaling
                ' factor. Val turns a non-numeric line into 0.
                If FileBuffer = "UPV_1GA62_SCL" Then
                    FileBuffer = LineInput(5)
                    SpeechLevel = Val(FileBuffer)
                    FileBuffer = LineInput(5)
                    ActivityFactor = Val(FileBuffer)
                    FileBuffer = LineInput(5)
                    MouthCalValue = Val(FileBuffer)
                    FileBuffer = LineInput(5)
                    ScalingFactor = Val(FileBuffer)
                Else
                    ' A wrong marker hides the measurement box, reports the file, closes it and
                    ' leaves before any hardware is touched.
                    ProgramMonitoring.MeasureBox.Hide()
                    ProgramMonitoring.ProcessErrorMessage("Uplink reference calibration", "Invalid content in file" & vbCrLf & "'" & CalFile & "'", String.Empty, "Error")
                    FileClose(5)
                    Exit Sub
                End If

                FileClose(5)
                ' Level in dB. With SpeechLevel 10 and ScalingFactor 1, this is -10 - 4.7 + 0 =
                ' -14.7. With ScalingFactor 0.5, 20*Log10 adds about -6.02, giving -20.72.
                GeneratorLevel = _
                    -SpeechLevel - 4.7 + 20 * Log10(ScalingFactor)

                ' Staying under 10 V means the dB sum must be below 20. For example, CalValue -80
                ' with GeneratorLevel -14.7 gives 10^(-0.035), about 0.92.
                DriveVoltage = 10 ^ ((_CalibrationDevice(0).CalValue + GeneratorLevel + 94) / 20)
                ' Out of range, the else branch only reports the error, and the UPX session is
                ' never opened.
                If DriveVoltage < 10 Then
                    ' The UPX session is opened only for playback and is closed again afterwards,
                    ' whether or not PlayAndRecord succeeded.
                    UPVRemote.InitiateUpx("localhost")
                    ' The fourth argument is the drive calibration without the generator level:
                    ' with CalValue -80, 10^(14/20) is about 5.01. The recording always goes to
                    ' recorded.wav in the working directory.
                    If Measurements.PlayAndRecord(ProgramMonitoring.WorkingDir & "\PlayAndRecord.set", _
                                    EqualizedFile, ProgramMonitoring.WorkingDir & "\recorded.wav", _
                                    10 ^ ((_CalibrationDevice(0).CalValue + 94) / 20), _
                                    GeneratorLevel, _
                                    1, ProgramMonitoring.Channels.Channel1, True, _
                                    SourceLevel, 1, String.Empty, String.Empty, 0, _
                                    ProgramMonitoring.CodecBandwidth.Fullband, -240) Then
                        ProgramMonitoring.Progress += 2
                        ProgramMonitoring.UpdateProgressBar(100 * ProgramMonitoring.Progress / ProgramMonitoring.MaxProgress)
                        Application.DoEvents()
                        ' The recording is measured with the same 48 kHz arithmetic and
                        ' half-second offsets as the downlink path.
                        RecordedFile.OpenFile(ProgramMonitoring.WorkingDir & "\recorded.wav")
                        SignalLength = CLng(48000 * RecordedFile.Header.DurationInSeconds)
                        RecordedFile.Reset()
                        ' The original signal file is passed as reference, together with the
                        ' recorded data and device 1's calibration value.
                        Measurements.UplinkReferenceSpectrum(SignalFile, RecordedFile, _
                                    24000, SignalLength - 48000, _CalibrationDevice(1).CalValue, _
                                    CodecBandwidth.Wideband)
                        RecordedFile.CloseFile()
                        ProgramMonitoring.Progress += 1
                        ProgramMonitoring.UpdateProgressBar(100 * ProgramMonitoring.Progress / ProgramMonitoring.MaxProgress)
                        Application.DoEvents()

                    End If
                    UPVRemote.CloseUpx()
                Else
                    ProgramMonitoring.ProcessErrorMessage("Uplink reference calibration", "Generator level exceeds valid range.", "Increase gain of driver amplifier, re-calibrate artificial mouth and re-try.", "Error")
                End If
            End If
        Catch ex As Exception
            ' FileClose with no argument closes every file opened through FileOpen, including
            ' number 5 if reading failed partway.
            FileClose()
            ProgramMonitoring.AppendTrace(ex.ToString)
        End Try
    End Sub

#End Region

#Region "Measurement Support"
    ''' <summary>
    ''' Copies each result's MOS into a new array in the same order; an empty input gives an empty
    ''' array.
    ''' </summary>
    Private Function MOSValues(ByVal Values() As MeasurementFunctions.POLQAResults) As Double()
        Dim Index As Integer
        Dim MOS(0 To Values.Length - 1) As Double
        For Index = 0 To Values.Length - 1
            MOS(Index) = Values(Index).MOS
        Next
        Return (MOS)
    End Function

    ''' <summary>
    ''' Joins the formatted values with three spaces between them: {3.1, 2.85} with "0.00" gives
    ''' "3.10   2.85". An empty array returns an empty string.
    ''' </summary>
    Private Function TabSeparatedString(ByVal Values() As Double, ByVal Formatstring As String) As String
        Dim Index As Integer
        Dim Buffer As String = String.Empty
        If Values.Length > 0 Then
            Buffer = Values(0).ToString(Formatstring)
            If Values.Length > 1 Then
                For Index = 1 To Values.Length - 1
                    Buffer += "   " & Values(Index).ToString(Formatstring)
                Next
            End If
        End If
        Return Buffer
    End Function

    ''' <summary>
    ''' Arithmetic mean, for example {2, 3, 4} gives 3. An empty array returns 0 instead of dividing
    ''' by zero.
    ''' </summary>
    Private Function Average(ByVal Values() As Double) As Double
        Dim Index As Integer
        Dim Buffer As Double = 0
        If Values.Length > 0 Then
            For Index = 0 To Values.Length - 1
                Buffer += Values(Index)
            Next
            Buffer = Buffer / Values.Length
        End If
        Return Buffer
    End Function

    ''' <summary>
    ''' Averages curves point by point and takes the X values from the first curve. The array must
    ''' not be empty, and every curve needs at least as many points as the first one's YArray. At
    ''' one point, Y values 1.0 and 3.0 average to 2.0.
    ''' </summary>
    Private Function Average(ByVal Responses() As Curve) As Curve
        Dim Index As Integer
        Dim Index2 As Integer
        Dim Buffer As New Curve
        Dim Sum As Double
        ReDim Buffer.XArray(0 To Responses(0).XArray.Length - 1)
        ReDim Buffer.YArray(0 To Responses(0).YArray.Length - 1)
        For Index = 0 To Buffer.YArray.Length - 1
            Buffer.XArray(Index) = Responses(0).XArray(Index)
            Sum = 0
            For Index2 = 0 To Responses.Length - 1
                Sum += Responses(Index2).YArray(Index)
            Next
            Buffer.YArray(Index) = Sum / Responses.Length
        Next
        Return (Buffer)
    End Function

    ''' <summary>
    ''' Ascending bubble sort in place. Pass Index1 moves the largest remaining value to the end, so
    ''' each later pass stops one element earlier: {3, 1, 2} becomes {1, 2, 3} after the first pass.
    ''' </summary>
    Private Sub Sort(ByRef Values() As Double)
        Dim Index1, Index2 As Integer
        Dim Buffer As Double
        For Index1 = 1 To Values.Length - 1
            For Index2 = 1 To Values.Length - Index1
                If Values(Index2 - 1) > Values(Index2) Then
                    Buffer = Values(Index2)
                    Values(Index2) = Values(Index2 - 1)
                    Values(Index2 - 1) = Buffer
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reads by position, so the input must already be sorted. For a length of 4, it averages
    ''' indices 1 and 2; for a length of 5, it returns index 2. An empty array takes the even branch
    ''' and indexes -1, so at least one value is needed.
    ''' </summary>
    Private Function Median(ByVal Values() As Double) As Double
        If Values.Length / 2 = Round(Values.Length / 2) Then
            Median = (Values(Round((Values.Length - 2) / 2)) + _
                Values(Round(Values.Length / 2))) / 2
        Else
            Median = Values(Round((Values.Length - 1) / 2))
        End If
    End Function

    ''' <summary>
    ''' Population deviation that divides by N: {2, 4} has mean 3 and squared sum 2, so the result
    ''' is sqrt(2/2) = 1. An empty array gives 0/0, which is NaN.
    ''' </summary>
    Private Function StandardDeviation(ByVal Values() As Double) As Double
        Dim Index As Integer
        Dim Diff As Double
        Dim SumSquare As Double = 0
        Dim MeanValue As Double
        MeanValue = Average(Values)
        For Index = 0 To Values.Length - 1
            Diff = Values(Index) - MeanValue
            SumSquare += Diff * Diff
        Next
        StandardDeviation = Sqrt(SumSquare / Values.Length)

    End Function

    ''' <summary>
    ''' Resets text, clears the images and restores SystemColors.Control, so colouring from a
    ''' previous verdict does not carry over to the next run.
    ''' </summary>
    Private Sub ClearResultDisplays()
        UplinkMosTextBox.Text = String.Empty
        UplinkAverageTextBox.Text = String.Empty
        UplinkAverageTextBox.BackColor = SystemColors.Control
        UplinkMedianTextBox.Text = String.Empty
        UplinkMedianTextBox.BackColor = SystemColors.Control
        UplinkDevTextBox.Text = String.Empty
        UplinkDevTextBox.BackColor = SystemColors.Control
        SLRTextBox.Text = String.Empty
        SLRAverageTextBox.Text = String.Empty
        SLRAverageTextBox.BackColor = SystemColors.Control
        UplinkVerdictTextBox.Text = String.Empty
        UplinkVerdictTextBox.BackColor = SystemColors.Control
        UplinkPictureBox.Image = Nothing

        DownlinkMosTextBox.Text = String.Empty
        DownlinkAverageTextBox.Text = String.Empty
        DownlinkAverageTextBox.BackColor = SystemColors.Control
        DownlinkMedianTextBox.Text = String.Empty
        DownlinkMedianTextBox.BackColor = SystemColors.Control
        DownlinkDevTextBox.Text = String.Empty
        DownlinkDevTextBox.BackColor = SystemColors.Control
        RLRTextBox.Text = String.Empty
        RLRAverageTextBox.Text = String.Empty
        RLRAverageTextBox.BackColor = SystemColors.Control
        DownlinkVerdictTextBox.Text = String.Empty
        DownlinkVerdictTextBox.BackColor = SystemColors.Control
        DownlinkPictureBox.Image = Nothing

        TotalVerdictTextBox.Text = String.Empty
        TotalVerdictTextBox.BackColor = SystemColors.Control

    End Sub

#End Region

#End Region

#Region "Export"


    ''' <summary>
    ''' Drops IgnoreLower values from the start and IgnoreUpper from the end: 10 values with 1 and 2
    ''' keep indices 1 to 7. If the two counts together reach the length, an empty array is
    ''' returned.
    ''' </summary>
    Private Function Ignore(ByVal Values() As Double, ByVal IgnoreLower As Integer, ByVal IgnoreUpper As Integer) As Double()
        Dim Index As Integer
        Dim Buffer() As Double = New Double() {}
        If IgnoreLower + IgnoreUpper < Values.Length Then
            ReDim Buffer(0 To Values.Length - IgnoreLower - IgnoreUpper - 1)
            For Index = 0 To Buffer.Length - 1
                Buffer(Index) = Values(IgnoreLower + Index)
            Next
        End If
        Ignore = Buffer
    End Function

    ''' <summary>
    ''' Writes one tab-delimited row to CompatibleLogFile. A missing field leaves its cell empty,
    ''' but its delimiter is still written, so the columns stay in the order of CompatibleHeadline.
    ''' </summary>
    Private Sub AppendExport(ByVal NewResult As TableCollection.ResultRow)
        Dim Index As Integer
        Dim RLRVerdict As Integer
        Dim UplinkVerdict As Integer
        Dim DownlinkVerdict As Integer
        Dim SLRVerdict As Integer
        Dim TotalVerdict As Integer = 0
        Dim Delimiter As Char = vbTab
        Dim Result As Double
        Try
            If Not System.IO.File.Exists(CompatibleLogFile) Then
                ' A new log file first gets the headline row, with the same tab separation as the
                ' data rows.
                FileOpen(33, CompatibleLogFile, OpenMode.Output, OpenAccess.Write, OpenShare.LockWrite)
                Print(33, CompatibleHeadline(0))
                For Index = 1 To CompatibleHeadline.Length - 1
                    Print(33, Delimiter & CompatibleHeadline(Index))
                Next
                PrintLine(33)
                FileClose(33)

            End If
            ' The file is reopened in append mode for every result, and other writers are blocked
            ' while the row is written.
            FileOpen(33, CompatibleLogFile, OpenMode.Append, OpenAccess.Write, OpenShare.LockWrite)
            If Not NewResult.IsNull("TestDateTime") Then

                Print(33, NewResult("TestDateTime").ToString)

            End If
            Print(33, Delimiter)

            If Not NewResult.IsNull("TestOperator") Then
                Print(33, NewResult("TestOperator"))
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("Manufacturer") Then
                Print(33, NewResult("Manufacturer"))
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("Model") Then
                Print(33, NewResult("Model"))
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("MEID") Then
                ' The identifier gets a leading apostrophe, which spreadsheet applications
                ' commonly treat as a marker for text.
                Print(33, "'" & NewResult("MEID"))
            End If
            Print(33, Delimiter)

            If Not NewResult.IsNull("DownlinkCount") Then
                Print(33, NewResult("DownlinkCount").ToString)
            End If
            Print(33, Delimiter)

            If Not NewResult.IsNull("MeanDownlinkMos") Then
                Result = NewResult("MeanDownlinkMos")
                ' Numeric results use two decimals with the current culture's separator, so 3.456
                ' becomes "3.46".
                Print(33, Result.ToString("0.00"))
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("MedianDownlinkMos") Then
                Result = NewResult("MedianDownlinkMos")
                Print(33, Result.ToString("0.00"))
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("MaxDownlinkMos") Then
                Result = NewResult("MaxDownlinkMos")
                Print(33, Result.ToString("0.00"))
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("DownlinkMOSStdDev") Then
                Result = NewResult("DownlinkMOSStdDev")
                Print(33, Result.ToString("0.00"))
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("MeanRLR") Then
                Result = NewResult("MeanRLR")
                Print(33, Result.ToString("0.00"))
            End If
            Print(33, Delimiter)

            If Not NewResult.IsNull("UplinkCount") Then
                Print(33, NewResult("UplinkCount").ToString)
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("MeanUplinkMos") Then
                Result = NewResult("MeanUplinkMos")
                Print(33, Result.ToString("0.00"))
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("MedianUplinkMos") Then
                Result = NewResult("MedianUplinkMos")
                Print(33, Result.ToString("0.00"))
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("MaxUplinkMos") Then
                Result = NewResult("MaxUplinkMos")
                Print(33, Result.ToString("0.00"))
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("UplinkMOSStdDev") Then
                Result = NewResult("UplinkMOSStdDev")
                Print(33, Result.ToString("0.00"))
            End If
            Print(33, Delimiter)

            If Not NewResult.IsNull("MeanSLR") Then
                Result = NewResult("MeanSLR")
                Print(33, Result.ToString("0.00"))
            End If
            Print(33, Delimiter)
            ' The second delimiter leaves an empty column between the SLR value and the verdict
            ' columns.
            Print(33, Delimiter)


            ' Boolean verdicts are written as 1 for pass and 0 for fail.
            If Not NewResult.IsNull("DownlinkMOSVerdict") Then
                If NewResult("DownlinkMOSVerdict") Then
                    DownlinkVerdict = 1
                Else
                    DownlinkVerdict = 0
                End If
                Print(33, DownlinkVerdict.ToString)
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("RLRVerdict") Then
                If NewResult("RLRVerdict") Then
                    RLRVerdict = 1
                Else
                    RLRVerdict = 0
                End If
                Print(33, RLRVerdict.ToString)
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("UplinkMOSVerdict") Then
                If NewResult("UplinkMOSVerdict") Then
                    UplinkVerdict = 1
                Else
                    UplinkVerdict = 0
                End If
                Print(33, UplinkVerdict.ToString)
            End If
            Print(33, Delimiter)
            If Not NewResult.IsNull("SLRVerdict") Then
                If NewResult("SLRVerdict") Then
                    SLRVerdict = 1
                Else
                    SLRVerdict = 0
                End If
                Print(33, SLRVerdict.ToString)
            End If
            Print(33, Delimiter)

            ' The combined code is written only when all four verdicts exist. It holds RLR in bit
            ' 0, downlink in bit 1, SLR in bit 2 and uplink in bit 3: all passing gives 15, and
            ' only uplink failing gives 7.
            If Not NewResult.IsNull("DownlinkMOSVerdict") And Not NewResult.IsNull("RLRVerdict") And _
                Not NewResult.IsNull("UplinkMOSVerdict") And Not NewResult.IsNull("SLRVerdict") Then

                TotalVerdict = RLRVerdict + 2 * DownlinkVerdict + 4 * SLRVerdict + 8 * UplinkVerdict
                Print(33, TotalVerdict.ToString)
            End If

            Print(33, Delimiter)
            ' Writes a final delimiter and then the line end, so every row finishes with two
            ' trailing tabs.
            PrintLine(33, Delimiter)
            FileClose(33)
        Catch ex As Exception
            ' Any error closes the file and shows a message, and the details go to the trace.
            FileClose(33)
            ProgramMonitoring.ProcessErrorMessage("Automatic Result Export", "Error during file operation.", String.Empty, "Error")
            ProgramMonitoring.AppendTrace(ex.ToString)

        End Try
    End Sub


#End Region

End Class
