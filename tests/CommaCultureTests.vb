Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The program on a machine whose culture writes numbers with a decimal comma.
''' </summary>
Public Class CommaCultureTests

    Private Shared ReadOnly Work As String = Program.WorkingFolder

    <Fact>
    Public Sub NumbersGoToTheAnalyzerAndIntoFilesWithAPoint()
        ' The thread's culture is kept and set to de-DE, which writes decimals with a comma;
        ' Finally restores it so later tests run as before.
        Dim Kept As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Using P As New Program
                Directory.CreateDirectory(CalibrationTests.Folder)
                ' The typed "1.5" carries a point, and the third line of the .ccl must still read
                ' 1.5, not 1,5.
                P.Dialogs.Type("1.5").File(CalibrationTests.Folder & "/decoder.ccl")
                P.Click("DecoderCalEnterButton2")
                Assert.Equal("1.5", File.ReadAllLines(CalibrationTests.Folder & "/decoder.ccl")(2))

                ' The mouth calibrates as under a point culture.
                CalibrationTests.CalibrateMicrophone(P, CalibrationTests.Folder & "/mic.icl")
                P.Dialogs.File(CalibrationTests.Folder & "/mouth.ocl")
                P.Click("MouthCalibrationButton")
                Assert.Equal("-104 dBV for 20 uPa", P.Control(Of TextBox)("MouthCalValueTextBox").Text)

                ReferenceSpectrumTests.AddSignals(P, "speech1.wav")
                ' The signal length must be read as 5.059, not as a thousands value.
                Assert.Equal(5.059, CDbl(P.Field(Of DataTable)("SignalList").Rows(0)("Length")))

                ' The equalized level file and the recorded reference spectrum are those of a
                ' point culture.
                P.Dialogs.Press("OK")
                ' OK answers the confirmation, and this spectrum is recorded under de-DE.
                P.Click("UplinkReferenceListButton")
                Dim Comma As Dictionary(Of Double, Double) = ReferenceSpectrumTests.Spectrum(Work & "/ULCal_speech1.cal")
                Assert.DoesNotContain(",", File.ReadAllText(Work & "/speech1_eq.cal"))
                ' The same run under the invariant culture gives the point spectrum, after which
                ' de-DE returns.
                Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
                P.Dialogs.Press("OK")
                P.Click("UplinkReferenceListButton")
                Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
                Dim Point As Dictionary(Of Double, Double) = ReferenceSpectrumTests.Spectrum(Work & "/ULCal_speech1.cal")
                ' Each frequency of the point run must exist in the comma run and lie within 0.1
                ' dB of it.
                Assert.All(Point.Keys, Sub(F) Assert.InRange(Comma(F) - Point(F), -0.1, 0.1))

                ' A comma-separated export keeps each number in its column.
                ResultListTests.Load(P, ResultListTests.ResultsFile(1))
                P.Control(Of RadioButton)("FormatCompatibleRadioButton").Checked = True
                ' FileType 1 picks the second entry of the save dialog's type list.
                P.Dialogs.File(Work & "/export.csv", 1)
                P.Click("ExportAllButton")
                Dim Lines() As String = File.ReadAllLines(Work & "/export.csv")
                ' Splitting on commas shows that no number was written with a decimal comma, which
                ' would shift every later column.
                Assert.Equal("3.20", Lines(1).Split(","c)(6))
                ' MEAN_SLR is located by its header column rather than by position.
                Assert.Equal("8.25", Lines(1).Split(","c)(Array.IndexOf(Lines(0).Split(","c), "MEAN_SLR")))
                Assert.Empty(P.Dialogs.Unexpected)
            End Using
            Using P As New Program(Fresh:=False)
                ' Read back under de-DE, the saved decoder value is still 1.5.
                Assert.Equal(1.5, P.Field(Of Double)("DecoderCalValue"))
            End Using
        Finally
            Thread.CurrentThread.CurrentCulture = Kept
        End Try
    End Sub

End Class
