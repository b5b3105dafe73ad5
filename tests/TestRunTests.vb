Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Calibrates once (decoder, encoder, microphone, ear, mouth, reference spectra of two speech signals)
''' and keeps that working folder for the test runs.
''' </summary>
Public Class CalibratedSetUp

    ''' <summary>
    ''' xUnit builds this fixture once for the test class. Every calibration runs in one instance,
    ''' and the tests then reuse its working folder through Fresh:=False.
    ''' </summary>
    Public Sub New()
        Using P As New Program
            Directory.CreateDirectory(CalibrationTests.Folder)
            ' "1" is typed into the input the button opens, and the Cancel that follows answers
            ' the next dialog.
            P.Dialogs.Type("1").Press("Cancel")
            P.Click("DecoderCalEnterButton2")
            P.Dialogs.Type("1").Press("Cancel")
            P.Click("EncoderCalEnterButton")
            CalibrationTests.CalibrateMicrophone(P, CalibrationTests.Folder & "/mic.icl")
            ' An ear type is chosen before the ear calibration runs.
            P.Control(Of ComboBox)("EarComboBox").SelectedIndex = 0
            P.Dialogs.File(CalibrationTests.Folder & "/ear.icl")
            P.Click("EarCalibrationButton")
            P.Dialogs.File(CalibrationTests.Folder & "/mouth.ocl")
            P.Click("MouthCalibrationButton")
            ' The two signals are added before the reference spectra are built. Building them for
            ' downlink and then uplink creates the files that the runs load.
            ReferenceSpectrumTests.AddSignals(P, "speech1.wav", "speech2.wav")
            P.Click("DownlinkReferenceListButton")
            P.Dialogs.Press("OK")
            P.Click("UplinkReferenceListButton")
            ' An unexpected dialog throws here, so fixture creation fails and every test of the
            ' class fails with it.
            If P.Dialogs.Unexpected.Count > 0 Then Throw New Exception(String.Join(" / ", P.Dialogs.Unexpected))
        End Using
    End Sub

End Class

''' <summary>
''' Test uplink, test downlink and test all on the Test tab, with the analyzer stand-in's phone.
''' </summary>
Public Class TestRunTests
    Implements IClassFixture(Of CalibratedSetUp), IClassFixture(Of CmwStandIn)

    ''' <summary>
    ''' The kept instance lets a test restart the tester with other settings.
    ''' </summary>
    Private ReadOnly Cmw As CmwStandIn

    ''' <summary>
    ''' Because the constructor takes the CalibratedSetUp, xUnit creates that fixture before any
    ''' test of this class runs.
    ''' </summary>
    Public Sub New(ByVal SetUp As CalibratedSetUp, ByVal Cmw As CmwStandIn)
        Me.Cmw = Cmw
    End Sub

    Private Shared ReadOnly Log As String = Program.WorkingFolder & "/ResultLog.txt"

    Private Shared Function Text(ByVal P As Program, ByVal Name As String) As String
        Return P.Control(Of TextBox)(Name).Text
    End Function

    Private Shared Function LogLines() As Integer
        ' A missing log counts as 0 lines, so the first run's extra heading line can be told
        ' apart.
        Return If(File.Exists(Log), File.ReadAllLines(Log).Length, 0)
    End Function

    ''' <summary>
    ''' The uplink part of the row holds what the Test tab shows.
    ''' </summary>
    Private Shared Sub AssertUplinkShown(ByVal P As Program, ByVal Row As DataRow)
        Assert.Equal(Text(P, "UplinkMosTextBox"), CStr(Row("UplinkMOS")))
        ' The uplink MOS text holds one value per signal, which makes two values for the two
        ' calibrated signals.
        Assert.Equal(2, Text(P, "UplinkMosTextBox").Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Length)
        ' The text boxes show the row's numbers with two decimals; SLR and RLR averages carry "
        ' dB".
        Assert.Equal(Text(P, "UplinkAverageTextBox"), CDbl(Row("MeanUplinkMOS")).ToString("0.00"))
        Assert.Equal(Text(P, "UplinkMedianTextBox"), CDbl(Row("MedianUplinkMOS")).ToString("0.00"))
        Assert.Equal(Text(P, "UplinkDevTextBox"), CDbl(Row("UplinkMOSStdDev")).ToString("0.00"))
        Assert.Equal(Text(P, "SLRTextBox"), CStr(Row("SLR")))
        Assert.Equal(Text(P, "SLRAverageTextBox"), CDbl(Row("MeanSLR")).ToString("0.00 dB"))
        Assert.NotNull(P.Control(Of PictureBox)("UplinkPictureBox").Image)
    End Sub

    Private Shared Sub AssertDownlinkShown(ByVal P As Program, ByVal Row As DataRow)
        Assert.Equal(Text(P, "DownlinkMosTextBox"), CStr(Row("DownlinkMOS")))
        Assert.Equal(Text(P, "DownlinkAverageTextBox"), CDbl(Row("MeanDownlinkMOS")).ToString("0.00"))
        Assert.Equal(Text(P, "DownlinkMedianTextBox"), CDbl(Row("MedianDownlinkMOS")).ToString("0.00"))
        Assert.Equal(Text(P, "RLRTextBox"), CStr(Row("RLR")))
        Assert.Equal(Text(P, "RLRAverageTextBox"), CDbl(Row("MeanRLR")).ToString("0.00 dB"))
        Assert.NotNull(P.Control(Of PictureBox)("DownlinkPictureBox").Image)
    End Sub

    <Fact>
    Public Sub TestUplinkAddsARowAndAWorsePathLowersTheScoreToAFail()
        Using P As New Program(Fresh:=False)
            Dim Results As DataTable = P.Field(Of DataTable)("ResultList")
            Dim Count As Integer = Results.Rows.Count
            Dim Lines As Integer = LogLines()
            P.Control(Of TextBox)("OperatorTextBox").Text = "Alice"
            P.Control(Of TextBox)("MEIDTextBox").Text = "351234"
            ' The LR limit is off and the MOS limit is on, so the uplink verdict rests only on
            ' mean MOS against 2.5.
            P.Control(Of CheckBox)("LRLimitCheckBox").Checked = False
            P.Control(Of CheckBox)("MOSLimitCheckBox").Checked = True
            P.Control(Of NumericUpDown)("ULMosNumericUpDown").Value = 2.5D
            P.Click("TestUplinkButton")
            Assert.Equal(Count + 1, Results.Rows.Count)
            Dim Row As DataRow = Results.Rows(Count)
            AssertUplinkShown(P, Row)
            Assert.Equal({"Alice", "351234", "PASS"}, {CStr(Row("TestOperator")), CStr(Row("MEID")), Text(P, "UplinkVerdictTextBox")})
            ' And evaluates both operands, and both flags must be true.
            Assert.True(CBool(Row("TotalVerdict")) And CBool(Row("Select")))
            Assert.Equal("PASS", Text(P, "TotalVerdictTextBox"))
            ' An uplink-only run leaves the downlink columns null.
            Assert.True(IsDBNull(Row("DownlinkMOS")))
            ' TestDateTime is compared with UtcNow, so the row's time is in UTC.
            Assert.InRange((Date.UtcNow - CDate(Row("TestDateTime"))).TotalMinutes, 0, 5)
            ' Each run adds one log line, plus a heading line when the log did not exist yet. For
            ' example, 0 lines become 2, and 5 lines become 6.
            Assert.Equal(Lines + If(Lines = 0, 2, 1), LogLines())

            ' The analyzer setting makes the uplink path worse. The mean MOS drops by more than 1
            ' and below the 2.5 limit, so the verdict turns to FAIL.
            Program.Analyzer("UplinkNoise=-15")
            P.Click("TestUplinkButton")
            Assert.Equal(Count + 2, Results.Rows.Count)
            Assert.True(CDbl(Results.Rows(Count + 1)("MeanUplinkMOS")) < CDbl(Row("MeanUplinkMOS")) - 1)
            Assert.Equal("FAIL", Text(P, "UplinkVerdictTextBox"))
            Assert.False(CBool(Results.Rows(Count + 1)("TotalVerdict")))
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub TestDownlinkWithoutLimitsAddsARowWithoutVerdicts()
        Using P As New Program(Fresh:=False)
            Dim Results As DataTable = P.Field(Of DataTable)("ResultList")
            Dim Count As Integer = Results.Rows.Count
            P.Control(Of CheckBox)("LRLimitCheckBox").Checked = False
            P.Control(Of CheckBox)("MOSLimitCheckBox").Checked = False
            P.Click("TestDownlinkButton")
            Assert.Equal(Count + 1, Results.Rows.Count)
            Dim Row As DataRow = Results.Rows(Count)
            AssertDownlinkShown(P, Row)
            ' With both limits off, no direction and no total verdict is written.
            Assert.Equal("", Text(P, "DownlinkVerdictTextBox") & Text(P, "TotalVerdictTextBox"))
            Assert.True(IsDBNull(Row("UplinkMOS")))
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub TestAllFillsBothDirectionsAndTheTotalIsTheirAnd()
        Using P As New Program(Fresh:=False)
            Dim Results As DataTable = P.Field(Of DataTable)("ResultList")
            Dim Count As Integer = Results.Rows.Count
            P.Control(Of CheckBox)("LRLimitCheckBox").Checked = False
            P.Control(Of CheckBox)("MOSLimitCheckBox").Checked = True
            ' A limit of 1 lets the uplink pass and 4.9 makes the downlink fail, so the total, the
            ' And of both, is FAIL.
            P.Control(Of NumericUpDown)("ULMosNumericUpDown").Value = 1D
            P.Control(Of NumericUpDown)("DLMosNumericUpDown").Value = 4.9D
            P.Click("TestAllButton")
            Assert.Equal(Count + 1, Results.Rows.Count)
            Dim Row As DataRow = Results.Rows(Count)
            AssertUplinkShown(P, Row)
            AssertDownlinkShown(P, Row)
            Assert.Equal({"PASS", "FAIL", "FAIL"}, {Text(P, "UplinkVerdictTextBox"), Text(P, "DownlinkVerdictTextBox"), Text(P, "TotalVerdictTextBox")})
            Assert.False(CBool(Row("TotalVerdict")))
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub ALevelFileWithoutItsHeaderStopsTheTestWithoutARow()
        ' Each entry names the button, the level file it reads and the caption expected in the
        ' error.
        For Each Test As String() In {New String() {"TestUplinkButton", "speech2_eq.cal", "Uplink test"}, New String() {"TestDownlinkButton", "speech2.cal", "Downlink test"}}
            Dim Level As String = Program.WorkingFolder & "/" & Test(1)
            ' The calibrated file is kept aside and restored in Finally, so later tests in the
            ' shared folder still find it.
            File.Copy(Level, Level & ".kept", True)
            Try
                ' The lines written leave out the header line the program checks, so the file is
                ' rejected.
                File.WriteAllLines(Level, {"UPV_1GA50_CAL", "-26", "0.5", "1", "1"})
                Using P As New Program(Fresh:=False)
                    Dim Count As Integer = P.Field(Of DataTable)("ResultList").Rows.Count
                    P.Dialogs.Press("OK")
                    P.Click(Test(0))
                    ' The message joins the folder and the file name with a backslash.
                    Assert.StartsWith(Test(2) & ": Invalid content in file" & vbCrLf & "'" & Program.WorkingFolder & "\" & Test(1) & "'", P.Dialogs.Shown.Last)
                    Assert.Equal(Count, P.Field(Of DataTable)("ResultList").Rows.Count)
                    Assert.Empty(P.Dialogs.Unexpected)
                End Using
            Finally
                File.Copy(Level & ".kept", Level, True)
                File.Delete(Level & ".kept")
            End Try
        Next
    End Sub

    <Fact>
    Public Sub AnErrorOfTheTesterIsShownToTheOperator()
        Using P As New Program(Fresh:=False)
            Dim Results As DataTable = P.Field(Of DataTable)("ResultList")
            Dim Count As Integer = Results.Rows.Count
            ' The typed text answers the prompt opened by CMWLANEnterButton and sets the tester
            ' connection.
            P.Dialogs.Type("127.0.0.1")
            P.Click("CMWLANEnterButton")
            ' Another client's unknown command leaves an error in the tester's queue.
            Using Client As New Net.Sockets.TcpClient("127.0.0.1", 5025), Reader As New StreamReader(Client.GetStream), Writer As New StreamWriter(Client.GetStream)
                ' Commands end with a line feed only, and AutoFlush sends each line at once.
                Writer.NewLine = vbLf
                Writer.AutoFlush = True
                Writer.WriteLine("BOGUS:HEADer")
                Writer.WriteLine("*IDN?")
                Reader.ReadLine()
            End Using
            Dim Shown As String = Nothing
            P.Dialogs.Add(Sub(Dialog)
                              ' The dialog's caption and the text of its boxes are captured, then
                              ' Continue is pressed so the run goes on.
                              Shown = Dialog.Text & ": " & String.Join(" ", DialogAnswers.All(Of TextBox)(Dialog).Select(Function(Box) Box.Text))
                              DialogAnswers.All(Of Button)(Dialog).First(Function(B) B.Text = "Continue").PerformClick()
                          End Sub)
            P.Control(Of CheckBox)("ImportMEIDCheckBox").Checked = True
            P.Click("TestUplinkButton")
            Assert.Equal("CMW SCPI Error: -113,""Undefined header;BOGUS:HEADer"" *IDN?", Shown)
            ' After Continue the run still completes and adds its row.
            Assert.Equal(Count + 1, Results.Rows.Count)
            Assert.Empty(P.Dialogs.Unexpected)
            ' The check box is cleared before closing, since the settings saved on close are used
            ' by later tests.
            P.Control(Of CheckBox)("ImportMEIDCheckBox").Checked = False
        End Using
    End Sub

    <Fact>
    Public Sub ImportMeidTakesTheMobileIdFromTheTester()
        For Each Imei As String In {"351111111111111", "352222222222222"}
            ' The tester is restarted with a different IMEI for each pass, so the two passes prove
            ' the value comes from the tester.
            Cmw.Start("IMEI=" & Imei)
            Using P As New Program(Fresh:=False)
                Dim Results As DataTable = P.Field(Of DataTable)("ResultList")
                P.Dialogs.Type("127.0.0.1")
                P.Click("CMWLANEnterButton")
                P.Control(Of CheckBox)("ImportMEIDCheckBox").Checked = True
                P.Click("TestUplinkButton")
                ' The imported id goes into both the new row and the MEID box.
                Assert.Equal(Imei, CStr(Results.Rows(Results.Rows.Count - 1)("MEID")))
                Assert.Equal(Imei, Text(P, "MEIDTextBox"))
                Assert.Empty(P.Dialogs.Unexpected)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub CancelInTheMeasuringBoxStopsTheRunWithoutARow()
        Using P As New Program(Fresh:=False)
            Dim Results As DataTable = P.Field(Of DataTable)("ResultList")
            Dim Count As Integer = Results.Rows.Count
            Dim Box As Measuring = ProgramMonitoring.MeasureBox
            ' This Windows Forms timer ticks on the UI thread, so it fires only while the run
            ' pumps messages. Every 50 ms it checks for the measuring box showing "Recording",
            ' then stops and clicks the box's non-public BreakButton.
            Using Watch As New Timer With {.Interval = 50}
                AddHandler Watch.Tick, Sub()
                                           If Box.Visible AndAlso Box.HeaderText = "Recording" Then
                                               Watch.Stop()
                                               CType(GetType(Measuring).GetProperty("BreakButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box), Button).PerformClick()
                                           End If
                                       End Sub
                Watch.Start()
                ' OK answers the error message that follows the break.
                P.Dialogs.Press("OK")
                P.Click("TestUplinkButton")
            End Using
            ' A cancelled recording adds no row.
            Assert.Equal(Count, Results.Rows.Count)
            Assert.Contains("Recording not successful", P.Dialogs.Shown.Last)
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub AMissingEqualizedCalibrationNamesTheFileToCalibrate()
        Dim Missing As String = Program.WorkingFolder & "/speech2_eq.cal"
        ' The file is moved aside and moved back in Finally, so later tests still find it.
        File.Move(Missing, Missing & ".kept")
        Try
            Using P As New Program(Fresh:=False)
                Dim Count As Integer = P.Field(Of DataTable)("ResultList").Rows.Count
                P.Dialogs.Press("OK")
                P.Click("TestUplinkButton")
                ' The message names the missing file and the calibration to run, and the run stops
                ' before adding a row.
                Assert.Equal("Uplink test: File " & vbCrLf & "'" & Program.WorkingFolder & "\speech2_eq.cal' not found." & vbCrLf & "Calibrate signals for uplink direction!", P.Dialogs.Shown.Last)
                Assert.Equal(Count, P.Field(Of DataTable)("ResultList").Rows.Count)
            End Using
        Finally
            File.Move(Missing & ".kept", Missing)
        End Try
    End Sub

    <Fact>
    Public Sub SignalsOutsideTheWorkingFolderAreTestedWithTheSpectraBesideThem()
        Dim List As String = Program.WorkingFolder & "/data.xml"
        ' data.xml is kept aside because this test replaces the signal list. The copy is put back
        ' in Finally.
        File.Copy(List, List & ".kept", True)
        Try
            Using P As New Program(Fresh:=False)
                Dim Results As DataTable = P.Field(Of DataTable)("ResultList")
                Dim Count As Integer = Results.Rows.Count
                P.Dialogs.Press("OK")
                ' OK confirms removing all signals, so only the two outside signals are calibrated
                ' and tested.
                P.Click("RemoveAllSignalsToolStripMenuItem")
                For Each Signal As String In {"Outside/a/speechA", "Outside/b/speechB"}
                    Directory.CreateDirectory(Path.GetDirectoryName(Program.WorkingFolder & Signal))
                    File.Copy(Path.Combine(Program.Bin, "Data", "speech1.wav"), Program.WorkingFolder & Signal & ".wav", True)
                    P.Dialogs.Press("Browse File", "Save").File(Program.WorkingFolder & Signal & ".wav")
                    P.Click("AddSignalToolStripMenuItem")
                Next
                P.Click("DownlinkReferenceListButton")
                P.Dialogs.Press("OK")
                P.Click("UplinkReferenceListButton")
                ' The uplink reference spectrum of signal B is written beside it in its own
                ' folder, not in the working folder.
                Assert.True(File.Exists(Program.WorkingFolder & "Outside/b/ULCal_speechB.cal"))
                P.Control(Of CheckBox)("LRLimitCheckBox").Checked = False
                P.Control(Of CheckBox)("MOSLimitCheckBox").Checked = False
                P.Click("TestUplinkButton")
                Assert.Equal(Count + 1, Results.Rows.Count)
                ' Both directions run on the outside signals and show their results like the
                ' calibrated ones.
                AssertUplinkShown(P, Results.Rows(Count))
                P.Click("TestDownlinkButton")
                Assert.Equal(Count + 2, Results.Rows.Count)
                AssertDownlinkShown(P, Results.Rows(Count + 1))
                Assert.Empty(P.Dialogs.Unexpected)
            End Using
        Finally
            File.Copy(List & ".kept", List, True)
        End Try
    End Sub

End Class
