' Handles the form's startup, shutdown and settings persistence. Form1_Load first rejects a second
' running instance. It then prepares the working directory by copying the program folder's Files
' subfolder, resets the three calibration values to the Single.MaxValue marker, loads settings and
' XML data, and binds the grids. It also opens a UPVRemote session to remember the clipboard
' profile. On closing, unless CloseImmediately is set, that profile is sent back and SaveSettings
' writes the controls to setup.sup and the dataset to data.xml. StringPut and StringGet handle
' length-prefixed strings in binary files, and MicCalibration measures and stores a microphone
' calibration file.
Imports System.IO
Imports System.Globalization
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Xml


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one value per line in a fixed order with no keys, so each value is identified only by
    ''' its position; adding, removing or reordering a line shifts every value after it.
    ''' </summary>
    Private Sub SaveSettings()
        Dim SetupFileName As String = ProgramMonitoring.WorkingDir & "\setup.sup"
        Dim XMLFile As String = ProgramMonitoring.WorkingDir & "\data.xml"
        Try
            ' Any setup.set left in the working directory is removed; only setup.sup is written.
            If File.Exists(ProgramMonitoring.WorkingDir & "\setup.set") Then File.Delete(ProgramMonitoring.WorkingDir & "\setup.set")
            ' OpenMode.Output creates setup.sup or truncates an existing one, and file number 2 is
            ' used by every PrintLine below.
            FileOpen(2, SetupFileName, OpenMode.Output)
            PrintLine(2, "UPV_ACCH_SETUP") ' ID to identify the file content

            PrintLine(2, DecoderCalFileTextBox.Text)
            ' Single.MaxValue marks "no calibration", which is written as an empty line rather
            ' than as a number.
            If DecoderCalValue <> Single.MaxValue Then
                ' Invariant culture keeps the decimal point a '.', so 0.25 is never written as
                ' "0,25" on a machine with a comma locale.
                PrintLine(2, DecoderCalValue.ToString(CultureInfo.InvariantCulture))
            Else
                PrintLine(2, "")
            End If
            PrintLine(2, EncoderCalFileTextBox.Text)
            If EncoderCalValue <> Single.MaxValue Then
                PrintLine(2, EncoderCalValue.ToString(CultureInfo.InvariantCulture))
            Else
                PrintLine(2, "")
            End If

            PrintLine(2, MouthCalFileTextBox.Text)
            ' The mouth, microphone and ear file names are each followed by the value of
            ' _CalibrationDevice index 0, 1 and 2 respectively; MicCalibration also stores its
            ' result in index 1.
            If _CalibrationDevice(0).CalValue <> Single.MaxValue Then
                PrintLine(2, _CalibrationDevice(0).CalValue.ToString(CultureInfo.InvariantCulture))
            Else
                PrintLine(2, "")
            End If
            PrintLine(2, MicCalFileTextBox.Text)
            If _CalibrationDevice(1).CalValue <> Single.MaxValue Then
                PrintLine(2, _CalibrationDevice(1).CalValue.ToString(CultureInfo.InvariantCulture))
            Else
                PrintLine(2, "")
            End If
            PrintLine(2, EarCalFileTextBox.Text)
            If _CalibrationDevice(2).CalValue <> Single.MaxValue Then
                PrintLine(2, _CalibrationDevice(2).CalValue.ToString(CultureInfo.InvariantCulture))
            Else
                PrintLine(2, "")
            End If
            ' The tab shown at close is stored as its index.
            PrintLine(2, TabControl1.SelectedIndex.ToString)

            PrintLine(2, OperatorTextBox.Text)
            PrintLine(2, ManufacturerTextBox.Text)
            PrintLine(2, ModelTextBox.Text)
            PrintLine(2, MEIDTextBox.Text)
            If KeepDUTCheckBox.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            If ImportMEIDCheckBox.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If

            ' The preview state is stored here with 0 for checked and 1 for unchecked; it is
            ' written again near the end with the opposite encoding.
            If PreviewCheckBox.Checked = True Then
                PrintLine(2, "0")
            Else
                PrintLine(2, "1")
            End If

            ' Each two-option radio pair is stored as "0" when the first option is checked and "1"
            ' otherwise.
            If Level1PaRadioButton.Checked = True Then
                PrintLine(2, "0")
            Else
                PrintLine(2, "1")
            End If
            If Frequency1kHzRadioButton.Checked = True Then
                PrintLine(2, "0")
            Else
                PrintLine(2, "1")
            End If
            If SelectiveCheckBox.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            PrintLine(2, EarComboBox.SelectedIndex.ToString)

            PrintLine(2, LowerFreqUpDown.Value.ToString(CultureInfo.InvariantCulture))
            PrintLine(2, UpperFreqUpDown.Value.ToString(CultureInfo.InvariantCulture))
            PrintLine(2, PointCountUpDown.Value.ToString)

            PrintLine(2, IgnoreHighestNumericUpDown.Value.ToString)
            PrintLine(2, IgnoreLowestNumericUpDown.Value.ToString)

            If LRLimitCheckBox.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            PrintLine(2, SLRLowerNumericUpDown.Value.ToString(CultureInfo.InvariantCulture))
            PrintLine(2, SLRUpperNumericUpDown.Value.ToString(CultureInfo.InvariantCulture))
            PrintLine(2, RLRLowerNumericUpDown.Value.ToString(CultureInfo.InvariantCulture))
            PrintLine(2, RLRUpperNumericUpDown.Value.ToString(CultureInfo.InvariantCulture))

            If MOSLimitCheckBox.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            PrintLine(2, ULMosNumericUpDown.Value.ToString(CultureInfo.InvariantCulture))
            PrintLine(2, DLMosNumericUpDown.Value.ToString(CultureInfo.InvariantCulture))

            If AverageRadioButton.Checked = True Then
                PrintLine(2, "0")
            Else
                PrintLine(2, "1")
            End If

            If MinLevelCheckBox.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If

            PrintLine(2, MinLevelUpDown.Value.ToString)
            ' A constant 0 holds this position regardless of any control, so the later lines keep
            ' their places.
            PrintLine(2, "0") '                     MaxDeviationUpDown

            If WidebandRadioButton.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If

            ' The four-way choice is stored as 0 to 3, and the last option is reached through Else
            ' whenever none of the first three is checked.
            If PesqNBRadioButton.Checked = True Then
                PrintLine(2, "0")
            ElseIf PesqWBRadioButton.Checked Then
                PrintLine(2, "1")
            ElseIf PolqaSWBRadioButton.Checked Then
                PrintLine(2, "2")
            Else
                PrintLine(2, "3")
            End If

            If NoLRRadioButton.Checked = True Then
                PrintLine(2, "0")
            ElseIf LRSingleRadioButton.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "2")
            End If
            PrintLine(2, LRSignalNumericUpDown.Value.ToString)

            ' The four connection choices are encoded the same way, 0 to 3.
            If CMWOffRadioButton.Checked = True Then
                PrintLine(2, "0")
            ElseIf CMWGPIBRadioButton.Checked = True Then
                PrintLine(2, "1")
            ElseIf CMWLANRadioButton.Checked = True Then
                PrintLine(2, "2")
            Else
                PrintLine(2, "3")
            End If
            ' Each combo list is written as its item count, then the items, then the selected
            ' index only when the list is not empty; for example, two GPIB entries give "2", both
            ' entries and then the index, while an empty list gives just "0".
            PrintLine(2, CMWGPIBComboBox.Items.Count.ToString)
            If CMWGPIBComboBox.Items.Count > 0 Then
                For Counter = 0 To CMWGPIBComboBox.Items.Count - 1
                    PrintLine(2, CMWGPIBComboBox.Items(Counter).ToString)
                Next
                PrintLine(2, CMWGPIBComboBox.SelectedIndex.ToString)
            End If
            PrintLine(2, CMWLANComboBox.Items.Count.ToString)
            If CMWLANComboBox.Items.Count > 0 Then
                For Counter = 0 To CMWLANComboBox.Items.Count - 1
                    PrintLine(2, CMWLANComboBox.Items(Counter).ToString)
                Next
                PrintLine(2, CMWLANComboBox.SelectedIndex.ToString)
            End If
            PrintLine(2, CMWUSBComboBox.Items.Count.ToString)
            If CMWUSBComboBox.Items.Count > 0 Then
                For Counter = 0 To CMWUSBComboBox.Items.Count - 1
                    PrintLine(2, CMWUSBComboBox.Items(Counter).ToString)
                Next
                PrintLine(2, CMWUSBComboBox.SelectedIndex.ToString)
            End If

            If CrosscorrelationRadioButton.Checked Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            PrintLine(2, DelaySignalComboBox.SelectedIndex.ToString)

            ' Each of these arrays contributes exactly two lines, index 0 then index 1, one array
            ' after another.
            For Counter = 0 To 1
                PrintLine(2, SignalLevel1(Counter).ToString(CultureInfo.InvariantCulture))
            Next
            For Counter = 0 To 1
                PrintLine(2, SignalLevel2(Counter).ToString(CultureInfo.InvariantCulture))
            Next
            For Counter = 0 To 1
                PrintLine(2, SpeedFactor(Counter).ToString)
            Next
            For Counter = 0 To 1
                PrintLine(2, CalculationLength(Counter).ToString)
            Next
            For Counter = 0 To 1
                PrintLine(2, MinSN(Counter).ToString(CultureInfo.InvariantCulture))
            Next

            If AllowZeroCheckBox.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If
            PrintLine(2, BurstUplinkLevelUpDown.Value.ToString(CultureInfo.InvariantCulture))
            PrintLine(2, BurstDownlinkLevelUpDown.Value.ToString(CultureInfo.InvariantCulture))

            If AutoExportCheckBox.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If

            If FormatCompatibleRadioButton.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If

            If PreviewCheckBox.Checked = True Then
                PrintLine(2, "1")
            Else
                PrintLine(2, "0")
            End If

            ' The text file is closed before the dataset is written, so an error in WriteXml still
            ' leaves setup.sup complete.
            FileClose(2)
            ' The existing data.xml is deleted first and the whole XMLData dataset is then written
            ' in its place.
            If File.Exists(XMLFile) Then File.Delete(XMLFile)
            XMLData.WriteXml(XMLFile)
        Catch ex As Exception
            ' With no argument, FileClose closes every file opened with FileOpen, so file 2 is not
            ' left open after an error.
            FileClose()
            ' Any failure is only reported, and closing the form continues.
            MessageBox.Show("Error while saving settings.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the install folder: the Program Files special folder joined with a fixed subfolder
    ''' and the last segment of ProgramDir, e.g. ProgramDir ending in "\AcousticCheck" gives
    ''' "...\&lt;subfolder&gt;\AcousticCheck". If that folder does not exist, the two fixed drive-C
    ''' paths are tried in turn, and an empty string with a warning is returned when none exists.
    ''' </summary>
    Private Function ApplicationFolder() As String
        Dim AppDir As String = "\Bellefen&Prisator" & ProgramDir.Substring(ProgramDir.LastIndexOf("\"c))
        Try
            ' Inside the function the function name acts as the result variable, so each branch
            ' below overwrites it.
            ApplicationFolder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & AppDir
            If Not Directory.Exists(ApplicationFolder) Then
                If Directory.Exists("C:\Program Files" & AppDir) Then
                    ApplicationFolder = "C:\Program Files" & AppDir
                ElseIf Directory.Exists("C:\Program Files (x86)" & AppDir) Then
                    ApplicationFolder = "C:\Program Files (x86)" & AppDir
                Else
                    ' Callers receive an empty string here; Form1_Load then looks for "\Files"
                    ' relative to it and reports that folder as missing.
                    ApplicationFolder = String.Empty
                    MessageBox.Show("Program files directory not found.", Text, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            ApplicationFolder = String.Empty
            MessageBox.Show("Error during determination of program files directory.", Text, _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Return ApplicationFolder
    End Function

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TargetPath As String
        Dim FirmwareVersionNumber As Integer
        Dim FileCounter As Integer
        Dim CheckIntegrity As Boolean = True
        Dim FileName As String
        Dim RunningProcesses() As System.Diagnostics.Process
        Dim Connected As Boolean = False

        ' The list also contains this process, so more than one entry means another copy is
        ' already running.
        RunningProcesses = System.Diagnostics.Process.GetProcessesByName("AcousticCheck")
        If RunningProcesses.Length > 1 Then
            MessageBox.Show("Another instance of AcousticCheck.exe is already running." & ControlChars.CrLf & _
                            "Cannot run two instances of AcousticCheck.exe", Text, _
                             MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' CloseImmediately makes Form1_Closing skip the remote session and SaveSettings, so an
            ' aborted start never overwrites setup.sup.
            CloseImmediately = True
            Me.Close()
            Exit Sub
        End If

        WorkingDir = WorkingDirectory
        ProgramDir = ApplicationFolder()
        ' On first use, the directory is created and every file from the Files subfolder is copied
        ' without overwrite, which cannot collide because the directory is new.
        If Not Directory.Exists(WorkingDir) Then
            Directory.CreateDirectory(WorkingDir)
            If Directory.Exists(ProgramDir & "\Files") Then
                For Each FileName In Directory.GetFiles(ProgramDir & "\Files")
                    TargetPath = WorkingDir & "\" & _
                                 Path.GetFileName(FileName)
                    File.Copy(FileName, TargetPath)
                Next
                WriteVersionFile()
            Else
                MessageBox.Show("Folder '" & ProgramDir & "\Files" & "' not found.", Text, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                CloseImmediately = True
                Me.Close()
                Exit Sub
            End If
        Else
            ' CheckIntegrity stays True when Version.Inf is missing or holds a different version,
            ' which leads to the update prompt.
            If File.Exists(WorkingDir & "\Version.Inf") Then
                If ReadVersionFile() = Version Then CheckIntegrity = False
            End If
            If CheckIntegrity Then
                If MessageBox.Show("Old version of working directory detected. Do you want to update (recommended)?", Text, _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    If Directory.Exists(ProgramDir & "\Files") Then
                        For Each FileName In Directory.GetFiles(ProgramDir & "\Files")
                            TargetPath = WorkingDir & "\" & _
                                         Path.GetFileName(FileName)
                            ' Overwrite is on, so existing copies are replaced; files that exist
                            ' only in the working directory are left in place.
                            File.Copy(FileName, TargetPath, True)
                        Next
                        WriteVersionFile()
                    Else
                        MessageBox.Show("Folder '" & ProgramDir & "\Files" & "' not found.", Text, _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CloseImmediately = True
                        Me.Close()
                        Exit Sub
                    End If
                End If
            Else
                ' The integrity check runs only when the versions match; if the user declines the
                ' update, neither the update nor the check runs.
                CheckFileIntegrity()
            End If
        End If

        ' All three calibration values are reset to the marker before LoadSettings, so any device
        ' without a stored value stays uncalibrated.
        For FileCounter = 0 To 2
            _CalibrationDevice(FileCounter).CalValue = Single.MaxValue
        Next
        DelaySignalComboBox.SelectedIndex = 0
        LoadSettings()
        ' LoadSettings chooses the delay signal before it reads that signal's settings.
        DelaySignalComboBox_SelectedIndexChanged(DelaySignalComboBox, EventArgs.Empty)
        ' The dataset is filled only when the file exists; otherwise XMLData keeps whatever it
        ' already holds.
        If File.Exists(XMLFileName) Then XMLData.ReadXml(XMLFileName)

        CheckIgnoreSettings()
        ' The view sorts signals by their "No" column, so the grid shows them in that order
        ' regardless of their order in the file.
        SignalDataView = XMLData.DefaultViewManager.CreateDataView(XMLData.Tables("Signal"))
        SignalDataView.Sort = "No ASC"
        SignalDataGrid.DataSource = SignalDataView

        ResultsDataGrid.SetDataBinding(XMLData, "Result")
        ' Runs after binding because it reads the grid's current row and the signal row count.
        SetSignalCountLimits()

        UPVRemote.InitiateUpx("localhost")
        FirmwareVersionNumber = Measurements.FirmwareVersion() ' only to check if resource manager is working correctly
        ' The current clipboard profile is kept in OldClipboardProfile so that Form1_Closing can
        ' send it back.
        OldClipboardProfile = UPVRemote.UPVQuery2("SYSTem:PROFile:CLIPboard?")
        UPVRemote.CloseUpx()

        ' The calibration code works in the same directory as the rest of the form.
        AcousticCal.WorkingDirectory = WorkingDir
    End Sub

    ''' <summary>
    ''' Fits the Up/Down buttons, the signal selector and the ignore counts to the number of signals
    ''' </summary>
    Private Sub SetSignalCountLimits()
        ' With three rows and the third selected, Up is enabled and Down is disabled.
        UpButton.Enabled = SignalDataGrid.CurrentRowIndex > 0
        DownButton.Enabled = SignalDataGrid.CurrentRowIndex < SignalList.Rows.Count - 1

        If SignalList.Rows.Count > 0 Then
            ' Each Value is lowered before its Maximum is changed, so the Value never exceeds the
            ' Maximum in between. With five signals, the LR selector allows up to 5 and each
            ' ignore count allows up to 4.
            If LRSignalNumericUpDown.Value > SignalList.Rows.Count Then LRSignalNumericUpDown.Value = SignalList.Rows.Count
            LRSignalNumericUpDown.Maximum = SignalList.Rows.Count
            If IgnoreHighestNumericUpDown.Value > SignalList.Rows.Count - 1 Then _
                       IgnoreHighestNumericUpDown.Value = SignalList.Rows.Count - 1
            If IgnoreLowestNumericUpDown.Value > SignalList.Rows.Count - 1 Then _
                       IgnoreLowestNumericUpDown.Value = SignalList.Rows.Count - 1
            IgnoreHighestNumericUpDown.Maximum = SignalList.Rows.Count - 1
            IgnoreLowestNumericUpDown.Maximum = SignalList.Rows.Count - 1
        Else
            ' With no signals, both ignore counts drop to 0 before their maxima; the LR selector
            ' is left unchanged.
            IgnoreHighestNumericUpDown.Value = 0
            IgnoreLowestNumericUpDown.Value = 0
            IgnoreHighestNumericUpDown.Maximum = 0
            IgnoreLowestNumericUpDown.Maximum = 0
        End If
    End Sub

    Private Sub Form1_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not CloseImmediately Then
            UPVRemote.InitiateUpx("localhost")
            ' The profile read in Form1_Load is sent back before the settings are saved.
            UPVRemote.UPVCommand2("SYSTem:PROFile:CLIPboard " & OldClipboardProfile)
            UPVRemote.CloseUpx()
            SaveSettings()
        End If
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton1.Click, CloseButton1.Click, CloseButton2.Click, CloseButton3.Click, CloseButton4.Click, CloseButton5.Click
        ' Every exit button goes through Close, so Form1_Closing always runs the restore and save
        ' steps.
        Me.Close()
    End Sub

    Private Sub StringPut(ByVal FileNum As Integer, ByVal Outstring As String)
        Dim StringLen As Integer
        StringLen = Outstring.Length
        ' The Integer length is written ahead of the characters so that StringGet knows how many
        ' to read back.
        FilePut(FileNum, StringLen)
        FilePut(FileNum, Outstring) 'write string without leading length
    End Sub

    ''' <summary>
    ''' Reads the Integer length that StringPut wrote, then reads exactly that many characters.
    ''' </summary>
    Private Function StringGet(ByVal FileNum As Integer) As String
        Dim Outstring As String
        Dim StringLen As Integer
        FileGet(FileNum, StringLen)
        ' FileGet fills a string up to its existing length, so a buffer of that many spaces sets
        ' the read size; a length of 5 reads 5 characters.
        Outstring = New String(" "c, StringLen) 'change of reserved string lenth
        If StringLen > 0 Then
            FileGet(FileNum, Outstring)
        Else
            ' A length of zero or less returns an empty string without reading further.
            Outstring = String.Empty
        End If
        Return Outstring
    End Function

    Private Sub MicCalibration()
        Dim LevelPa As Double
        Dim FrequencyMic As Double
        Dim CalibValue As Double
        Dim CalibFileName As String
        Dim IDString As String
        Dim KeyWord As Byte = 0
        Try
            ' The radio buttons choose one of two reference levels and one of two frequencies for
            ' the measurement.
            If Level10PaRadioButton.Checked Then
                LevelPa = 113.98
            Else
                LevelPa = 93.98
            End If
            If Frequency250HzRadioButton.Checked Then
                FrequencyMic = 250.0
            Else
                FrequencyMic = 1000.0
            End If

            UPVRemote.ResetUPVErrorInfo()
            UPVRemote.InitiateUpx("localhost")
            ' Results below 2.0E+38 count as success, so a marker such as Single.MaxValue (about
            ' 3.4E+38) skips the display and the save.
            CalibValue = AcousticCal.MicCalibration(ProgramMonitoring.WorkingDir & "\MicCal.SET", 1, SelectiveCheckBox.Checked, LevelPa, FrequencyMic)
            If CalibValue < 2.0E+38 Then
                ' Converts to mV/Pa as 1000·10^((CalibValue+93.98)/20); for example, CalibValue
                ' −133.98 gives 1000·10^−2 = 10.00 mV/Pa.
                MicCalValueTextBox.Text = (1000 * 10 ^ ((CalibValue + 93.98) / 20)).ToString("0.00") & " mV/Pa"
                With SaveFileDialog1
                    .Title = "Save microphone calibration as"
                    .FileName = "MicCal.icl"
                    .Filter = "Microphone calibration files (*.icl)|*.icl"
                    .InitialDirectory = CalibDir
                    If .ShowDialog = DialogResult.OK Then
                        MicCalFileTextBox.Text = .FileName
                        CalibFileName = .FileName
                        ' Index 1 is updated only when the file is saved; cancelling the dialog
                        ' keeps the previous value.
                        _CalibrationDevice(1).CalValue = CalibValue

                        ' The binary file holds the ID text, then a zero Byte, then the Double
                        ' calibration value.
                        FileOpen(4, CalibFileName, OpenMode.Binary)
                        IDString = "RS_UPV_CL"
                        FilePut(4, IDString, , False) ' ID to identify the file content
                        FilePut(4, KeyWord)
                        FilePut(4, CalibValue)
                        FileClose(4)
                        ' The chosen folder becomes the starting folder for the next save dialog.
                        CalibDir = Path.GetDirectoryName(.FileName)
                        ReadCalibration(.FileName, 1)
                    End If
                End With
                ' Mouth calibration is enabled after any successful measurement, whether or not
                ' the result was saved.
                MouthCalibrationButton.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show("Error in microphone calibration", Text, _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Placed after Try so the remote session is closed even after an error.
        UPVRemote.CloseUpx()
    End Sub

End Class
