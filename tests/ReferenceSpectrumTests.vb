Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Reference spectrum calibration on the Calibration tab, downlink (offline) and uplink (through the
''' analyzer stand-in and wavfilter).
''' </summary>
Public Class ReferenceSpectrumTests

    Private Shared ReadOnly Work As String = Program.WorkingFolder

    ''' <summary>
    ''' Puts the speech files into the working folder and the signal list.
    ''' </summary>
    Friend Shared Sub AddSignals(ByVal P As Program, ByVal ParamArray Names() As String)
        For Each Name As String In Names
            P.Dialogs.Press("Browse File", "Save").File(Program.Data(Name, Work))
            P.Click("AddSignalToolStripMenuItem")
        Next
    End Sub

    ''' <summary>
    ''' Levels of a reference spectrum file by frequency.
    ''' </summary>
    Friend Shared Function Spectrum(ByVal FileName As String) As Dictionary(Of Double, Double)
        Return File.ReadAllLines(FileName).Skip(1).Select(Function(L) L.Split(ControlChars.Tab)).
            ToDictionary(Function(F) Val(F(0)), Function(F) Val(F(1)))
    End Function

    <Fact>
    Public Sub DownlinkButtonsWriteTheCalibrationAndTheReferenceSpectrum()
        Using P As New Program
            P.Dialogs.Press("OK")
            P.Click("DownlinkReferenceListButton")
            Assert.Equal("DL Ref. Spec. Cal.: Signal list is empty.", P.Dialogs.Shown.Last)

            AddSignals(P, "speech1.wav", "speech2.wav")
            P.Click("DownlinkReferenceListButton")
            For Each Name As String In {"speech1", "speech2"}
                Assert.Equal("UPV_1GA62_SCL", File.ReadAllLines(Work & "/" & Name & ".cal")(0))
                Assert.Equal(20, Spectrum(Work & "/DLCal_" & Name & ".cal").Count)
            Next
            Dim Written As Date = File.GetLastWriteTimeUtc(Work & "/DLCal_speech2.cal")

            P.Dialogs.Press("Cancel")
            P.Click("DownlinkReferenceSelectButton")
            Assert.Equal(Written, File.GetLastWriteTimeUtc(Work & "/DLCal_speech2.cal"))
            P.Dialogs.File(Work & "/speech2.wav")
            P.Click("DownlinkReferenceSelectButton")
            Assert.True(File.GetLastWriteTimeUtc(Work & "/DLCal_speech2.cal") > Written)
            Written = File.GetLastWriteTimeUtc(Work & "/DLCal_speech2.cal")
            P.Click("DownlinkReferenceAllButton")
            Assert.True(File.GetLastWriteTimeUtc(Work & "/DLCal_speech2.cal") > Written)
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub UplinkButtonsEqualizePlayAndRecordTheReferenceSpectrum()
        Using P As New Program
            Directory.CreateDirectory(CalibrationTests.Folder)
            CalibrationTests.CalibrateMicrophone(P, CalibrationTests.Folder & "/mic.icl")
            P.Dialogs.File(CalibrationTests.Folder & "/mouth.ocl")
            P.Click("MouthCalibrationButton")
            AddSignals(P, "speech1.wav", "speech2.wav")

            P.Dialogs.Press("Cancel")
            P.Click("UplinkReferenceListButton")
            Assert.False(File.Exists(Work & "/ULCal_speech1.cal"))

            P.Dialogs.Press("OK")
            P.Click("UplinkReferenceListButton")
            For Each Name As String In {"speech1", "speech2"}
                Assert.True(File.Exists(Work & "/" & Name & "_eq.wav"))
                Dim Cal() As String = File.ReadAllLines(Work & "/" & Name & "_eq.cal")
                Assert.Equal(5, Cal.Length)
                Assert.Equal(File.ReadAllLines(Work & "/SCALE.TXT")(0), Cal(4))
                Assert.Equal(20, Spectrum(Work & "/ULCal_" & Name & ".cal").Count)
            Next
            P.Click("DownlinkReferenceListButton")
            Dim Speech As Dictionary(Of Double, Double) = Spectrum(Work & "/DLCal_speech1.cal")
            Dim Before As Dictionary(Of Double, Double) = Spectrum(Work & "/ULCal_speech1.cal")

            ' The mouth gains 6 dB above 2 kHz; the reference spectrum shows it.
            Program.Analyzer("MouthResponse=50:-20,100:-10,200:-4,500:-1,1000:0,1600:0.5,2000:7.5,4000:9,8000:4,16000:-9")
            P.Dialogs.File(Work & "/speech1.wav").Press("OK")
            P.Click("UplinkReferenceSelectButton")
            Dim After As Dictionary(Of Double, Double) = Spectrum(Work & "/ULCal_speech1.cal")
            ' With the equalized mouth the uplink reference is the speech spectrum plus a constant.
            Dim Offsets() As Double = Speech.Keys.Where(Function(F) F >= 250 And F <= 4000).Select(Function(F) Before(F) - Speech(F)).ToArray
            Assert.InRange(Offsets.Max - Offsets.Min, 0, 1.5)
            Assert.All(Speech.Keys.Where(Function(F) F <= 1000), Sub(F) Assert.InRange(After(F) - Before(F), -0.5, 0.5))
            Assert.All(Speech.Keys.Where(Function(F) F >= 2500), Sub(F) Assert.InRange(After(F) - Before(F), 5.5, 6.5))

            For Each Wave As String In Directory.GetFiles(Work, "*.wav")
                File.Delete(Wave)
            Next
            P.Dialogs.Press("OK")
            P.Click("UplinkReferenceAllButton")
            Assert.Equal("UL Ref. Spec. Cal.: No wav files found in directory '" & Work & "'.", P.Dialogs.Shown.Last)
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub UplinkListWritesTheEqualizedFilesBesideSignalsOutsideTheWorkingFolder()
        Dim Folders() As String = {Work & "Signals/a", Work & "Signals/b"}
        If Directory.Exists(Work & "Signals") Then Directory.Delete(Work & "Signals", True)
        Using P As New Program
            Directory.CreateDirectory(CalibrationTests.Folder)
            CalibrationTests.CalibrateMicrophone(P, CalibrationTests.Folder & "/mic.icl")
            P.Dialogs.File(CalibrationTests.Folder & "/mouth.ocl")
            P.Click("MouthCalibrationButton")
            For Index As Integer = 0 To 1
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
                Assert.False(File.Exists(Work & "/" & Name & "_eq.wav"))
            Next
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

End Class
