Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Reference spectrum calibration on the Calibration tab, downlink (offline) and uplink (through the
''' analyzer stand-in and wavfilter).
''' </summary>
Public Class ReferenceSpectrumTests

    ''' <summary>
    ''' The working folder, which each fresh Program clears.
    ''' </summary>
    Private Shared ReadOnly Work As String = Program.WorkingFolder

    ''' <summary>
    ''' Puts the speech files into the working folder and the signal list.
    ''' </summary>
    Friend Shared Sub AddSignals(ByVal P As Program, ByVal ParamArray Names() As String)
        For Each Name As String In Names
            ' Press clicks Browse File, whose file dialog the queued File answer takes, and then
            ' clicks Save; Data first copies the signal into the working folder.
            P.Dialogs.Press("Browse File", "Save").File(Program.Data(Name, Work))
            P.Click("AddSignalToolStripMenuItem")
        Next
    End Sub

    ''' <summary>
    ''' Levels of a reference spectrum file by frequency.
    ''' </summary>
    Friend Shared Function Spectrum(ByVal FileName As String) As Dictionary(Of Double, Double)
        ' Skips the header line; Val reads only a point as the decimal separator whatever the
        ' culture, and ToDictionary throws on a repeated frequency.
        Return File.ReadAllLines(FileName).Skip(1).Select(Function(L) L.Split(ControlChars.Tab)).
            ToDictionary(Function(F) Val(F(0)), Function(F) Val(F(1)))
    End Function

    <Fact>
    Public Sub DownlinkButtonsWriteTheCalibrationAndTheReferenceSpectrum()
        Using P As New Program
            ' OK answers the warning about the empty list, and Shown.Last holds its caption and
            ' message.
            P.Dialogs.Press("OK")
            P.Click("DownlinkReferenceListButton")
            Assert.Equal("DL Ref. Spec. Cal.: Signal list is empty.", P.Dialogs.Shown.Last)

            AddSignals(P, "speech1.wav", "speech2.wav")
            P.Click("DownlinkReferenceListButton")
            For Each Name As String In {"speech1", "speech2"}
                ' Each signal gets a level file starting with the UPV_1GA62_SCL header and a
                ' DLCal_ file with 20 frequency lines.
                Assert.Equal("UPV_1GA62_SCL", File.ReadAllLines(Work & "/" & Name & ".cal")(0))
                Assert.Equal(20, Spectrum(Work & "/DLCal_" & Name & ".cal").Count)
            Next
            ' Kept to tell whether later buttons rewrote the file.
            Dim Written As Date = File.GetLastWriteTimeUtc(Work & "/DLCal_speech2.cal")

            ' Cancelling the file dialog writes nothing.
            P.Dialogs.Press("Cancel")
            P.Click("DownlinkReferenceSelectButton")
            Assert.Equal(Written, File.GetLastWriteTimeUtc(Work & "/DLCal_speech2.cal"))
            P.Dialogs.File(Work & "/speech2.wav")
            P.Click("DownlinkReferenceSelectButton")
            ' Choosing speech2.wav rewrites its DLCal_ file.
            Assert.True(File.GetLastWriteTimeUtc(Work & "/DLCal_speech2.cal") > Written)
            Written = File.GetLastWriteTimeUtc(Work & "/DLCal_speech2.cal")
            ' All rewrites it again, with no dialog.
            P.Click("DownlinkReferenceAllButton")
            Assert.True(File.GetLastWriteTimeUtc(Work & "/DLCal_speech2.cal") > Written)
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    ''' <summary>
    ''' Writes speech1.wav as Name with a chunk of Size bytes of text before or after its audio.
    ''' </summary>
    Private Shared Function WithChunk(ByVal Name As String, ByVal Size As Integer, ByVal BeforeAudio As Boolean) As String
        ' Reads speech1.wav from the Data folder, not the copy in the working folder.
        Dim Wave() As Byte = File.ReadAllBytes(Path.Combine(Program.Bin, "Data", "speech1.wav"))
        ' The fmt chunk of the speech files ends at byte 36.
        Dim At As Integer = If(BeforeAudio, 36, Wave.Length)
        Dim Bytes As New List(Of Byte)(Wave.Take(At))
        Bytes.AddRange(Text.Encoding.ASCII.GetBytes("LIST"))
        ' The chunk size counts only the text, not the padding byte.
        Bytes.AddRange(BitConverter.GetBytes(Size))
        ' RIFF pads a chunk to an even length, so Size 3 writes 4 bytes and Size 3200 writes 3200.
        Bytes.AddRange(Enumerable.Repeat(CByte(AscW("x"c)), Size + (Size And 1)))
        Bytes.AddRange(Wave.Skip(At))
        Dim Result() As Byte = Bytes.ToArray
        ' The RIFF size at byte 4 covers everything after its own eight bytes of ID and size, so
        ' it is the new length minus 8.
        BitConverter.GetBytes(Result.Length - 8).CopyTo(Result, 4)
        File.WriteAllBytes(Work & "/" & Name, Result)
        Return Work & "/" & Name
    End Function

    <Fact>
    Public Sub DownlinkListReadsOnlyTheAudioOfEachSignalAndLeavesItsFileAsItWas()
        Using P As New Program
            ' A plain copy, a 3200-byte chunk after the audio, and an odd 3-byte chunk before it.
            Dim Signals() As String = {Program.Data("speech1.wav", Work), WithChunk("speechA.wav", 3200, False), WithChunk("speechB.wav", 3, True)}
            ' The plain copy is made read-only to show that the list only reads signals; Finally
            ' clears the flag even if an assertion fails.
            File.SetAttributes(Signals(0), FileAttributes.ReadOnly)
            Try
                For Each Signal As String In Signals
                    ' Answers as in AddSignals, using the full path of each file.
                    P.Dialogs.Press("Browse File", "Save").File(Signal)
                    P.Click("AddSignalToolStripMenuItem")
                Next
                ' All three files get the length of the plain file, so the extra chunks are not
                ' counted as audio.
                Assert.All(P.Field(Of DataTable)("SignalList").Rows.Cast(Of DataRow), Sub(Row) Assert.Equal(5.059, CDbl(Row("Length"))))
                P.Click("DownlinkReferenceListButton")
                ' The list leaves the read-only flag in place.
                Assert.Equal(FileAttributes.ReadOnly, File.GetAttributes(Signals(0)) And FileAttributes.ReadOnly)
                For Each Name As String In {"speechA", "speechB"}
                    ' The level file and DLCal_ file of each chunked signal equal those of the
                    ' plain one.
                    Assert.Equal(File.ReadAllLines(Work & "/speech1.cal"), File.ReadAllLines(Work & "/" & Name & ".cal"))
                    Assert.Equal(File.ReadAllLines(Work & "/DLCal_speech1.cal"), File.ReadAllLines(Work & "/DLCal_" & Name & ".cal"))
                Next
                Assert.Empty(P.Dialogs.Unexpected)
            Finally
                File.SetAttributes(Signals(0), FileAttributes.Normal)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UplinkButtonsEqualizePlayAndRecordTheReferenceSpectrum()
        Using P As New Program
            Directory.CreateDirectory(CalibrationTests.Folder)
            ' The microphone and the mouth are calibrated before any uplink run.
            CalibrationTests.CalibrateMicrophone(P, CalibrationTests.Folder & "/mic.icl")
            P.Dialogs.File(CalibrationTests.Folder & "/mouth.ocl")
            P.Click("MouthCalibrationButton")
            AddSignals(P, "speech1.wav", "speech2.wav")

            ' Cancel at the confirmation means nothing is recorded.
            P.Dialogs.Press("Cancel")
            P.Click("UplinkReferenceListButton")
            Assert.False(File.Exists(Work & "/ULCal_speech1.cal"))

            ' OK confirms; each signal then gets an equalized wave, a five-line level file whose
            ' last line is the first line of SCALE.TXT, and a 20-line ULCal_ spectrum.
            P.Dialogs.Press("OK")
            P.Click("UplinkReferenceListButton")
            For Each Name As String In {"speech1", "speech2"}
                Assert.True(File.Exists(Work & "/" & Name & "_eq.wav"))
                Dim Cal() As String = File.ReadAllLines(Work & "/" & Name & "_eq.cal")
                Assert.Equal(5, Cal.Length)
                Assert.Equal(File.ReadAllLines(Work & "/SCALE.TXT")(0), Cal(4))
                Assert.Equal(20, Spectrum(Work & "/ULCal_" & Name & ".cal").Count)
            Next
            ' The downlink spectrum serves as the speech's own spectrum, and Before is the uplink
            ' one with the shipped mouth.
            P.Click("DownlinkReferenceListButton")
            Dim Speech As Dictionary(Of Double, Double) = Spectrum(Work & "/DLCal_speech1.cal")
            Dim Before As Dictionary(Of Double, Double) = Spectrum(Work & "/ULCal_speech1.cal")

            ' The mouth gains 6 dB above 2 kHz; the reference spectrum shows it.
            Program.Analyzer("MouthResponse=50:-20,100:-10,200:-4,500:-1,1000:0,1600:0.5,2000:7.5,4000:9,8000:4,16000:-9")
            ' The file dialog takes speech1.wav and OK confirms.
            P.Dialogs.File(Work & "/speech1.wav").Press("OK")
            P.Click("UplinkReferenceSelectButton")
            Dim After As Dictionary(Of Double, Double) = Spectrum(Work & "/ULCal_speech1.cal")
            ' With the equalized mouth the uplink reference is the speech spectrum plus a constant.
            Dim Offsets() As Double = Speech.Keys.Where(Function(F) F >= 250 And F <= 4000).Select(Function(F) Before(F) - Speech(F)).ToArray
            ' Across 250 Hz to 4 kHz, the uplink minus speech levels vary by at most 1.5 dB.
            Assert.InRange(Offsets.Max - Offsets.Min, 0, 1.5)
            ' Up to 1 kHz the changed response moves the spectrum by no more than 0.5 dB, while
            ' from 2.5 kHz up it rises by 5.5 to 6.5 dB.
            Assert.All(Speech.Keys.Where(Function(F) F <= 1000), Sub(F) Assert.InRange(After(F) - Before(F), -0.5, 0.5))
            Assert.All(Speech.Keys.Where(Function(F) F >= 2500), Sub(F) Assert.InRange(After(F) - Before(F), 5.5, 6.5))

            ' Deleting every wave, the _eq ones included, leaves All nothing to play.
            For Each Wave As String In Directory.GetFiles(Work, "*.wav")
                File.Delete(Wave)
            Next
            P.Dialogs.Press("OK")
            P.Click("UplinkReferenceAllButton")
            ' The single queued OK answered this warning.
            Assert.Equal("UL Ref. Spec. Cal.: No wav files found in directory '" & Work & "'.", P.Dialogs.Shown.Last)
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub UplinkListWritesTheEqualizedFilesBesideSignalsOutsideTheWorkingFolder()
        ' Work & "Signals" has no slash, so these folders sit beside the working folder and
        ' survive a fresh Program; the test clears them itself.
        Dim Folders() As String = {Work & "Signals/a", Work & "Signals/b"}
        If Directory.Exists(Work & "Signals") Then Directory.Delete(Work & "Signals", True)
        Using P As New Program
            Directory.CreateDirectory(CalibrationTests.Folder)
            CalibrationTests.CalibrateMicrophone(P, CalibrationTests.Folder & "/mic.icl")
            P.Dialogs.File(CalibrationTests.Folder & "/mouth.ocl")
            P.Click("MouthCalibrationButton")
            For Index As Integer = 0 To 1
                ' Each signal is copied into its own folder outside the working folder.
                P.Dialogs.Press("Browse File", "Save").File(Program.Data("speech" & (Index + 1) & ".wav", Folders(Index)))
                P.Click("AddSignalToolStripMenuItem")
            Next
            P.Dialogs.Press("OK")
            P.Click("UplinkReferenceListButton")
            For Index As Integer = 0 To 1
                Dim Name As String = "speech" & (Index + 1)
                Assert.True(File.Exists(Folders(Index) & "/" & Name & "_eq.wav"))
                Assert.Equal(5, File.ReadAllLines(Folders(Index) & "/" & Name & "_eq.cal").Length)
                Assert.Equal(20, Spectrum(Folders(Index) & "/ULCal_" & Name & ".cal").Count)
                ' The equalized wave goes beside its signal and not into the working folder.
                Assert.False(File.Exists(Work & "/" & Name & "_eq.wav"))
            Next
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

End Class
