' Restores the form's measurement setup from setup.sup in WorkingDir by reading it one line at a
' time in a fixed order and pushing each value into a control, a calibration slot or a settings
' array. The file must begin with the line UPV_ACCH_SETUP; otherwise nothing is applied. Because
' fields are read purely by position, the save routine must write exactly the same sequence,
' including lines that are read and then ignored. Any exception, such as reading past the end of
' the file or a value a control rejects, stops loading at that point; settings already applied
' stay in place and the file is closed.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'current settings

    Friend WithEvents KeepDUTCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ImportMEIDCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PesqWBRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents PolqaNBRadioButton As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' The GPIB, LAN and USB combo boxes are cleared and refilled from the saved device lists in
    ''' LoadSettings, which also enables them when a list has entries.
    ''' </summary>
    Friend WithEvents CMWUSBComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CMWLANComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CMWGPIBComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CMWUSBRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CMWOffRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CMWLANRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CMWGPIBRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents LRLimitCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MOSLimitCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents WidebandRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents NarrowbandRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents NoLRRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents LRSignalNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents LRAllRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents LRSingleRadioButton As System.Windows.Forms.RadioButton

#Region "Load and save setup"

    Private Sub LoadSettings()
        ' If the file is missing, the sub returns without changing any control, so the form keeps
        ' its current values.
        Dim ini As String = WorkingDir & "\setup.sup"
        Dim n, c As Integer
        Dim inputtext As String
        Dim index As Integer
        Dim CMWConnection As Integer

        Try
            If System.IO.File.Exists(ini) Then
                'check file
                FileOpen(1, ini, OpenMode.Input)
                ' The header check consumes the first line, so every following LineInput reads the
                ' fields in their saved order.
                If LineInput(1) = "UPV_ACCH_SETUP" Then
                    'load settings
                    inputtext = LineInput(1)
                    DecoderCalFileTextBox.Text = inputtext
                    inputtext = LineInput(1)
                    If inputtext <> String.Empty Then
                        ' Val takes the leading number and ignores trailing text, so a line such
                        ' as 1.2345 V gives 1.2345, displayed as "1.235 V".
                        DecoderCalValue = Val(inputtext)
                        DecoderCalValueTextBox.Text = DecoderCalValue.ToString("0.000 V")
                    End If
                    inputtext = LineInput(1)
                    EncoderCalFileTextBox.Text = inputtext
                    inputtext = LineInput(1)
                    If inputtext <> String.Empty Then
                        EncoderCalValue = Val(inputtext)
                        EncoderCalValueTextBox.Text = EncoderCalValue.ToString("0.000 V")
                    End If
                    inputtext = LineInput(1)
                    MouthCalFileTextBox.Text = inputtext
                    ' This line is read only to keep the position in the file; the displayed mouth
                    ' value comes from reloading the calibration file into slot 0.
                    inputtext = LineInput(1)
                    If MouthCalFileTextBox.Text <> String.Empty Then
                        ReadCalibration(MouthCalFileTextBox.Text, 0)
                        MouthCalValueTextBox.Text = _CalibrationDevice(0).CalValue.ToString("#.##") & " dBV for 20 uPa"
                    End If
                    inputtext = LineInput(1)
                    MicCalFileTextBox.Text = inputtext
                    inputtext = LineInput(1)
                    If MicCalFileTextBox.Text <> String.Empty Then
                        ReadCalibration(MicCalFileTextBox.Text, 1)
                        ' Converts the calibration value to mV/Pa; for example, a CalValue of -120
                        ' gives (-120 + 93.98) / 20 = -1.301, and 10 ^ -1.301 ≈ 0.05, times 1000
                        ' gives "50.00 mV/Pa".
                        MicCalValueTextBox.Text = (1000 * 10 ^ ((_CalibrationDevice(1).CalValue + 93.98) / 20)).ToString("0.00") & " mV/Pa"
                        ' The mouth calibration button is enabled only when a microphone
                        ' calibration file is loaded.
                        MouthCalibrationButton.Enabled = True
                    End If
                    inputtext = LineInput(1)
                    EarCalFileTextBox.Text = inputtext
                    ' As with the mouth and microphone entries, the saved value line is skipped;
                    ' the ear value is recomputed from slot 2 with the same mV/Pa formula.
                    inputtext = LineInput(1)
                    If EarCalFileTextBox.Text <> String.Empty Then
                        ReadCalibration(EarCalFileTextBox.Text, 2)
                        EarCalValueTextBox.Text = (1000 * 10 ^ ((_CalibrationDevice(2).CalValue + 93.98) / 20)).ToString("0.00") & " mV/Pa"
                    End If
                    inputtext = LineInput(1)
                    index = Val(inputtext)
                    ' Val returns a Double that is converted to Integer; an index the tab control
                    ' does not accept throws and ends loading.
                    TabControl1.SelectedIndex = index
                    OperatorTextBox.Text = LineInput(1)
                    ManufacturerTextBox.Text = LineInput(1)
                    ModelTextBox.Text = LineInput(1)
                    MEIDTextBox.Text = LineInput(1)
                    inputtext = LineInput(1)
                    ' Only a value of exactly 1 checks the box; 0, an empty line or any other
                    ' number unchecks it.
                    KeepDUTCheckBox.Checked = Val(inputtext) = 1
                    inputtext = LineInput(1)
                    ImportMEIDCheckBox.Checked = Val(inputtext) = 1
                    inputtext = LineInput(1)
                    PreviewCheckBox.Checked = Val(inputtext) = 1
                    inputtext = LineInput(1)
                    index = Val(inputtext)
                    ' Values other than 0 or 1 match no case, so the radio buttons keep their
                    ' current state; the other Select Case blocks below follow the same rule.
                    Select Case index
                        Case 0
                            Level1PaRadioButton.Checked = True
                        Case 1
                            Level10PaRadioButton.Checked = True
                    End Select
                    inputtext = LineInput(1)
                    index = Val(inputtext)
                    Select Case index
                        Case 0
                            Frequency1kHzRadioButton.Checked = True
                        Case 1
                            Frequency250HzRadioButton.Checked = True
                    End Select
                    inputtext = LineInput(1)
                    SelectiveCheckBox.Checked = Val(inputtext) = 1
                    inputtext = LineInput(1)
                    ' An index outside the list (other than -1) throws
                    ' ArgumentOutOfRangeException, which aborts the rest of the load.
                    EarComboBox.SelectedIndex = Val(inputtext)
                    inputtext = LineInput(1)
                    ' A NumericUpDown throws if the value falls outside its Minimum..Maximum
                    ' range, so saved values must fit the control limits or loading stops here.
                    LowerFreqUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    UpperFreqUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    PointCountUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    IgnoreHighestNumericUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    IgnoreLowestNumericUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    LRLimitCheckBox.Checked = Val(inputtext) = 1
                    inputtext = LineInput(1)
                    SLRLowerNumericUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    SLRUpperNumericUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    RLRLowerNumericUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    RLRUpperNumericUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    MOSLimitCheckBox.Checked = Val(inputtext) = 1
                    inputtext = LineInput(1)
                    ULMosNumericUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    DLMosNumericUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    index = Val(inputtext)
                    Select Case index
                        Case 0
                            AverageRadioButton.Checked = True
                        Case 1
                            MedianRadioButton.Checked = True
                    End Select
                    inputtext = LineInput(1)
                    MinLevelCheckBox.Checked = Val(inputtext) = 1
                    inputtext = LineInput(1)
                    MinLevelUpDown.Value = Val(inputtext)
                    ' Narrowband is checked first as the fallback; WidebandRadioButton.Checked is
                    ' then set from the second of the next two lines.
                    NarrowbandRadioButton.Checked = True
                    ' This line is consumed without being used, which keeps later fields aligned.
                    inputtext = LineInput(1)
                    inputtext = LineInput(1)
                    WidebandRadioButton.Checked = Val(inputtext) = 1
                    inputtext = LineInput(1)
                    index = Val(inputtext)
                    Select Case index
                        Case 0
                            PesqNBRadioButton.Checked = True
                        Case 1
                            PesqWBRadioButton.Checked = True
                        Case 2
                            PolqaSWBRadioButton.Checked = True
                        Case 3
                            PolqaNBRadioButton.Checked = True
                    End Select
                    inputtext = LineInput(1)
                    index = Val(inputtext)
                    Select Case index
                        Case 0
                            NoLRRadioButton.Checked = True
                        Case 1
                            LRSingleRadioButton.Checked = True
                        Case 2
                            LRAllRadioButton.Checked = True
                    End Select
                    inputtext = LineInput(1)
                    LRSignalNumericUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    ' The connection type is held until all three device lists are filled, so the
                    ' radio button is chosen only after its combo box has items.
                    CMWConnection = Val(inputtext)
                    'GPIB devices
                    CMWGPIBComboBox.Items.Clear()
                    inputtext = LineInput(1)
                    ' Each device list is stored as a count, then that many names, then the
                    ' selected index. For example, 2, name A, name B, 1 selects name B. With a
                    ' count of 0 or less, no names or index line are read, and the next line is
                    ' the LAN count.
                    c = Val(inputtext)
                    If c > 0 Then
                        For n = 0 To c - 1
                            inputtext = LineInput(1)
                            CMWGPIBComboBox.Items.Add(inputtext)
                        Next
                        inputtext = LineInput(1)
                        index = Val(inputtext)
                        CMWGPIBComboBox.SelectedIndex = index
                        ' The combo box and radio button are enabled only when entries exist; they
                        ' are not disabled here when the list is empty.
                        CMWGPIBComboBox.Enabled = True
                        CMWGPIBRadioButton.Enabled = True
                    End If
                    'LAN devices
                    CMWLANComboBox.Items.Clear()
                    inputtext = LineInput(1)
                    c = Val(inputtext)
                    If c > 0 Then
                        For n = 0 To c - 1
                            inputtext = LineInput(1)
                            CMWLANComboBox.Items.Add(inputtext)
                        Next
                        inputtext = LineInput(1)
                        index = Val(inputtext)
                        CMWLANComboBox.SelectedIndex = index
                        CMWLANComboBox.Enabled = True
                        CMWLANRadioButton.Enabled = True
                    End If
                    'USB devices
                    CMWUSBComboBox.Items.Clear()
                    inputtext = LineInput(1)
                    c = Val(inputtext)
                    If c > 0 Then
                        For n = 0 To c - 1
                            inputtext = LineInput(1)
                            CMWUSBComboBox.Items.Add(inputtext)
                        Next
                        inputtext = LineInput(1)
                        index = Val(inputtext)
                        CMWUSBComboBox.SelectedIndex = index
                        CMWUSBComboBox.Enabled = True
                        CMWUSBRadioButton.Enabled = True
                    End If
                    ' 0 = off, 1 = GPIB, 2 = LAN, 3 = USB; any other value leaves the current
                    ' radio selection unchanged.
                    Select Case CMWConnection
                        Case 0
                            CMWOffRadioButton.Checked = True
                        Case 1
                            CMWGPIBRadioButton.Checked = True
                        Case 2
                            CMWLANRadioButton.Checked = True
                        Case 3
                            CMWUSBRadioButton.Checked = True
                    End Select
                    inputtext = LineInput(1)
                    ' Unlike the Select Case fields, any value other than 1, including an empty
                    ' line, selects the sine burst.
                    If Val(inputtext) = 1 Then
                        CrosscorrelationRadioButton.Checked = True
                    Else
                        SineBurstRadioButton.Checked = True
                    End If
                    inputtext = LineInput(1)
                    DelaySignalComboBox.SelectedIndex = Val(inputtext)
                    ' Each of the arrays SignalLevel1, SignalLevel2, SpeedFactor,
                    ' CalculationLength and MinSN receives two lines, index 0 then index 1, with
                    ' all five read in that order.
                    For n = 0 To 1
                        inputtext = LineInput(1)
                        SignalLevel1(n) = Val(inputtext)
                    Next
                    For n = 0 To 1
                        inputtext = LineInput(1)
                        SignalLevel2(n) = Val(inputtext)
                    Next
                    For n = 0 To 1
                        inputtext = LineInput(1)
                        SpeedFactor(n) = Val(inputtext)
                    Next
                    For n = 0 To 1
                        inputtext = LineInput(1)
                        CalculationLength(n) = Val(inputtext)
                    Next
                    For n = 0 To 1
                        inputtext = LineInput(1)
                        MinSN(n) = Val(inputtext)
                    Next
                    inputtext = LineInput(1)
                    AllowZeroCheckBox.Checked = Val(inputtext) = 1
                    inputtext = LineInput(1)
                    BurstUplinkLevelUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    BurstDownlinkLevelUpDown.Value = Val(inputtext)
                    inputtext = LineInput(1)
                    AutoExportCheckBox.Checked = Val(inputtext) = 1
                    inputtext = LineInput(1)
                    ' As with the delay method, 1 selects the compatible format and any other
                    ' value selects all formats.
                    If Val(inputtext) = 1 Then
                        FormatCompatibleRadioButton.Checked = True
                    Else
                        FormatAllRadioButton.Checked = True
                    End If
                    inputtext = LineInput(1)
                    ' PreviewCheckBox was already set from an earlier line; this later assignment
                    ' decides its final state.
                    PreviewCheckBox.Checked = Val(inputtext) = 1
                End If
                ' The file is closed whether or not the header matched.
                FileClose(1)
            End If
        Catch ex As Exception
            ' FileClose with no arguments closes every file opened through FileOpen, so file
            ' number 1 is released even when the error happened partway through reading. The
            ' exception is not reported, and controls keep whatever values were assigned before
            ' it.
            FileClose()
        End Try
    End Sub

#End Region

End Class
