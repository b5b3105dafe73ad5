Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The Calibration tab: microphone, ear and mouth with the analyzer stand-in, decoder and encoder
''' values, and the Open file buttons.
''' </summary>
Public Class CalibrationTests

    ''' <summary>
    ''' Lies inside the working folder, which a fresh Program deletes, so each test creates this
    ''' folder again after starting the program.
    ''' </summary>
    Friend Shared ReadOnly Folder As String = Program.WorkingFolder & "/Cal"

    ''' <summary>
    ''' Reads Form1's private array _CalibrationDevice by reflection and returns one element as
    ''' Object, so members such as CalValue are bound late; these tests read slot 1 after the
    ''' microphone, slot 2 after the ear and slot 0 after the mouth.
    ''' </summary>
    Friend Shared Function Device(ByVal P As Program, ByVal Slot As Integer) As Object
        Return P.Field(Of Array)("_CalibrationDevice").GetValue(Slot)
    End Function

    ''' <summary>
    ''' Calibrates the microphone and saves it as FileName.
    ''' </summary>
    Friend Shared Sub CalibrateMicrophone(ByVal P As Program, ByVal FileName As String)
        ' The save answer is queued before the click because the click blocks in the modal dialog,
        ' which the DialogAnswers timer answers from its queue.
        P.Dialogs.File(FileName)
        P.Click("MicCalibrationButton")
    End Sub

    <Fact>
    Public Sub MicrophoneCalibrationGivesTheSensitivityOfTheMicrophoneInUse()
        Using P As New Program
            Directory.CreateDirectory(Folder)
            Program.Analyzer("Channel1Sensitivity=-38.0618")
            CalibrateMicrophone(P, Folder & "/mic1.icl")
            Assert.Equal("12.50 mV/Pa", P.Control(Of TextBox)("MicCalValueTextBox").Text)
            ' CalValue is the sensitivity moved by 93.98 dB, which is 20·log10(1 Pa / 20 µPa); the
            ' shown 12.50 mV/Pa is the same level, since 20·log10(0.0125) ≈ -38.06.
            Assert.Equal(-38.0618 - 93.98, CDbl(Device(P, 1).CalValue), 2)
            ' Mouth calibration becomes available once the microphone is set.
            Assert.True(P.Control(Of Button)("MouthCalibrationButton").Enabled)

            ' A second microphone, not saved: the value in use stays the first one.
            Program.Analyzer("Channel1Sensitivity=-26.0206")
            ' The save dialog is cancelled, so the new 50.00 mV/Pa (20·log10(0.05) ≈ -26.02) is
            ' shown while the device keeps the value of mic1.
            P.Dialogs.Press("Cancel")
            P.Click("MicCalibrationButton")
            Assert.Equal("50.00 mV/Pa", P.Control(Of TextBox)("MicCalValueTextBox").Text)
            Assert.Equal(-38.0618 - 93.98, CDbl(Device(P, 1).CalValue), 2)
            ' Saving is what puts the new value into use.
            CalibrateMicrophone(P, Folder & "/mic2.icl")
            Assert.Equal(-26.0206 - 93.98, CDbl(Device(P, 1).CalValue), 2)

            P.Dialogs.File(Folder & "/mic1.icl")
            ' Opening a saved file brings back both its value and its path in the file box.
            P.Click("OpenMicFileButton")
            Assert.Equal("12.50 mV/Pa", P.Control(Of TextBox)("MicCalValueTextBox").Text)
            Assert.Equal(Folder & "/mic1.icl", P.Control(Of TextBox)("MicCalFileTextBox").Text)
            ' Every dialog met a queued answer, and none stayed open longer than ten seconds.
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub EarCalibrationGoesToTheEarSlotForEachEarType()
        Using P As New Program
            Directory.CreateDirectory(Folder)
            ' Without an ear type the button stays off; its handler warns and stops.
            Assert.False(P.Control(Of Button)("EarCalibrationButton").Enabled)
            ' OK answers the warning the handler shows.
            P.Dialogs.Press("OK")
            ' PerformClick does nothing on a disabled button, so the handler is called directly
            ' through reflection, with the form as sender.
            GetType(Form1).GetMethod("EarCalibrationButton_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(P.Main, {P.Main, EventArgs.Empty})
            Assert.Equal("Acoustic Check: Select type of artificial ear first!", P.Dialogs.Shown.Last)

            CalibrateMicrophone(P, Folder & "/mic.icl")
            ' Kept to show that ear calibrations leave slot 1 untouched.
            Dim Microphone As Double = Device(P, 1).CalValue
            Program.Analyzer("Channel1Sensitivity=-20")
            Dim Ear As ComboBox = P.Control(Of ComboBox)("EarComboBox")
            Dim Expected() As String = {"100.00 mV/Pa", "61.52 mV/Pa", "291.07 mV/Pa", "69.82 mV/Pa", "84.92 mV/Pa"}
            For Index As Integer = 0 To 4
                ' Choosing an ear type is what enables the button, and each type is saved to its
                ' own file.
                Ear.SelectedIndex = Index
                P.Dialogs.File(Folder & "/ear" & Index & ".icl")
                P.Click("EarCalibrationButton")
                ' The displayed value depends on the ear type: for index 4, 84.92 mV/Pa is 1.42 dB
                ' under 100 mV/Pa, the same 1.42 dB that separates the 95.4 and 93.98 offsets of
                ' slot 2 asserted below.
                Assert.Equal(Expected(Index), P.Control(Of TextBox)("EarCalValueTextBox").Text)
            Next
            ' Exact equality with no precision, because the microphone value must not move at all.
            Assert.Equal(Microphone, CDbl(Device(P, 1).CalValue))
            Assert.Equal(-20 - 95.4, CDbl(Device(P, 2).CalValue), 2)

            P.Dialogs.File(Folder & "/ear0.icl")
            P.Click("OpenEarFileButton")
            Assert.Equal("100.00 mV/Pa", P.Control(Of TextBox)("EarCalValueTextBox").Text)
            ' Opening ear0.icl brings back the 93.98 dB offset of ear type 0.
            Assert.Equal(-20 - 93.98, CDbl(Device(P, 2).CalValue), 2)
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub MouthCalibrationAfterTheMicrophoneWritesTheOclAndItsEqualization()
        Using P As New Program
            Directory.CreateDirectory(Folder)
            ' The microphone comes first, since the mouth button is enabled only after it.
            CalibrateMicrophone(P, Folder & "/mic.icl")
            P.Dialogs.File(Folder & "/mouth.ocl")
            P.Click("MouthCalibrationButton")
            Assert.Equal("-104 dBV for 20 uPa", P.Control(Of TextBox)("MouthCalValueTextBox").Text)
            ' The equalization file takes the .ocl name with the .veq extension, in the same
            ' folder.
            Assert.Equal(Folder & "/mouth.veq", CStr(Device(P, 0).EqualizationFileName))
            ' The equalization is the inverse of the stand-in mouth's response.
            Dim Lines() As String = File.ReadAllLines(Folder & "/mouth.veq")
            ' Each line holds one tab-separated frequency/value pair, and the 121 lines run from
            ' 100 Hz up to 10000 Hz.
            Assert.Equal(121, Lines.Length)
            Assert.Equal({"100", "10"}, Lines(0).Split(ControlChars.Tab))
            Assert.Equal({"10000", "6.185"}, Lines(120).Split(ControlChars.Tab))

            P.Dialogs.File(Folder & "/mouth.ocl")
            ' Reopening the .ocl restores the displayed value and sets slot 0's TargetLevel,
            ' compared to six decimals.
            P.Click("OpenMouthFileButton1")
            Assert.Equal("-104 dBV for 20 uPa", P.Control(Of TextBox)("MouthCalValueTextBox").Text)
            Assert.Equal(89.3, CDbl(Device(P, 0).TargetLevel), 6)
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub DecoderAndEncoderValuesAreEnteredSavedAndBrowsed()
        Using P As New Program
            Directory.CreateDirectory(Folder)
            ' Two answers are queued in order: the input box gets 1.5 and OK, then the save dialog
            ' gets the file.
            P.Dialogs.Type("1.5").File(Folder & "/decoder.ccl")
            P.Click("DecoderCalEnterButton2")
            Assert.Equal("1.500 V", P.Control(Of TextBox)("DecoderCalValueTextBox").Text)
            ' The .ccl holds three lines: a header, the kind, and the value written with a point.
            Assert.Equal({"UPV_1GA50_CAL", "decoder", "1.5"}, File.ReadAllLines(Folder & "/decoder.ccl"))

            ' The value is accepted but its save is cancelled, so the value shows while the file
            ' box stays empty.
            P.Dialogs.Type("0.25").Press("Cancel")
            P.Click("EncoderCalEnterButton")
            Assert.Equal("0.250 V", P.Control(Of TextBox)("EncoderCalValueTextBox").Text)
            Assert.Equal("", P.Control(Of TextBox)("EncoderCalFileTextBox").Text)
            ' Cancelling the input box leaves the earlier decoder value.
            P.Dialogs.Press("Cancel")
            P.Click("DecoderCalEnterButton2")
            Assert.Equal("1.500 V", P.Control(Of TextBox)("DecoderCalValueTextBox").Text)

            ' An encoder file is not a decoder file.
            File.WriteAllLines(Folder & "/encoder.ccl", {"UPV_1GA50_CAL", "encoder", "2"})
            ' The file dialog takes the encoder file, and OK answers the warning that follows,
            ' leaving the decoder at 1.5 V.
            P.Dialogs.File(Folder & "/encoder.ccl").Press("OK")
            P.Click("DecoderCalBrowseButton")
            Assert.Equal("1.500 V", P.Control(Of TextBox)("DecoderCalValueTextBox").Text)
            P.Dialogs.File(Folder & "/encoder.ccl")
            P.Click("EncoderCalBrowseButton")
            ' A browsed value shows in mV while an entered one shows in V; the field holds the
            ' file's 2.
            Assert.Equal("2000 mV", P.Control(Of TextBox)("EncoderCalValueTextBox").Text)
            Assert.Equal(2.0, P.Field(Of Double)("EncoderCalValue"))
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

End Class
