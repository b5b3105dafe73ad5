' Part of the analyzer stand-in (see Application.vb): the instrument settings and the simulated
' test set-up it measures, all taken from Upx.ini:
' - generator channel 1 drives the artificial mouth (MouthSensitivity: dB SPL at the MRP for 1 V rms,
'   MouthResponse), whose sound reaches the phone's microphone; the phone's sending path
'   (UplinkSensitivity: dBFS rms for 1 Pa, UplinkResponse, UplinkNoise in dBFS, UplinkDelay in ms)
'   ends at the decoder output (DecoderFullScale volts for full scale) on analyzer input 2;
' - generator channel 2 feeds the encoder (EncoderFullScale volts for full scale); the phone's
'   receiving path (DownlinkSensitivity: dB SPL for 0 dBFS rms, DownlinkResponse, DownlinkNoise,
'   DownlinkDelay) ends in the artificial ear;
' - analyzer input 1 is the transducer (Channel1Sensitivity, dBV/Pa) that hears the mouth, the ear or,
'   with the generator output off, the sound calibrator (CalibratorLevel dB SPL, CalibratorFrequency).
' Responses are "Hz:dB" lists. A measurement runs at once when it is started (INIT), so the
' operation condition register always reads 0. The offline speech-quality score (PESQ/POLQA
' function) is not P.862/P.863: both files are band-limited to the mode's band (NB 300-3400 Hz,
' WB 100-7000 Hz, SWB 50-14000 Hz), aligned by cross-correlation and scaled by the least-squares
' gain; the mean segmental SNR S (20 ms frames of active speech, each limited to -10..35 dB) gives
' MOS = 1 + 3.5 / (1 + exp(-(S - 12) / 4)), so noise, distortion or a narrower band give a lower score.
Imports System.Drawing
Imports System.IO
Imports System.Text.RegularExpressions

Friend Class SimulationException
    Inherits Exception
    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub
End Class

Friend Class Simulation

    Private Const Rate As Integer = 48000
    Private Const Floor As Double = 0.0000001
    Private Shared ReadOnly Ranges() As Double = {0.018, 0.03, 0.06, 0.1, 0.18, 0.3, 0.6, 1, 1.8, 3, 6, 10, 18, 30, 60, 100}
    ' Converter gain of each range of the analyzer inputs.
    Private Shared ReadOnly RangeGains() As Double = {179.3481, 100.456, 56.68059, 31.74781, 17.93803, 10.04741, 5.64233,
                                                    3.16037, 1.78566, 1.00018, 0.562685, 0.317926, 0.178076, 0.09988, 0.056434, 0.03161}

    Private ReadOnly Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Responses As New Dictionary(Of String, Response)(StringComparer.OrdinalIgnoreCase)
    Private SettingsFolder As String = "."
    Private ReadOnly State As New Dictionary(Of String, String)
    Private ClipboardProfile As String = "''"
    Private ReadOnly Readings() As Double = {0, 0, 0}
    Private EventBits As Integer
    Private ArbFile() As Double = New Double() {}
    Private ArbRate As Integer = Rate
    Private Degraded() As Double = New Double() {}
    Private DegradedRate As Integer = Rate
    Private Equalizer As New Response
    Private ReadOnly Sweep As New Response
    Private ReadOnly StoredTrace As New Response
    Private TraceA() As Double = New Double() {}
    Private TraceB() As Double = New Double() {}
    Private LimitList As New List(Of Double)
    Private ReadOnly Evaluation As New Dictionary(Of String, Double)

    Public Sub New()
        Reset()
    End Sub

    Public Sub ReadSettings(ByVal FileName As String)
        Settings.Clear()
        Responses.Clear()
        SettingsFolder = Path.GetDirectoryName(FileName)
        If Not File.Exists(FileName) Then Return
        For Each Line As String In File.ReadAllLines(FileName)
            Dim Equal As Integer = Line.IndexOf("="c)
            If Line.TrimStart.StartsWith("#") OrElse Equal < 1 Then Continue For
            Settings(Line.Substring(0, Equal).Trim) = Line.Substring(Equal + 1).Trim
        Next
    End Sub

    Private Function Setting(ByVal Name As String, ByVal DefaultValue As Double) As Double
        If Not Settings.ContainsKey(Name) Then Return DefaultValue
        Return Double.Parse(Settings(Name), Invariant)
    End Function

    ''' <summary>
    ''' A response list of the settings, parsed once per reading of the settings file.
    ''' </summary>
    Private Function SettingResponse(ByVal Name As String) As Response
        If Not Responses.ContainsKey(Name) Then
            Responses(Name) = If(Settings.ContainsKey(Name), Response.Parse(Settings(Name)), New Response)
        End If
        Return Responses(Name)
    End Function

    Private Sub Reset()
        State.Clear()
        For Each Pair As String In {"OUTPUT=OFF", "OUTPUT:CHANNEL=CH1", "INPUT1:CHANNEL=CH1", "INPUT1:TYPE=BAL", "INPUT2:TYPE=BAL",
                                    "INPUT1:FILTER=OFF", "SENSE:FILTER1=OFF", "SENSE:FILTER2=OFF", "SENSE:FILTER3=OFF", "SOURCE:FILTER=OFF",
                                    "SOURCE:FUNCTION=SINE", "SOURCE:FREQUENCY=1000 HZ", "SOURCE:VOLTAGE=0 V", "SOURCE:VOLTAGE:REFERENCE=1 V",
                                    "SOURCE:VOLTAGE:EQUALIZE:STATE=OFF", "SOURCE:SWEEP:CONTROL=OFF", "SOURCE:SWEEP:FREQUENCY:START=20 HZ",
                                    "SOURCE:SWEEP:FREQUENCY:STOP=20000 HZ", "SOURCE:SWEEP:FREQUENCY:POINTS=30", "SOURCE:BURST:ONTIME=0.05 S",
                                    "SOURCE:BURST:INTERVAL=1 S", "SENSE:FUNCTION=RMS", "SENSE:FUNCTION:MODE=NB", "SENSE:UNIT1=DBV", "SENSE:UNIT2=DBV",
                                    "SENSE:REFERENCE1=0 DBV", "SENSE:REFERENCE2=0 DBV", "SENSE:VOLTAGE:RANGE1:VALUE=10", "SENSE:VOLTAGE:RANGE2:VALUE=10",
                                    "TRIGGER:DELAY=0 MS", "SENSE:FUNCTION:POLQA:GAIN=0", "SENSE:FUNCTION:RECORD:FILE=''",
                                    "SENSE:FUNCTION:RECORD:LENGTH=0 S", "DISPLAY:WAVEFORM:A:YSOURCE=LEV1", "DISPLAY:WAVEFORM:B:YSOURCE=LEV2",
                                    "MMEMORY:SWEEP:STAS=TRCL", "MMEMORY:SWEEP:EQUALIZATION:MODIFY=OFF", "HCOPY:GSIZE='320 x 145'"}
            State(Pair.Substring(0, Pair.IndexOf("="c))) = Pair.Substring(Pair.IndexOf("="c) + 1)
        Next
    End Sub

    Private Function Value(ByVal Key As String) As String
        If State.ContainsKey(Key) Then Return State(Key)
        Return String.Empty
    End Function

    Private Function Flag(ByVal Key As String) As Boolean
        Return Value(Key).ToUpper = "ON" Or Value(Key) = "1"
    End Function

    ''' <summary>
    ''' The number of a value such as "-4.7 DBR" or "20.00MV", and its unit in upper case.
    ''' </summary>
    Private Shared Function Number(ByVal Text As String, ByRef Unit As String) As Double
        Dim M As Match = Regex.Match(Text, "^\s*'?([-+]?(?:\d+\.?\d*|\.\d+)(?:E[-+]?\d+)?)\s*([A-Za-z]*)", RegexOptions.IgnoreCase)
        If Not M.Success Then Throw New SimulationException("-104,""Data type error;" & Text & """")
        Unit = M.Groups(2).Value.ToUpper
        Return Double.Parse(M.Groups(1).Value, Invariant)
    End Function

    Private Function Number(ByVal Key As String) As Double
        Dim Unit As String = Nothing
        Dim Result As Double = Number(Value(Key), Unit)
        Select Case Unit
            Case "MS", "MV", "MHZ" : Return Result / 1000
            Case "KHZ" : Return Result * 1000
            Case "UV", "US" : Return Result / 1000000.0
        End Select
        Return Result
    End Function

    ''' <summary>
    ''' A voltage in volts; a value in dBr is taken relative to Reference volts.
    ''' </summary>
    Private Function Volts(ByVal Key As String, ByVal Reference As Double) As Double
        Dim Unit As String = Nothing
        Dim Result As Double = Number(Value(Key), Unit)
        Select Case Unit
            Case "DBR" : Return Reference * 10 ^ (Result / 20)
            Case "DBV" : Return 10 ^ (Result / 20)
            Case "DBU" : Return 0.7746 * 10 ^ (Result / 20)
            Case "MV" : Return Result / 1000
            Case "UV" : Return Result / 1000000.0
        End Select
        Return Result
    End Function

    Private Function FileArgument(ByVal Argument As String) As String
        Return LocalPath(Argument.Trim.Trim("'"c, """"c).Replace("''", "'"), AddressOf DriveRoot)
    End Function

    Private Function DriveRoot(ByVal Drive As Char) As String
        If Settings.ContainsKey("Drive" & Drive) Then Return Settings("Drive" & Drive)
        Return Path.Combine(SettingsFolder, Drive.ToString)
    End Function

    Private Shared Function FileError(ByVal FileName As String) As SimulationException
        Return New SimulationException("-256,""File name not found;" & FileName & """")
    End Function

    Private Shared Function List(ByVal Values As IEnumerable(Of Double)) As String
        Return String.Join(",", Values.Select(Function(V) V.ToString("G7", Invariant)))
    End Function

    Public Function Execute(ByVal Header As String, ByVal Suffix As Integer, ByVal Argument As String, ByVal IsQuery As Boolean, ByVal Owner As Application) As String
        Dim Key As String = Header.ToUpper.Replace("#", Suffix.ToString)
        Select Case Header
            ' A query of *IDN returns the Identity entry of Upx.ini when it is set, and otherwise
            ' a fixed identity string whose serial number and version are all zeros. It never
            ' reports a real unit's identity.
            Case "*IDN"
                If Settings.ContainsKey("Identity") Then Return Settings("Identity")
                Return "Rohde&Schwarz,UPV,000000/000,0.0.0-0.0.0"
            Case "*CLS"
                Owner.ClearErrors()
                EventBits = 0
            Case "*RST"
                Reset()
            Case "SYSTem:ERRor"
                Return Owner.NextError()
            Case "SYSTem:PROFile:CLIPboard"
                If IsQuery Then Return ClipboardProfile
                ClipboardProfile = If(Argument = String.Empty, "''", Argument)
            ' Both condition registers always read 0, whatever the settings or the last
            ' measurement. Overloads found by Play set bits only in EventBits, so they show up in
            ' the questionable EVENt register and never in CONDition.
            Case "STATus:OPERation:CONDition", "STATus:XQUEstionable:CONDition"
                Return "0"
            Case "STATus:XQUEstionable:EVENt"
                Dim Bits As Integer = EventBits
                EventBits = 0
                Return Bits.ToString
            Case "INITiate:CONTinuous", "INITiate"
                If Not IsQuery Then Measure()
                Return Value(Key)
            Case "MMEMory:LOAD:STATe"
                Dim FileName As String = FileArgument(Argument)
                If Not File.Exists(FileName) Then Throw FileError(FileName)
                Reset()
                For Each Line As String In File.ReadAllLines(FileName)
                    If Line.Trim <> String.Empty AndAlso Not Line.TrimStart.StartsWith("#") Then Owner.Write(Line)
                Next
            Case "MMEMory:LOAD:ARBitrary"
                ArbFile = LoadWave(FileArgument(Argument), ArbRate)
            Case "MMEMory:LOAD:PWAVeform"
                Degraded = LoadWave(FileArgument(Argument), DegradedRate)
            Case "MMEMory:LOAD:OEQualize"
                Dim FileName As String = FileArgument(Argument)
                If Not File.Exists(FileName) Then Throw FileError(FileName)
                Equalizer = Response.Load(FileName)
            Case "MMEMory:SWEep:STORe"
                StoreSweep(FileArgument(Argument))
            Case "SOURce:PLAY:TIME"
                Return (ArbFile.Length / CDbl(ArbRate)).ToString("0.0#######", Invariant)
            Case "SOURce:VOLTage", "SOURce:VOLTage:TOTal"
                If IsQuery Then Return Value("SOURCE:VOLTAGE")
                State("SOURCE:VOLTAGE") = Argument
            Case "SENSe:VOLTage:RANGe#:VALue"
                If IsQuery Then Return Value(Key)
                Dim Wanted As Double = Number(Argument, Nothing)
                State(Key) = Ranges.Where(Function(R) R >= Wanted * 0.999).DefaultIfEmpty(100).First.ToString("G", Invariant)
            Case "SENSe:DATA#"
                Return Reading(Suffix)
            Case "DIAGnostic:ADJustment:FDATa"
                Return Setting("RangeAdjustment" & (Number("DIAGNOSTIC:ADJUSTMENT:ADDRESS") - 7).ToString, 1.0).ToString("R", Invariant)
            Case "TRACe:LOAD:SWP_AX"
                Return List(Sweep.Frequencies)
            Case "TRACe:LOAD:SWP_AY"
                Return List(Sweep.Levels)
            Case "TRACe:SWEep:STORe:AX", "TRACe:SWEep:STORe:AY"
                Dim Values As List(Of Double) = If(Header.EndsWith("AX"), StoredTrace.Frequencies, StoredTrace.Levels)
                Values.Clear()
                Values.AddRange(Argument.Split(","c).Select(Function(V) Double.Parse(V, Invariant)))
            Case "TRACe:WAVeform:LOAD:COUNt:AY"
                Return TraceA.Length.ToString
            Case "TRACe:WAVeform:LOAD:AY"
                Return List(TraceA)
            Case "TRACe:WAVeform:LOAD:BY"
                Return List(TraceB)
            Case "TRACe:WAVeform:LDList:COUNt:AX"
                Return LimitList.Count.ToString
            Case "TRACe:WAVeform:LDList:AX"
                Return List(LimitList)
            Case "SENSe:FUNCtion:POLQa:DEGLevel", "SENSe:FUNCtion:POLQa:REFLevel", "SENSe:FUNCtion:POLQa:ATTenuation",
                 "SENSe:FUNCtion:POLQa:AVGDelay", "SENSe:FUNCtion:POLQa:SNRRef", "SENSe:FUNCtion:POLQa:SNRDeg",
                 "SENSe:FUNCtion:POLQa:REFSpratio", "SENSe:FUNCtion:POLQa:DEGSpratio", "SENSe:FUNCtion:POLQa:MINDelay",
                 "SENSe:FUNCtion:POLQa:MAXDelay"
                Dim Result As Double = 0
                Evaluation.TryGetValue(Key.Substring(Key.LastIndexOf(":"c) + 1), Result)
                Return Result.ToString("0.###", Invariant)
            ' Only a destination starting with CLIP does anything here. It draws the stored sweep
            ' trace and puts it on the clipboard. With any other HCOPy destination the command is
            ' accepted but no hardcopy is printed or written.
            Case "HCOPy:IMMediate"
                If Value("HCOPY:DESTINATION").ToUpper.StartsWith("CLIP") Then
                    ' As a bitmap and as a BMP stream, the form in which Mono's clipboard hands it on.
                    Dim Picture As Bitmap = Hardcopy()
                    Dim Stream As New MemoryStream
                    Picture.Save(Stream, Imaging.ImageFormat.Bmp)
                    Stream.Position = 0
                    Dim Data As New System.Windows.Forms.DataObject(System.Windows.Forms.DataFormats.Bitmap, Picture)
                    Data.SetData("image/bmp", Stream)
                    System.Windows.Forms.Clipboard.SetDataObject(Data)
                End If
            ' Every known header without its own case is handled here. A command stores its
            ' argument text exactly as written, with no check of range, type or unit. A query
            ' returns that stored text unchanged, or "0" if the header was never set. An
            ' instrument would reject bad values and answer with its own formatting of the
            ' setting.
            Case Else
                If IsQuery Then
                    If State.ContainsKey(Key) Then Return State(Key)
                    Return "0"
                End If
                State(Key) = Argument
        End Select
        Return "0"
    End Function

    Private Function LoadWave(ByVal FileName As String, ByRef WaveRate As Integer) As Double()
        If Not File.Exists(FileName) Then Throw FileError(FileName)
        Return ReadWav(FileName, WaveRate)
    End Function

    ''' <summary>
    ''' The reading of input Channel in its unit (V, dBV, or dBr to its reference), or the score of
    ''' the last speech-quality evaluation.
    ''' </summary>
    Private Function Reading(ByVal Channel As Integer) As String
        Dim FunctionName As String = Value("SENSE:FUNCTION").ToUpper
        If FunctionName = "PESQ" Or FunctionName = "POLQA" Then Return Readings(1).ToString("0.000", Invariant)
        Dim Level As Double = Math.Max(Readings(Channel), Floor)
        Select Case Value("SENSE:UNIT" & Channel).ToUpper
            Case "V" : Return Level.ToString("0.000000E+00", Invariant)
            Case "DBR" : Return (20 * Math.Log10(Level) - 20 * Math.Log10(Volts("SENSE:REFERENCE" & Channel, 1))).ToString("0.000", Invariant)
        End Select
        Return (20 * Math.Log10(Level)).ToString("0.000", Invariant)
    End Function

    ''' <summary>
    ''' Volts at full scale of an input, from its range, its converter gain, the range adjustment and
    ''' the number of active filters.
    ''' </summary>
    Private Function FullScale(ByVal Channel As Integer) As Double
        Dim Filters As Integer = {"INPUT1:FILTER", "SENSE:FILTER1", "SENSE:FILTER2", "SENSE:FILTER3"}.Count(Function(K) Value(K).ToUpper <> "OFF")
        Dim Converter As Double = (2 ^ (23 + Filters) - 1) * 2 ^ (8 - Filters)
        Dim Gain As Double = RangeGains(Array.IndexOf(Ranges, Number("SENSE:VOLTAGE:RANGE" & Channel & ":VALUE")))
        Return 2 ^ Filters * 6.1224 / Setting("RangeAdjustment" & Channel, 1.0) / Gain / Converter * 2 ^ 31
    End Function

    Private Sub Measure()
        Dim FunctionName As String = Value("SENSE:FUNCTION").ToUpper
        If Value("SOURCE:SWEEP:CONTROL").ToUpper.StartsWith("A") Then
            RunSweep()
        ElseIf FunctionName = "PESQ" Or FunctionName = "POLQA" Then
            Evaluate()
        ElseIf Flag("OUTPUT") AndAlso Value("SOURCE:FUNCTION").ToUpper <> "SINE" Then
            Play()
        Else
            Dim Frequency As Double = Number("SOURCE:FREQUENCY")
            Dim Result() As Double = SineLevels(Frequency)
            If Not Flag("OUTPUT") Then Frequency = Setting("CalibratorFrequency", 1000)
            For Channel As Integer = 1 To 2
                Readings(Channel) = Result(Channel)
                ' A selective measurement at a fixed frequency hears nothing of a tone elsewhere.
                If FunctionName = "RMSS" AndAlso Value("SENSE:FREQUENCY:SELECT").ToUpper = "FIX" AndAlso
                   Math.Abs(Number("SENSE:FREQUENCY") / Frequency - 1) > 0.05 Then Readings(Channel) = Floor
            Next
        End If
    End Sub

    ' Gains of the set-up at one frequency.
    Private Function MouthGain(ByVal Frequency As Double) As Double
        Return 10 ^ ((Setting("MouthSensitivity", 100) - 93.98) / 20) * SettingResponse("MouthResponse").GainAt(Frequency)
    End Function

    Private Function UplinkGain(ByVal Frequency As Double) As Double
        Return 10 ^ (Setting("UplinkSensitivity", -20) / 20) * SettingResponse("UplinkResponse").GainAt(Frequency)
    End Function

    Private Function DownlinkGain(ByVal Frequency As Double) As Double
        Return 10 ^ ((Setting("DownlinkSensitivity", 100) - 93.98) / 20) * SettingResponse("DownlinkResponse").GainAt(Frequency)
    End Function

    ''' <summary>
    ''' Rms volts at inputs 1 and 2 for the sine generator (or the calibrator with the output off).
    ''' </summary>
    Private Function SineLevels(ByVal Frequency As Double) As Double()
        Dim Result() As Double = {0, Floor, Floor}
        Dim Channel1 As Double = 10 ^ (Setting("Channel1Sensitivity", -26) / 20)
        If Not Flag("OUTPUT") Then
            Result(1) = 10 ^ ((Setting("CalibratorLevel", 94) - 93.98) / 20) * Channel1
            Return Result
        End If
        Dim Generator As Double = Volts("SOURCE:VOLTAGE", Volts("SOURCE:VOLTAGE:REFERENCE", 1))
        If Flag("SOURCE:VOLTAGE:EQUALIZE:STATE") Then Generator *= Equalizer.GainAt(Frequency)
        Select Case Value("OUTPUT:CHANNEL").ToUpper
            Case "CH1"
                Dim Pressure As Double = Generator * MouthGain(Frequency)
                Result(1) = If(Value("INPUT1:TYPE").ToUpper = "GEN1", Generator, Pressure * Channel1)
                Result(2) = Pressure * UplinkGain(Frequency) * Setting("DecoderFullScale", 1)
            Case "CH2"
                Result(1) = Generator / Setting("EncoderFullScale", 1) * DownlinkGain(Frequency) * Channel1
                If Value("INPUT2:TYPE").ToUpper = "GEN2" Then Result(2) = Generator
        End Select
        Return Result
    End Function

    Private Sub RunSweep()
        Dim Points As Integer = CInt(Number("SOURCE:SWEEP:FREQUENCY:POINTS"))
        Dim Start As Double = Number("SOURCE:SWEEP:FREQUENCY:START")
        Dim [Stop] As Double = Number("SOURCE:SWEEP:FREQUENCY:STOP")
        Dim Channel As Integer = If(Value("DISPLAY:SWEEP:A:YSOURCE").EndsWith("2"), 2, 1)
        Sweep.Frequencies.Clear()
        Sweep.Levels.Clear()
        For Index As Integer = 0 To Points - 1
            Dim Frequency As Double = Start * (([Stop] / Start) ^ (Index / Math.Max(Points - 1, 1)))
            Readings(Channel) = SineLevels(Frequency)(Channel)
            Sweep.Add(Frequency, Double.Parse(Reading(Channel), Invariant))
        Next
    End Sub

    ''' <summary>
    ''' Stores the last sweep as a trace, or as an equalization file that brings it to the middle of
    ''' the display's A axis (MODify adds the correction to the equalizer in use).
    ''' </summary>
    Private Sub StoreSweep(ByVal FileName As String)
        Dim Stored As New Response
        Dim Target As Double = (Number("DISPLAY:SWEEP:A:TOP") + Number("DISPLAY:SWEEP:A:BOTTOM")) / 2
        For Index As Integer = 0 To Sweep.Frequencies.Count - 1
            Dim F As Double = Sweep.Frequencies(Index)
            If Value("MMEMORY:SWEEP:STAS").ToUpper.StartsWith("EQU") Then
                Stored.Add(F, Target - Sweep.Levels(Index) + If(Flag("MMEMORY:SWEEP:EQUALIZATION:MODIFY"), Equalizer.LevelAt(F), 0))
            Else
                Stored.Add(F, Sweep.Levels(Index))
            End If
        Next
        Try
            Stored.Save(FileName)
        Catch ex As IOException
            Throw FileError(FileName)
        End Try
    End Sub

    ''' <summary>
    ''' The user filter that a FILTer setting such as "UFIL3" names: a band pass or a response file.
    ''' </summary>
    Private Function UserFilter(ByVal Selection As String) As Func(Of Double, Double)
        Dim M As Match = Regex.Match(Selection, "^UFIL(\d)", RegexOptions.IgnoreCase)
        If Not M.Success Then Return Nothing
        Dim Key As String = "SENSE:UFILTER" & M.Groups(1).Value
        If Value(Key).ToUpper.StartsWith("BPAS") Then
            Dim Lower As Double = Number(Key & ":PASSB:LOWER"), Upper As Double = Number(Key & ":PASSB:UPPER")
            Return Function(F) If(F >= Lower And F <= Upper, 1.0, 0.0)
        ElseIf Value(Key).ToUpper = "FILE" Then
            Dim FileName As String = FileArgument(Value(Key & ":FNAME"))
            If Not File.Exists(FileName) Then Throw FileError(FileName)
            Dim Curve As Response = Response.Load(FileName)
            Return AddressOf Curve.GainAt
        End If
        Return Nothing
    End Function

    Private Shared Function Delayed(ByVal Samples() As Double, ByVal Milliseconds As Double) As Double()
        Dim Shift As Integer = CInt(Math.Round(Milliseconds * Rate / 1000))
        Dim Result(Samples.Length - 1) As Double
        For Index As Integer = Shift To Samples.Length - 1
            Result(Index) = Samples(Index - Shift)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' A digital path of the phone: noise at NoiseDbfs, full-scale clipping and the delay.
    ''' </summary>
    Private Function Codec(ByVal Digital() As Double, ByVal NoiseDbfs As Double, ByVal DelayMs As Double, ByVal Seed As Integer) As Double()
        Dim Noise As New Random(Seed)
        Dim Scale As Double = 10 ^ (NoiseDbfs / 20) * Math.Sqrt(2)
        For Index As Integer = 0 To Digital.Length - 1
            Dim Gauss As Double = Math.Sqrt(-2 * Math.Log(1 - Noise.NextDouble)) * Math.Cos(2 * Math.PI * Noise.NextDouble) / Math.Sqrt(2)
            Digital(Index) = Math.Max(-1, Math.Min(1, Digital(Index) + Scale * Gauss))
        Next
        Return Delayed(Digital, DelayMs)
    End Function

    ''' <summary>
    ''' Plays the generator file (or burst) through the set-up: input waveforms, levels, overloads,
    ''' waveform traces, limit list and the recording.
    ''' </summary>
    Private Sub Play()
        Dim Reference As Double = Volts("SOURCE:VOLTAGE:REFERENCE", 1)
        Dim Generator() As Double
        If Value("SOURCE:FUNCTION").ToUpper.StartsWith("BURS") Then
            Dim Amplitude As Double = Volts("SOURCE:VOLTAGE", Reference) * Math.Sqrt(2)
            Dim OnSamples As Integer = CInt(Number("SOURCE:BURST:ONTIME") * Rate)
            ReDim Generator(CInt(Number("SOURCE:BURST:INTERVAL") * Rate) - 1)
            For Index As Integer = 0 To Math.Min(OnSamples, Generator.Length) - 1
                Generator(Index) = Amplitude * Math.Sin(2 * Math.PI * Number("SOURCE:FREQUENCY") * Index / Rate)
            Next
        Else
            Dim Amplitude As Double = Volts("SOURCE:VOLTAGE", Reference)
            Generator = Resample(ArbFile, ArbRate, Rate).Select(Function(S) S * Amplitude).ToArray
        End If
        Dim GeneratorFilter As Func(Of Double, Double) = UserFilter(Value("SOURCE:FILTER"))
        If GeneratorFilter IsNot Nothing Then Generator = Filter(Generator, Rate, GeneratorFilter)

        Dim Silence(Generator.Length - 1) As Double
        Dim Input1() As Double = Silence, Input2() As Double = Silence
        Dim Channel1 As Double = 10 ^ (Setting("Channel1Sensitivity", -26) / 20)
        Select Case Value("OUTPUT:CHANNEL").ToUpper
            Case "CH1"
                Dim Pressure() As Double = Filter(Generator, Rate, AddressOf MouthGain)
                Dim Digital() As Double = Codec(Filter(Pressure, Rate, AddressOf UplinkGain), Setting("UplinkNoise", -90), Setting("UplinkDelay", 0), 1)
                Input1 = If(Value("INPUT1:TYPE").ToUpper = "GEN1", Generator, Pressure.Select(Function(P) P * Channel1).ToArray)
                Input2 = Digital.Select(Function(D) D * Setting("DecoderFullScale", 1)).ToArray
            Case "CH2"
                Dim Digital() As Double = Codec(Generator.Select(Function(V) V / Setting("EncoderFullScale", 1)).ToArray, Setting("DownlinkNoise", -90), Setting("DownlinkDelay", 0), 2)
                Input1 = Filter(Digital, Rate, AddressOf DownlinkGain).Select(Function(P) P * Channel1).ToArray
                If Value("INPUT2:TYPE").ToUpper = "GEN2" Then Input2 = Generator
        End Select
        Dim InputFilter As Func(Of Double, Double) = UserFilter(Value("INPUT1:FILTER"))
        If InputFilter IsNot Nothing Then
            Input1 = Filter(Input1, Rate, InputFilter)
            Input2 = Filter(Input2, Rate, InputFilter)
        End If

        Dim Inputs()() As Double = {Nothing, Input1, Input2}
        For Channel As Integer = 1 To 2
            Readings(Channel) = Rms(Inputs(Channel))
            If Inputs(Channel).Select(AddressOf Math.Abs).DefaultIfEmpty(0).Max > FullScale(Channel) Then EventBits = EventBits Or If(Channel = 1, 12, 48)
        Next
        TraceA = Inputs(If(Value("DISPLAY:WAVEFORM:A:YSOURCE").EndsWith("2"), 2, 1))
        TraceB = Inputs(If(Value("DISPLAY:WAVEFORM:B:YSOURCE").EndsWith("2"), 2, 1))
        LimitList = New List(Of Double)
        If State.ContainsKey("DISPLAY:WAVEFORM:A:LIMUPPER:SOURCE:VALUE") Then
            Dim Limit As Double = Volts("DISPLAY:WAVEFORM:A:LIMUPPER:SOURCE:VALUE", 1)
            For Index As Integer = 1 To TraceA.Length - 1
                If TraceA(Index) > Limit And TraceA(Index - 1) <= Limit Then LimitList.Add(Index / CDbl(Rate))
            Next
        End If

        Dim RecordFile As String = FileArgument(Value("SENSE:FUNCTION:RECORD:FILE"))
        If RecordFile <> String.Empty Then
            Dim Channel As Integer = If(Value("INPUT1:CHANNEL").ToUpper = "CH2", 2, 1)
            Dim Start As Integer = CInt(Math.Round(Number("TRIGGER:DELAY") * Rate))
            Dim Recorded(CInt(Math.Round(Number("SENSE:FUNCTION:RECORD:LENGTH") * Rate)) - 1) As Double
            For Index As Integer = 0 To Recorded.Length - 1
                If Start + Index < Inputs(Channel).Length Then Recorded(Index) = Inputs(Channel)(Start + Index) / FullScale(Channel)
            Next
            Try
                WriteWav(RecordFile, Recorded, Rate, 32)
            Catch ex As IOException
                Throw FileError(RecordFile)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Speech-quality score of the degraded file against the reference (see the file header).
    ''' </summary>
    Private Sub Evaluate()
        Dim Band() As Double
        Select Case Value("SENSE:FUNCTION:MODE").ToUpper
            Case "WB" : Band = {100, 7000}
            Case "SWB" : Band = {50, 14000}
            Case Else : Band = {300, 3400}
        End Select
        Dim Pass As Func(Of Double, Double) = Function(F) If(F >= Band(0) And F <= Band(1), 1.0, 0.0)
        Dim Ref() As Double = Filter(Resample(ArbFile, ArbRate, Rate), Rate, Pass)
        Dim Deg() As Double = Filter(Resample(Degraded, DegradedRate, Rate), Rate, Pass)

        ' Delay of the degraded file: maximum of the cross-correlation.
        Dim N As Integer = PowerOfTwo(Ref.Length + Deg.Length)
        Dim RefRe(N - 1), RefIm(N - 1), DegRe(N - 1), DegIm(N - 1) As Double
        Array.Copy(Ref, RefRe, Ref.Length)
        Array.Copy(Deg, DegRe, Deg.Length)
        Fft(RefRe, RefIm, False)
        Fft(DegRe, DegIm, False)
        For K As Integer = 0 To N - 1
            Dim Re As Double = DegRe(K) * RefRe(K) + DegIm(K) * RefIm(K)
            DegIm(K) = DegIm(K) * RefRe(K) - DegRe(K) * RefIm(K)
            DegRe(K) = Re
        Next
        Fft(DegRe, DegIm, True)
        Dim Lag As Integer = 0
        For K As Integer = 0 To N - 1
            If DegRe(K) > DegRe(If(Lag < 0, Lag + N, Lag)) Then Lag = If(K < N \ 2, K, K - N)
        Next

        Dim Product, RefEnergy, DegEnergy As Double
        For Index As Integer = Math.Max(0, -Lag) To Math.Min(Ref.Length, Deg.Length - Lag) - 1
            Product += Ref(Index) * Deg(Index + Lag)
            RefEnergy += Ref(Index) ^ 2
            DegEnergy += Deg(Index + Lag) ^ 2
        Next
        Dim Gain As Double = Product / Math.Max(RefEnergy, 1.0E-30)

        Const Frame As Integer = Rate \ 50
        Dim Energies As New List(Of Double), Snr As New List(Of Double)
        For Start As Integer = Math.Max(0, -Lag) To Math.Min(Ref.Length, Deg.Length - Lag) - Frame Step Frame
            Dim Signal, [Error] As Double
            For Index As Integer = Start To Start + Frame - 1
                Signal += (Gain * Ref(Index)) ^ 2
                [Error] += (Deg(Index + Lag) - Gain * Ref(Index)) ^ 2
            Next
            Energies.Add(Signal)
            Snr.Add(Math.Max(-10, Math.Min(35, 10 * Math.Log10((Signal + 1.0E-30) / ([Error] + 1.0E-30)))))
        Next
        Dim Active As Double = Energies.DefaultIfEmpty(0).Max * 0.0001
        Dim Frames As List(Of Double) = Snr.Where(Function(S, I) Energies(I) > Active).ToList
        Dim Segmental As Double = Frames.DefaultIfEmpty(-10).Average
        Readings(1) = 1 + 3.5 / (1 + Math.Exp(-(Segmental - 12) / 4))

        Evaluation("AVGDELAY") = Lag * 1000.0 / Rate
        Evaluation("MINDELAY") = Evaluation("AVGDELAY")
        Evaluation("MAXDELAY") = Evaluation("AVGDELAY")
        Evaluation("ATTENUATION") = -20 * Math.Log10(Math.Max(Math.Abs(Gain), 1.0E-15))
        Evaluation("REFLEVEL") = 10 * Math.Log10(RefEnergy / Math.Max(Ref.Length, 1) + 1.0E-30)
        Evaluation("DEGLEVEL") = 10 * Math.Log10(DegEnergy / Math.Max(Deg.Length, 1) + 1.0E-30)
        Evaluation("SNRREF") = 35
        Evaluation("SNRDEG") = Segmental
        Evaluation("REFSPRATIO") = 100.0 * Frames.Count / Math.Max(Snr.Count, 1)
        Evaluation("DEGSPRATIO") = Evaluation("REFSPRATIO")
    End Sub

    ''' <summary>
    ''' Drawing of the stored sweep trace on the display's axes, at the hardcopy size.
    ''' </summary>
    Private Function Hardcopy() As Bitmap
        Dim Size() As Integer = Value("HCOPY:GSIZE").Trim("'"c).Split("x"c).Select(Function(S) CInt(S.Trim)).ToArray
        Dim Picture As New Bitmap(Size(0), Size(1))
        Dim Left As Double = Number("DISPLAY:SWEEP:X:LEFT"), Right As Double = Number("DISPLAY:SWEEP:X:RIGHT")
        Dim Top As Double = Number("DISPLAY:SWEEP:A:TOP"), Bottom As Double = Number("DISPLAY:SWEEP:A:BOTTOM")
        Dim X As Func(Of Double, Single) = Function(F) CSng(30 + (Size(0) - 40) * Math.Log(Math.Max(F, Left) / Left) / Math.Log(Right / Left))
        Dim Y As Func(Of Double, Single) = Function(L) CSng(5 + (Size(1) - 25) * (Top - Math.Max(Bottom, Math.Min(Top, L))) / (Top - Bottom))
        Using G As Graphics = Graphics.FromImage(Picture), Small As New Font(FontFamily.GenericSansSerif, 7)
            G.Clear(Color.White)
            Dim Decade As Double = 100
            Do While Decade <= Right
                G.DrawLine(Pens.LightGray, X(Decade), Y(Top), X(Decade), Y(Bottom))
                G.DrawString(If(Decade >= 1000, (Decade / 1000).ToString(Invariant) & "k", Decade.ToString(Invariant)), Small, Brushes.Black, X(Decade) - 8, Size(1) - 18)
                Decade *= 10
            Loop
            For Level As Double = Top To Bottom Step -10
                G.DrawLine(Pens.LightGray, X(Left), Y(Level), X(Right), Y(Level))
                G.DrawString(Level.ToString("0", Invariant), Small, Brushes.Black, 0, Y(Level) - 6)
            Next
            For Index As Integer = 1 To StoredTrace.Frequencies.Count - 1
                G.DrawLine(Pens.Blue, X(StoredTrace.Frequencies(Index - 1)), Y(StoredTrace.Levels(Index - 1)),
                           X(StoredTrace.Frequencies(Index)), Y(StoredTrace.Levels(Index)))
            Next
        End Using
        Return Picture
    End Function

End Class
