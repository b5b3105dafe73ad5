' Reads and writes the program's small data files and prints the results report for the form. A
' binary calibration record is read into a _CalibrationDevice slot. Text calibration files and the
' version file are line-based: a marker line, then values. CheckFileIntegrity compares the copies
' under ProgramDir\Files with same-named files in the working directory. RPT_PrintPage walks
' ResultList across successive PrintPage calls, keeping its place in CurrentRowIndex,
' CurrentPosition and RowCount, which this handler never zeroes at the start of a print job. The
' file routines share runtime file numbers 51 and 4, so only one such file can be open at a time.
Imports System.IO
Imports System.Globalization
Imports System.Drawing.Drawing2D
Imports System.Security.Permissions
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ReportSelectedResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportAllResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearMarkedResultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearSelectedResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearAllResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatAllRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents FormatCompatibleRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label58 As System.Windows.Forms.Label

    ''' <summary>
    ''' Written into Version.Inf by WriteVersionFile and shown in the report footer.
    ''' </summary>
    Private Const Version As String = "1.1.0"

#Region "Workspace"

#End Region

#Region "CalibrationFileAccess"

    ''' <summary>
    ''' Channel indexes _CalibrationDevice, as the ProcessID values do. Any error is swallowed,
    ''' leaving the slot with whatever fields were read before the failure.
    ''' </summary>
    Private Sub ReadCalibration(ByVal PathName As String, ByVal Channel As Byte)
        ' In binary mode FileGet reads as many characters as the string holds, so nine spaces make
        ' it read exactly the nine-character marker.
        Dim SerialNumber As String = New String(" "c, 9)
        Dim LastCal(1) As Date
        Try
            FileOpen(51, PathName, OpenMode.Binary, OpenAccess.Read)
            FileGet(51, SerialNumber)
            ' With any other marker nothing is read, and the device slot keeps its previous
            ' values.
            If SerialNumber = "RS_UPV_CL" Then
                Dim Usage As Byte
                FileGet(51, Usage)
                With _CalibrationDevice(Channel)
                    .Usage = Usage
                    ' Fields are read in the structure's order: Double CalValue, then, only when
                    ' Usage is 1, Double TargetLevel, two Decimal frequencies and the equalization
                    ' file name.
                    FileGet(51, .CalValue)
                    If .Usage = 1 Then
                        FileGet(51, .TargetLevel)
                        FileGet(51, .CalLowerFrequency)
                        FileGet(51, .CalUpperFrequency)
                        .EqualizationFileName = StringGet(51)
                    Else
                        ' Only the file name is cleared here; TargetLevel and the frequencies keep
                        ' their earlier values.
                        .EqualizationFileName = String.Empty
                    End If
                End With
            End If
            FileClose(51)
        Catch Ex As Exception
            FileClose(51)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Single.MaxValue widened to Double when the file is missing, its marker or type line
    ''' does not match, or the value line is never reached. FilterFile is assigned only for the
    ''' mobile types and is otherwise left as the caller passed it.
    ''' </summary>
    Private Function LoadCalFile(ByVal FileName As String, ByVal CalType As String, ByRef FilterFile As String) As Double
        Dim Content As String
        Dim CalValue As Double = Single.MaxValue
        Try
            If File.Exists(FileName) Then
                FileOpen(4, FileName, OpenMode.Input)
                If LineInput(4) = "UPV_1GA50_CAL" Then
                    If LineInput(4) = CalType Then
                        Content = LineInput(4)
                        ' Val reads a leading number with '.' as separator, matching
                        ' StoreCalFile's invariant output. "12.5" gives 12.5, and an empty line
                        ' gives 0.
                        CalValue = Val(Content)
                        If CalType = "mobile_in" Or CalType = "mobile_out" Then
                            ' A mobile file written without a filter line makes LineInput fail at
                            ' end of file. The catch then closes the file, CalValue still holds
                            ' the parsed value, and FilterFile is unchanged.
                            FilterFile = LineInput(4)
                        End If
                    Else
                        MessageBox.Show("This file does not match the type of calibration value.", "Input and Output Calibration for PESQ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Else
                    MessageBox.Show("This file is not a valid calibration file.", "Input and Output Calibration for PESQ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                FileClose(4)
            End If
        Catch ex As Exception
            FileClose(4)
        End Try
        Return CalValue
    End Function

    ''' <summary>
    ''' Replaces the file with three lines: marker, CalType, value. "#.######" keeps up to six
    ''' decimals, so 1.23456789 is written as "1.234568", 0.5 as ".5" and 0 as an empty line, and
    ''' LoadCalFile's Val reads each back.
    ''' </summary>
    Private Sub StoreCalFile(ByVal FileName As String, ByVal CalValue As Double, ByVal CalType As String)
        Try
            If File.Exists(FileName) Then File.Delete(FileName)
            FileOpen(4, FileName, OpenMode.Output)
            PrintLine(4, "UPV_1GA50_CAL")
            PrintLine(4, CalType)
            PrintLine(4, CalValue.ToString("#.######", CultureInfo.InvariantCulture))
            FileClose(4)
        Catch ex As Exception
            FileClose(4)
            MessageBox.Show("Error while writing calibration file.", "Input and Output Calibration for PESQ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' The same as the three-argument overload, plus a fourth line holding the filter file name
    ''' when it is not empty.
    ''' </summary>
    Private Sub StoreCalFile(ByVal FileName As String, ByVal CalValue As Double, ByVal CalType As String, ByVal FilterFile As String)
        Try
            If File.Exists(FileName) Then File.Delete(FileName)
            FileOpen(4, FileName, OpenMode.Output)
            PrintLine(4, "UPV_1GA50_CAL")
            PrintLine(4, CalType)
            PrintLine(4, CalValue.ToString("#.######", CultureInfo.InvariantCulture))
            If FilterFile <> String.Empty Then
                PrintLine(4, FilterFile)
            End If
            FileClose(4)
        Catch ex As Exception
            FileClose(4)
            MessageBox.Show("Error while writing calibration file.", "Input and Output Calibration for PESQ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region

#Region "Version"

    ''' <summary>
    ''' Returns the second line of Version.Inf only when the first line is the marker. A missing
    ''' file or a wrong marker gives an empty string.
    ''' </summary>
    Private Function ReadVersionFile() As String
        Dim FileVersion As String = String.Empty
        Try
            If File.Exists(ProgramMonitoring.WorkingDir & "\Version.Inf") Then
                FileOpen(4, ProgramMonitoring.WorkingDir & "\Version.Inf", OpenMode.Input)
                If LineInput(4) = "UPV_1GA62_VER" Then
                    FileVersion = LineInput(4)
                End If
                FileClose(4)
            End If
        Catch ex As Exception
            FileClose(4)
            MessageBox.Show("Error while reading version file.", "Input and Output Calibration for PESQ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Return FileVersion
    End Function

    Private Sub WriteVersionFile()
        Try
            ' The file is deleted first, so it ends up holding exactly the marker and Version.
            If File.Exists(ProgramMonitoring.WorkingDir & "\Version.Inf") Then File.Delete(ProgramMonitoring.WorkingDir & "\Version.Inf")
            FileOpen(4, ProgramMonitoring.WorkingDir & "\Version.Inf", OpenMode.Output)
            PrintLine(4, "UPV_1GA62_VER")
            PrintLine(4, Version)
            FileClose(4)
        Catch ex As Exception
            FileClose(4)
            MessageBox.Show("Error while writing version file.", "Input and Output Calibration for PESQ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region

#Region "File Buffering"

    ''' <summary>
    ''' Only names present in both folders are compared. A pair differs if either the length or the
    ''' last write time differs, and each difference opens a RepairFile prompt.
    ''' </summary>
    Private Sub CheckFileIntegrity()
        Dim DirInfo1 As New DirectoryInfo(ProgramDir & "\Files")
        Dim DirInfo2 As New DirectoryInfo(ProgramMonitoring.WorkingDir)
        Dim OldFile As FileInfo
        Dim NewFile As FileInfo
        Dim NewFiles As FileInfo() = DirInfo2.GetFiles
        For Each OldFile In DirInfo1.GetFiles
            For Each NewFile In NewFiles
                If OldFile.Name = NewFile.Name Then
                    If NewFile.Length <> OldFile.Length Or NewFile.LastWriteTime <> OldFile.LastWriteTime Then
                        Dim RepairForm As New RepairFile
                        RepairForm.FileName = OldFile.Name
                        If RepairForm.ShowDialog = DialogResult.Yes Then
                            Dim FilePath, NewFilePath As String
                            ' Yes with ApplyToAll copies every file from the Files folder over the
                            ' working copies, including matching ones, and ends the whole check.
                            If RepairForm.ApplyToAll Then
                                For Each FilePath In Directory.GetFiles(ProgramDir & "\Files")
                                    NewFilePath = ProgramMonitoring.WorkingDir & "\" & Path.GetFileName(FilePath)
                                    File.Copy(FilePath, NewFilePath, True)
                                Next
                                Exit Sub
                            Else
                                ' Yes without ApplyToAll overwrites just this one working copy and
                                ' then goes on to the next file.
                                File.Copy(ProgramDir & "\Files\" & OldFile.Name, ProgramMonitoring.WorkingDir & "\" & NewFile.Name, True)
                            End If
                        ElseIf RepairForm.ApplyToAll Then
                            Exit Sub
                        End If
                        RepairForm.Dispose()
                    End If
                End If
            Next
        Next
    End Sub

#End Region

#Region "CalibrationData"

    ''' <summary>
    ''' Slot of a device in _CalibrationDevice; also the channel number of ReadCalibration.
    ''' </summary>
    Public Enum ProcessID As Byte
        MOUTH = 0
        MIC = 1
        EAR = 2
    End Enum

    ''' <summary>
    ''' One device's calibration, in the field order of the binary .icl/.ocl records.
    ''' </summary>
    Public Structure CalibrationData
        ''' <summary>
        ''' A value of 1 means TargetLevel, both frequencies and EqualizationFileName are present in
        ''' the record.
        ''' </summary>
        Public Usage As Byte
        Public CalValue As Double
        Public TargetLevel As Double
        ''' <summary>
        ''' Decimal, so the binary record holds 16 bytes for each frequency.
        ''' </summary>
        Public CalLowerFrequency As Decimal
        Public CalUpperFrequency As Decimal
        Public EqualizationFileName As String
    End Structure

#End Region

#Region "ProgramtMonitoring"

#End Region

#Region "Report"

    ''' <summary>
    ''' Draws one page of the report: a block per result of the chosen mode, from CurrentRowIndex on,
    ''' as many as fit; CurrentPosition counts the pages and RowCount the results drawn.
    ''' </summary>
    Private Sub RPT_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles RPT.PrintPage
        Dim Area As Rectangle = e.MarginBounds
        Dim Y As Single = Area.Top
        Using TextFont As New Font(FontFamily.GenericSansSerif, 9), HeadFont As New Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold)
            Dim LineHeight As Single = TextFont.GetHeight(e.Graphics)
            ' When there is a footer, two text lines are reserved above the bottom margin for it.
            Dim Bottom As Single = Area.Bottom - If(RPT.HasFooter, 2 * LineHeight, 0)
            CurrentPosition += 1
            ' Only the first page zeroes RowCount. CurrentPosition itself has to be zero before
            ' the job starts.
            If CurrentPosition = 1 Then RowCount = 0
            ' The heading is repeated on every page, and results start two heading lines below it.
            e.Graphics.DrawString("Acoustic Check Report - " & If(ChosenMode = ReportMode.All, "all results", "selected results"), HeadFont, Brushes.Black, Area.Left, Y)
            Y += 2 * HeadFont.GetHeight(e.Graphics)
            Dim PageTop As Single = Y
            Do While CurrentRowIndex < ResultList.Rows.Count
                Dim Row As DataRow = ResultList.Rows(CurrentRowIndex)
                ' In Selected mode a row whose Select is null or False is passed over without
                ' drawing. All mode draws every row.
                If ChosenMode = ReportMode.Selected AndAlso (IsDBNull(Row("Select")) OrElse Not CBool(Row("Select"))) Then
                    CurrentRowIndex += 1
                    Continue Do
                End If
                Dim Lines() As String = {"No. " & ReportValue(Row, "No") & "    " & ReportValue(Row, "TestDateTime") & "    Operator: " & ReportValue(Row, "TestOperator"),
                    "Manufacturer: " & ReportValue(Row, "Manufacturer") & "    Model: " & ReportValue(Row, "Model") & "    MEID: " & ReportValue(Row, "MEID"),
                    "Verdict: " & ReportVerdict(Row, "TotalVerdict") & "    UL MOS: " & ReportVerdict(Row, "UplinkMOSVerdict") & "    SLR: " & ReportVerdict(Row, "SLRVerdict") &
                        "    DL MOS: " & ReportVerdict(Row, "DownlinkMOSVerdict") & "    RLR: " & ReportVerdict(Row, "RLRVerdict"),
                    "Uplink: " & ReportValue(Row, "UplinkCount") & " signals    Mean SLR: " & ReportValue(Row, "MeanSLR", "0.00 dB") & "    Mean MOS: " & ReportValue(Row, "MeanUplinkMOS", "0.00") &
                        "    Median MOS: " & ReportValue(Row, "MedianUplinkMOS", "0.00") & "    Std. Dev.: " & ReportValue(Row, "UplinkMOSStdDev", "0.00"),
                    "    SLR: " & ReportValue(Row, "SLR") & "    MOS: " & ReportValue(Row, "UplinkMOS"),
                    "Downlink: " & ReportValue(Row, "DownlinkCount") & " signals    Mean RLR: " & ReportValue(Row, "MeanRLR", "0.00 dB") & "    Mean MOS: " & ReportValue(Row, "MeanDownlinkMOS", "0.00") &
                        "    Median MOS: " & ReportValue(Row, "MedianDownlinkMOS", "0.00") & "    Std. Dev.: " & ReportValue(Row, "DownlinkMOSStdDev", "0.00"),
                    "    RLR: " & ReportValue(Row, "RLR") & "    MOS: " & ReportValue(Row, "DownlinkMOS")}
                ' A result that does not fit goes to the next page (unless the page holds none yet).
                If Y > PageTop And Y + (Lines.Length + 1) * LineHeight > Bottom Then Exit Do
                ' A block takes the seven text lines plus one spare line for the separator, 8 ×
                ' LineHeight in all. With a LineHeight of 14 that is 112 units, which is what the
                ' fit test above checks.
                For Each Line As String In Lines
                    e.Graphics.DrawString(Line, TextFont, Brushes.Black, Area.Left, Y)
                    Y += LineHeight
                Next
                ' The separator runs through the middle of the spare line counted in the fit test.
                e.Graphics.DrawLine(Pens.Gray, Area.Left, Y + LineHeight / 2, Area.Right, Y + LineHeight / 2)
                Y += LineHeight
                ' RowCount counts drawn results across all pages, not rows visited.
                RowCount += 1
                CurrentRowIndex += 1
            Loop
            If RPT.HasFooter Then
                ' Drawn inside the reserved band, one line above the bottom margin, so the result
                ' blocks never reach it.
                e.Graphics.DrawString("Acoustic Check " & Version & "    " & Date.Now.ToString("g") & "    Page " & CurrentPosition.ToString, TextFont, Brushes.Gray, Area.Left, Area.Bottom - LineHeight)
            End If
        End Using
        ' Another page is requested while any rows remain unvisited, even if none of them will be
        ' drawn in Selected mode.
        e.HasMorePages = CurrentRowIndex < ResultList.Rows.Count
    End Sub

    ''' <summary>
    ''' A null gives an empty string. A format converts the value to Double first, so 3.456 with
    ''' "0.00 dB" prints "3.46 dB" using the current culture's separator.
    ''' </summary>
    Private Shared Function ReportValue(ByVal Row As DataRow, ByVal Column As String, Optional ByVal Format As String = "") As String
        If IsDBNull(Row(Column)) Then Return String.Empty
        If Format <> String.Empty Then Return CDbl(Row(Column)).ToString(Format)
        Return Row(Column).ToString
    End Function

    ''' <summary>
    ''' A null gives an empty string, True gives PASS and False gives FAIL.
    ''' </summary>
    Private Shared Function ReportVerdict(ByVal Row As DataRow, ByVal Column As String) As String
        If IsDBNull(Row(Column)) Then Return String.Empty
        Return If(CBool(Row(Column)), "PASS", "FAIL")
    End Function

#End Region

End Class
