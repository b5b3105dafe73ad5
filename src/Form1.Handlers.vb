' Event handlers and helpers of the main form that find and connect a CMW instrument over GPIB,
' LAN or USB, load calibration files, edit the signal and result lists, run reference spectrum
' calibrations and start full tests. CMWSettings fills the three address combos from a VISA
' search. The combo and radio handlers store the chosen address in shared fields, then call
' CloseCMWInterface before OpenCMWInterface, which sets ConnectCMW and CMWConnectionType so later
' combo changes know whether to reconnect. Long jobs set ProgramMonitoring.Progress, MaxProgress
' and the status around their work, and the ProgMonitor handlers copy progress, status, errors and
' traces into the status strip. FullRun builds one result row, runs the uplink test and then the
' downlink test, and adds the row only when every direction it ran completed.
Imports System.Timers
Imports System.Threading
Imports System.IO.Ports
Imports PELLEVO.AcousticCheck.ProgramMonitoring
Imports System.Data.OleDb
Imports System.IO
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports System.Threading.Thread


Partial Public Class Form1
    Inherits System.Windows.Forms.Form



#Region "CMW Settings"

    ''' <summary>
    ''' Rebuilds the CMW choices from a fresh VISA search: GPIB entries whose IDN lacks "CMW" are
    ''' dropped, each address kind goes into its combo, and the stored GPIB, LAN and USB addresses
    ''' are selected again when found. When this changes a combo's selection, that combo's
    ''' SelectedIndexChanged handler runs and copies the choice into the shared address field.
    ''' </summary>
    Private Sub CMWSettings()
        Dim GPIBAddresses As String() = New String() {}
        Dim TCPIPAddresses As String() = New String() {}
        Dim USBAddresses As String() = New String() {}
        Dim IDNSList As String() = New String() {}
        Dim IDNSListLAN As String() = New String() {}
        Dim IDNSListUSB As String() = New String() {}
        Dim SelectedNumber As Boolean = False
        Dim SelectedStringLAN As Boolean = False
        Dim SelectedStringUSB As Boolean = False
        Dim i, j As Integer
        Dim ModifiedGPIBAddresses As String()
        Dim ModifiedIdNList As String()

        ' The link is closed before searching, but ConnectCMW is left as it was, so a later
        ' selection change of the connected type reopens the link through its combo handler.
        CMWInterface.Close()

        'Find available CMW instruments
        If CMWInterface.FindVISADevices(GPIBAddresses, TCPIPAddresses, USBAddresses, IDNSList, IDNSListLAN, IDNSListUSB) Then

            'Write lists with detected GPIB and TCPIP/LAN codes of CMWs to comboboxes
            CMWGPIBComboBox.Items.Clear()
            ' Only the GPIB and USB combos are cleared; the LAN combo keeps its hosts, including
            ' ones typed in through CMWLANEnterButton_Click.
            CMWUSBComboBox.Items.Clear()


            ' The filter runs only when every GPIB address has an IDN string at the same index,
            ' because it shortens both arrays together.
            If GPIBAddresses.Length > 0 And IDNSList.Length = GPIBAddresses.Length Then
                'First clear Addresses from non-CMW devices

                i = 0
                ' Each pass either drops entry i by copying all other entries into arrays one
                ' shorter, or keeps it and moves on. Example: addresses {5, 20, 7} with IDNs {CMW,
                ' other, CMW}: i=0 is kept, i=1 is dropped giving {5, 7}, i=1 now holds 7 and is
                ' kept, and the loop ends at length 2. When the last entry goes, ReDim with upper
                ' bound -1 leaves empty arrays.
                Do
                    If IDNSList(i).Contains("CMW") = False Then
                        ' An upper bound of Length - 2 gives arrays one element shorter than
                        ' before.
                        ReDim ModifiedGPIBAddresses(GPIBAddresses.Length - 1 - 1)
                        ReDim ModifiedIdNList(IDNSList.Length - 1 - 1)
                        'Remove specific array position

                        'assign all the data in range [0, locationToRemove-1] to the new array:
                        If i > 0 Then
                            For j = 0 To i - 1
                                ModifiedGPIBAddresses(j) = GPIBAddresses(j)
                                ModifiedIdNList(j) = IDNSList(j)
                            Next
                        End If

                        'assign all the data in range [locationToRemove+1, arr.Length-1] to the new array:
                        If i < GPIBAddresses.Length - 1 Then
                            ' Elements after i shift down one place, so index j of the new arrays
                            ' takes index j + 1 of the old ones.
                            For j = i To GPIBAddresses.Length - 1 - 1
                                ModifiedGPIBAddresses(j) = GPIBAddresses(j + 1)
                                ModifiedIdNList(j) = IDNSList(j + 1)
                            Next
                        End If
                        ' Assigning the shorter arrays back makes the Loop While test use the new
                        ' length.
                        GPIBAddresses = ModifiedGPIBAddresses
                        IDNSList = ModifiedIdNList

                    Else
                        ' Only a kept entry advances i; after a removal the same index is checked
                        ' again, since it now holds the next entry.
                        i = i + 1
                    End If
                Loop While i < GPIBAddresses.Length

            End If

            'First handle GPIB addresses
            For i = 0 To IDNSList.Length - 1
                ' Entries with a Nothing address or IDN are skipped and get no combo item.
                If GPIBAddresses(i) <> Nothing And IDNSList(i) <> Nothing Then
                    If IDNSList(i).Contains("CMW") Then
                        ' The item text is "GPIB0::" plus the address, "| " and the IDN, for
                        ' example "GPIB0::20| <IDN>"; CMWGPIBComboBox_SelectedIndexChanged reads
                        ' the number back from character 7 on.
                        CMWGPIBComboBox.Items.Add("GPIB0" & "::" & GPIBAddresses(i).ToString & "| " & IDNSList(i).ToString)
                        CMWGPIBRadioButton.Enabled = True
                    Else
                        ' Reached only for entries the filter above left in place; such an entry
                        ' disables the GPIB radio and, if GPIB was the chosen link, switches the
                        ' choice to Off.
                        CMWGPIBRadioButton.Enabled = False
                        If CMWGPIBRadioButton.Checked Then
                            CMWOffRadioButton.Checked = True
                        End If
                    End If
                End If
            Next

            ' The combo is only enabled here, so it keeps its earlier Enabled state when nothing
            ' was found.
            If CMWGPIBComboBox.Items.Count <> 0 Then
                CMWGPIBComboBox.Enabled = True
            End If


            'Next handle TCPIP/LAN addresses
            For i = 0 To IDNSListLAN.Length - 1
                If IDNSListLAN(i) <> Nothing And TCPIPAddresses(i) <> Nothing Then
                    If IDNSListLAN(i).Contains("CMW") Then
                        ' A VISA resource such as "TCPIP0::host::inst0::INSTR" splits on ':' into
                        ' "TCPIP0", "", "host" and so on, so element 2 is the host; only the host
                        ' goes into the combo, the same form a user types in
                        ' CMWLANEnterButton_Click.
                        CMWLANComboBox.Items.Add(TCPIPAddresses(i).Split(":"c)(2))
                        CMWLANRadioButton.Enabled = True
                    Else
                        CMWLANRadioButton.Enabled = False
                        If CMWLANRadioButton.Checked Then
                            CMWOffRadioButton.Checked = True
                        End If
                    End If
                End If
            Next

            If CMWLANComboBox.Items.Count <> 0 Then
                CMWLANComboBox.Enabled = True
            End If


            'Next handle USB addresses
            For i = 0 To IDNSListUSB.Length - 1
                If IDNSListUSB(i) <> Nothing And USBAddresses(i) <> Nothing Then
                    If IDNSListUSB(i).Contains("CMW") Then
                        ' USB items hold "<resource>| <IDN>"; CMWUSBComboBox_SelectedIndexChanged
                        ' cuts at the last '|' to get the resource back.
                        CMWUSBComboBox.Items.Add(USBAddresses(i) & "| " & IDNSListUSB(i))
                        CMWUSBRadioButton.Enabled = True
                    Else
                        CMWUSBRadioButton.Enabled = False
                        If CMWUSBRadioButton.Checked Then
                            CMWOffRadioButton.Checked = True
                        End If
                    End If
                End If
            Next

            If CMWUSBComboBox.Items.Count <> 0 Then
                CMWUSBComboBox.Enabled = True
            End If


            'Find current CMW GPIB Address in available Addresses
            If CMWGPIBAddress > -1 Then
                ' The GPIB combo was filled in the order of the filtered GPIBAddresses, so the
                ' array index i is used as the combo index.
                For i = 0 To GPIBAddresses.Length - 1
                    If GPIBAddresses(i) = CMWGPIBAddress Then
                        CMWGPIBComboBox.SelectedIndex = i
                        SelectedNumber = True
                    End If
                Next

                'If number is not recognized, select first available address
                If SelectedNumber = False And GPIBAddresses.Length = 1 Then
                    CMWGPIBComboBox.SelectedIndex = 0
                End If
            End If


            'Find current CMW TCPIP Address in available Addresses
            If CMWTCPIPAddress.Length > 0 Then
                ' The combo holds hosts, also ones entered by hand, so the host is selected as an
                ' item, not by the array index.
                For i = 0 To TCPIPAddresses.Length - 1
                    If TCPIPAddresses(i).Split(":"c)(2) = CMWTCPIPAddress Then
                        CMWLANComboBox.SelectedItem = CMWTCPIPAddress
                        SelectedStringLAN = True
                    End If
                Next

                'If TCPIP Address is not found, choose first available address
                If SelectedStringLAN = False And TCPIPAddresses.Length = 1 Then
                    ' With exactly one LAN device and no match, its host is selected, and
                    ' CMWLANComboBox_SelectedIndexChanged then replaces CMWTCPIPAddress with it.
                    CMWLANComboBox.SelectedItem = TCPIPAddresses(0).Split(":"c)(2)
                End If
            End If


            'Find current CMW USB Address in available Addresses
            If CMWUSBAddress.Length > 0 Then
                ' The array index i is used as the combo index, following the order in which the
                ' USB items were added.
                For i = 0 To USBAddresses.Length - 1
                    If USBAddresses(i) = CMWUSBAddress Then
                        CMWUSBComboBox.SelectedIndex = i
                        SelectedStringUSB = True
                    End If
                Next

                'If USB Address is not found, choose first available address
                If SelectedStringUSB = False And USBAddresses.Length = 1 Then
                    CMWUSBComboBox.SelectedIndex = 0
                End If
            End If
        Else
            ' Reached when FindVISADevices returns False: the user is told, the link is marked
            ' unconnected and Off is chosen.
            MessageBox.Show("No CMW devices found.", "CMW remote control", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ConnectCMW = False
            CMWOffRadioButton.Checked = True
            CMWToolStripStatusLabel.Text = "CMW: NC"
        End If
    End Sub

    ''' <summary>
    ''' Marks the link as closed everywhere it is shown or tracked: the interface, ConnectCMW, the
    ''' status label and the ID box. Each handler here that calls OpenCMWInterface calls this first,
    ''' so opening starts from a closed interface.
    ''' </summary>
    Private Sub CloseCMWInterface()
        CMWInterface.Close()
        ConnectCMW = False
        CMWToolStripStatusLabel.Text = "CMW: NC"
        CMWIDTextBox.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Opens the link named by ConnectionType ("GPIB", "TCPIP" or "USB") with the matching stored
    ''' address field, so the caller must set CMWGPIBAddress, CMWTCPIPAddress or CMWUSBAddress
    ''' first. On success the instrument's *IDN? reply fills the ID box, and ConnectCMW and
    ''' CMWConnectionType are set, which the combo handlers check before reconnecting. On failure a
    ''' warning is shown and Off is chosen.
    ''' </summary>
    Private Sub OpenCMWInterface(ByVal ConnectionType As String)
        Try
            Select Case ConnectionType
                Case "GPIB"
                    ' The status label changes only when Open returns True; the IsOpen check below
                    ' decides the outcome.
                    If CMWInterface.Open(CMWGPIBAddress) = True Then
                        CMWToolStripStatusLabel.Text = "CMW: GPIB"
                    End If
                Case "TCPIP"
                    If CMWInterface.Open(CMWTCPIPAddress, False) = True Then
                        CMWToolStripStatusLabel.Text = "CMW: LAN"
                    End If
                Case "USB"
                    If CMWInterface.Open(CMWUSBAddress, True) = True Then
                        CMWToolStripStatusLabel.Text = "CMW: USB"
                    End If

            End Select

            ' Checking IsOpen rather than the Open results also covers a ConnectionType that
            ' matches no case, since the caller closed the interface beforehand.
            If Not CMWInterface.IsOpen Then
                MessageBox.Show("Specified CMW connection could not be established." & vbNewLine &
                                "In case of TCP/IP (LAN) connection," & vbNewLine &
                                "please check the current IP address on the CMW!",
                                Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                ' Choosing Off keeps the radio buttons in line with the closed link.
                CMWOffRadioButton.Checked = True
                ConnectCMW = False
                CMWToolStripStatusLabel.Text = "CMW: NC"
            Else
                CMWIDTextBox.Text = CMWInterface.Query("*IDN?")
                ConnectCMW = True
                CMWConnectionType = ConnectionType

            End If

        Catch ex As Exception
            ' Errors go to the caller; CMWLANEnterButton_Click shows them in a message box.
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Fills MEIDTextBox with the ID of the registered mobile, read only when the interface is open
    ''' and CMWRemote reports the instrument present. In every other case the box is set to an empty
    ''' string, which clears an earlier MEID. FullRun calls this before it copies the MEID into the
    ''' result row.
    ''' </summary>
    Private Sub GetMobileIdFromCMW()
        Dim MobileId As String = String.Empty

        If CMWInterface.IsOpen = True AndAlso CMWRemote.IsPresent Then
            ' The interface timeout is set to 1000 before the queries and keeps that value
            ' afterwards.
            CMWInterface.Timeout = 1000
            Dim Ran As RANDescription = CMWRemote.GetRAN

            If CMWRemote.MobileIsRegistered(Ran) = True Then
                MobileId = CMWRemote.GetMobileID(Ran)
                ' The ID comes in double quotes: for a reply of 123456 in quotes, the leading
                ' quote is cut, leaving 123456 with a trailing quote, and Remove from the last
                ' quote leaves 123456.
                If MobileId.StartsWith("""") Then
                    MobileId = MobileId.Substring(1)
                End If
                MobileId = MobileId.Remove(MobileId.LastIndexOf(""""c))

            End If
        End If

        MEIDTextBox.Text = MobileId
    End Sub

#End Region

    ''' <summary>
    ''' Resets the position of the summary page at the end of the printing of a report
    ''' </summary>
    Private Sub RPT_EndPrint() Handles RPT.EndPrint
        ' Both counters go back to zero so the next print starts again from the beginning.
        CurrentPosition = 0
        CurrentRowIndex = 0
    End Sub


#Region "Calibration handling"

    ''' <summary>
    ''' Starts microphone calibration
    ''' </summary>
    Private Sub MicCalibrationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MicCalibrationButton.Click
        ' The error label is cleared first, so it shows only errors raised by this calibration.
        ' The bar is zeroed afterwards for the next job, and mouth calibration becomes available
        ' once a microphone calibration has run.
        Call ResetErrorLabel()
        Call MicCalibration()
        Call ResetProgressBar()
        MouthCalibrationButton.Enabled = True

    End Sub

    ''' <summary>
    ''' Starts mouth calibration
    ''' </summary>
    Private Sub MouthCalibrationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MouthCalibrationButton.Click
        ' Same order as the microphone calibration; this one enables no other button.
        Call ResetErrorLabel()
        Call MouthCalibration()
        Call ResetProgressBar()
    End Sub

    ''' <summary>
    ''' Starts ear calibration
    ''' </summary>
    Private Sub EarCalibrationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarCalibrationButton.Click
        ' EarComboBox_SelectedIndexChanged enables this button once an ear is chosen.
        Call ResetErrorLabel()
        Call EarCalibration()
        Call ResetProgressBar()
    End Sub

    ''' <summary>
    ''' Loads microphone calibration file
    ''' </summary>
    Private Sub OpenMicFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenMicFileButton.Click
        ' All three calibration dialogs share OpenFileDialog1 and CalibDir, so each opens in the
        ' folder of the last calibration file loaded.
        With OpenFileDialog1
            .Title = "Microphone calibration file"
            .Filter = "Microphone calibration files (*.icl)|*.icl"
            .InitialDirectory = CalibDir
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                MicCalFileTextBox.Text = .FileName
                ' ReadCalibration stores the value in _CalibrationDevice(ProcessID.MIC), which the
                ' next line reads.
                Call ReadCalibration(MicCalFileTextBox.Text, ProcessID.MIC)
                ' Shown as 1000 * 10^((CalValue + 93.98) / 20) mV/Pa; for CalValue = -120 this is
                ' 1000 * 10^(-1.301) = 50.00 mV/Pa.
                MicCalValueTextBox.Text = (1000 * 10 ^ ((_CalibrationDevice(ProcessID.MIC).CalValue + 93.98) / 20)).ToString("0.00") & " mV/Pa"
                ' A loaded microphone file enables mouth calibration, just as a microphone
                ' calibration run does.
                MouthCalibrationButton.Enabled = True
                CalibDir = Path.GetDirectoryName(.FileName)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Loads ear calibration file
    ''' </summary>
    Private Sub OpenEarFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenEarFileButton.Click
        With OpenFileDialog1
            .Title = "Art. ear calibration file"
            .Filter = "Ear calibration files (*.icl)|*.icl"
            .InitialDirectory = CalibDir
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                EarCalFileTextBox.Text = .FileName
                Call ReadCalibration(EarCalFileTextBox.Text, ProcessID.EAR)
                ' Same conversion as for the microphone: CalValue = -100 gives 1000 * 10^(-0.301)
                ' = 500.00 mV/Pa.
                EarCalValueTextBox.Text = (1000 * 10 ^ ((_CalibrationDevice(ProcessID.EAR).CalValue + 93.98) / 20)).ToString("0.00") & " mV/Pa"
                CalibDir = Path.GetDirectoryName(.FileName)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads mouth calibration file
    ''' </summary>
    Private Sub OpenMouthFileButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenMouthFileButton1.Click
        With OpenFileDialog1
            .Title = "Mouth calibration file"
            .Filter = "Mouth calibration files (*.ocl)|*.ocl"
            .InitialDirectory = CalibDir
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                MouthCalFileTextBox.Text = .FileName
                Call ReadCalibration(MouthCalFileTextBox.Text, ProcessID.MOUTH)
                ' The mouth value is shown as stored, with at most two decimals and no conversion.
                MouthCalValueTextBox.Text = _CalibrationDevice(ProcessID.MOUTH).CalValue.ToString("#.##") & " dBV for 20 uPa"
                CalibDir = Path.GetDirectoryName(.FileName)
            End If
        End With
    End Sub

#End Region


#Region "Diagnostic reference signal data handling"

    ''' <summary>
    ''' Send and spectrum calibrate decoder reference signal
    ''' </summary>
    Private Sub DecoderCalEnterButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DecoderCalEnterButton2.Click
        ' The button handlers in this region forward to their worker routines; the signal list
        ' handlers also keep the ignore limits in line with the number of signals.
        DecoderCalEnter()
    End Sub


    ''' <summary>
    ''' Browse and send decoder reference signal
    ''' </summary>
    Private Sub DecoderCalBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DecoderCalBrowseButton.Click
        DecoderCalBrowse()

    End Sub

    ''' <summary>
    ''' Play back and record encoder reference signal
    ''' </summary>
    Private Sub EncoderCalEnterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EncoderCalEnterButton.Click
        EncoderCalEnter()

    End Sub

    ''' <summary>
    ''' Browse and play back encoder reference signal
    ''' </summary>
    Private Sub EncoderCalBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EncoderCalBrowseButton.Click
        EncoderCalBrowse()

    End Sub

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click, AddSignalToolStripMenuItem.Click
        AddSignal()

        ' The ignore counts range from 0 to one less than the number of signals, for example up to
        ' 3 with 4 signals; CheckIgnoreSettings runs after the limits are updated.
        IgnoreHighestNumericUpDown.Maximum = SignalList.Rows.Count - 1
        IgnoreLowestNumericUpDown.Maximum = SignalList.Rows.Count - 1

        CheckIgnoreSettings()

    End Sub

    Private Sub EditButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditButton.Click, EditMarkedSignalToolStripMenuItem.Click
        ' An empty list has no current row to edit, so the handler returns.
        If SignalList.Rows.Count = 0 Then Exit Sub
        EditSignal(SignalDataGrid.CurrentRowIndex)

    End Sub

    Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click, RemoveMarkedSignalToolStripMenuItem.Click
        ' An empty list has no current row to delete, so the handler returns.
        If SignalList.Rows.Count = 0 Then Exit Sub
        DeleteSignal(SignalDataGrid.CurrentRowIndex)

        ' With no signals left, Count - 1 would be -1, so the limits are left as they are.
        If SignalList.Rows.Count > 0 Then
            ' Each value is brought down to the new top before the maximum is lowered. For
            ' example, after one of 4 signals is removed, a value of 3 becomes 2 and both maxima
            ' become 2.
            If IgnoreHighestNumericUpDown.Value > SignalList.Rows.Count - 1 Then
                IgnoreHighestNumericUpDown.Value = SignalList.Rows.Count - 1
            End If

            If IgnoreLowestNumericUpDown.Value > SignalList.Rows.Count - 1 Then
                IgnoreLowestNumericUpDown.Value = SignalList.Rows.Count - 1
            End If

            IgnoreHighestNumericUpDown.Maximum = SignalList.Rows.Count - 1
            IgnoreLowestNumericUpDown.Maximum = SignalList.Rows.Count - 1
        End If

        CheckIgnoreSettings()

    End Sub

    Private Sub UpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpButton.Click, MoveMarkedSignalUpToolStripMenuItem.Click
        ' Moves the current signal one row up, identified by the value in its first column. The
        ' cursor then goes one row higher so the selection follows the moved signal.
        Dim i As Integer
        ' Index 0 is already at the top and -1 means there is no current row, so neither can move
        ' up.
        If SignalDataGrid.CurrentRowIndex < 1 Then Exit Sub

        'Get the current position in the DataGrid
        i = SignalDataGrid.CurrentRowIndex

        'Move up the signal
        MoveUp(SignalDataGrid.Item(SignalDataGrid.CurrentRowIndex, 0))

        'Set the current position to the position above
        SignalDataGrid.CurrentRowIndex = i - 1
    End Sub

    Private Sub DownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownButton.Click, MoveMarkedSignalDownToolStripMenuItem.Click
        Dim i As Integer
        ' Returns when there is no current row (-1) or the current row is the last one, at index
        ' Count - 1.
        If SignalDataGrid.CurrentRowIndex < 0 Or SignalDataGrid.CurrentRowIndex >= SignalList.Rows.Count - 1 Then Exit Sub

        'Get the current position in the DataGrid
        i = SignalDataGrid.CurrentRowIndex

        'Move down the signal
        MoveDown(SignalDataGrid.Item(SignalDataGrid.CurrentRowIndex, 0))

        'Set the current position to the position below
        SignalDataGrid.CurrentRowIndex = i + 1
    End Sub


    ''' <summary>
    ''' Removes selected or all signals, or loads a signal list, then fits the limits to the new count
    ''' </summary>
    Private Sub SignalListMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveSelectedSignalsToolStripMenuItem.Click, RemoveAllSignalsToolStripMenuItem.Click, LoadSignalListToolStripMenuItem.Click
        ' One handler serves three menu items, and sender picks the action. After any of them,
        ' SetSignalCountLimits and CheckIgnoreSettings fit the ignore limits to the new number of
        ' signals.
        If sender Is RemoveSelectedSignalsToolStripMenuItem Then ClearSelectedSignals()
        If sender Is RemoveAllSignalsToolStripMenuItem Then ClearAllSignals()
        If sender Is LoadSignalListToolStripMenuItem Then LoadSignalList()
        SetSignalCountLimits()
        CheckIgnoreSettings()
    End Sub

    Private Sub SaveSignalListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSignalListToolStripMenuItem.Click
        SaveSignalList()
    End Sub

    ''' <summary>
    ''' Runs the result list's menu items and the export buttons
    ''' </summary>
    Private Sub ResultsMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearMarkedResultToolStripMenuItem.Click, ClearSelectedResultsToolStripMenuItem.Click, ClearAllResultsToolStripMenuItem.Click, SaveResultsToolStripMenuItem.Click, LoadResultsToolStripMenuItem.Click, ExportAllButton.Click, ExportAllResultsToolStripMenuItem.Click, ExportSelectedButton.Click, ExportSelectedResultsToolStripMenuItem.Click, ReportAllResultsToolStripMenuItem.Click, ReportSelectedResultsToolStripMenuItem.Click
        ' Each If compares sender with one control, so only the clicked item's action runs.
        ' Clearing the marked result needs at least one result row, and ExportResults gets True
        ' for all results and False for the selected ones.
        If sender Is ClearMarkedResultToolStripMenuItem And ResultList.Rows.Count > 0 Then ClearMarkedResult()
        If sender Is ClearSelectedResultsToolStripMenuItem Then ClearSelectedResults()
        If sender Is ClearAllResultsToolStripMenuItem Then ClearAllResults()
        If sender Is SaveResultsToolStripMenuItem Then SaveResults()
        If sender Is LoadResultsToolStripMenuItem Then LoadResults()
        If sender Is ExportAllButton Or sender Is ExportAllResultsToolStripMenuItem Then ExportResults(True)
        If sender Is ExportSelectedButton Or sender Is ExportSelectedResultsToolStripMenuItem Then ExportResults(False)
        If sender Is ReportAllResultsToolStripMenuItem Then ReportAll()
        If sender Is ReportSelectedResultsToolStripMenuItem Then ReportSelected()
    End Sub

    ''' <summary>
    ''' Sets or clears "Select" of every signal or every result
    ''' </summary>
    Private Sub SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click, DeselectAllToolStripMenuItem.Click, SelectAllToolStripMenuItem1.Click, DeselectAllToolStripMenuItem1.Click
        ' Results are the default table; only the two items without the 1 suffix work on the
        ' signal list. Each row's Select becomes True for the select-all items and False for the
        ' deselect items.
        Dim Table As DataTable = ResultList
        If sender Is SelectAllToolStripMenuItem Or sender Is DeselectAllToolStripMenuItem Then Table = SignalList
        For Each Row As DataRow In Table.Rows
            Row("Select") = (sender Is SelectAllToolStripMenuItem Or sender Is SelectAllToolStripMenuItem1)
        Next
    End Sub

    Private Sub SignalDataGrid_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignalDataGrid.CurrentCellChanged
        'Protect against not enabling the Up and Down buttons when necessary

        UpButton.Enabled = SignalDataGrid.CurrentRowIndex > 0
        ' Up is enabled only below the top row, and Down only above the last row; with an empty
        ' list Count - 1 is -1, so Down stays off.
        DownButton.Enabled = SignalDataGrid.CurrentRowIndex < SignalList.Rows.Count - 1
    End Sub


#End Region


#Region "Control handlers"

    ''' <summary>
    ''' Asks for a text with Form2; Text gets the entry only on OK
    ''' </summary>
    Private Function EnterText(ByVal Caption As String, ByRef Text As String) As Boolean
        ' Form2 is disposed when the Using block ends, also on an exception. The result is set by
        ' assigning to the function name, and Text, passed ByRef, is replaced only on OK, so
        ' Cancel leaves the caller's variable unchanged.
        Using Entry As New Form2
            Entry.Text = Caption
            Entry.Textstring = Text
            EnterText = (Entry.ShowDialog() = Windows.Forms.DialogResult.OK)
            If EnterText Then Text = Entry.Textstring
        End Using
    End Function

    ''' <summary>
    ''' Changes the operator name
    ''' </summary>
    Private Sub OperatorEditButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperatorEditButton.Click
        Dim Name As String = OperatorTextBox.Text
        ' Cancel keeps the old operator name, since Name then holds the text as it was read.
        If EnterText("Operator", Name) Then OperatorTextBox.Text = Name
    End Sub

    ''' <summary>
    ''' Changes manufacturer, model and MEID of the device under test; a Cancel keeps all three
    ''' </summary>
    Private Sub DeviceEditButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeviceEditButton.Click
        Dim Boxes() As TextBox = {ManufacturerTextBox, ModelTextBox, MEIDTextBox}
        Dim Values() As String = {ManufacturerTextBox.Text, ModelTextBox.Text, MEIDTextBox.Text}
        Dim Captions() As String = {"Manufacturer", "Model", "MEID"}
        ' Asks for the three values one after another, each dialog starting with the current text.
        ' A Cancel at any step leaves the routine before any box is written, so entries already
        ' made in the same round are dropped too.
        For Index As Integer = 0 To 2
            If Not EnterText(Captions(Index), Values(Index)) Then Exit Sub
        Next
        ' Written back only after all three dialogs ended with OK.
        For Index As Integer = 0 To 2
            Boxes(Index).Text = Values(Index)
        Next
    End Sub

    Private Sub DUTClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DUTClearButton.Click
        ' The next FullRun copies whatever these boxes then hold into its result row.
        ManufacturerTextBox.Text = String.Empty
        ModelTextBox.Text = String.Empty
        MEIDTextBox.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Shows the settings of the chosen delay test signal
    ''' </summary>
    Private Sub DelaySignalComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelaySignalComboBox.SelectedIndexChanged
        ' SelectedIndex is -1 when no signal is chosen, and nothing is shown then. The five arrays
        ' share the combo position as their index, and setting Value outside a box's Minimum to
        ' Maximum range throws, so the stored values must lie in those ranges.
        Dim Index As Integer = DelaySignalComboBox.SelectedIndex
        If Index < 0 Then Exit Sub
        ' Each box writes its own value back to the same slot, so the others stay as they are.
        CCUplinkLevelUpDown.Value = SignalLevel1(Index)
        CCDownlinkLevelUpDown.Value = SignalLevel2(Index)
        SpeedFactorUpDown.Value = SpeedFactor(Index)
        LengthUpDown.Value = CalculationLength(Index)
        MinSNUpDown.Value = MinSN(Index)
    End Sub

    ''' <summary>
    ''' Keeps a changed delay setting for the chosen delay test signal
    ''' </summary>
    Private Sub DelaySetting_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCUplinkLevelUpDown.ValueChanged, CCDownlinkLevelUpDown.ValueChanged, SpeedFactorUpDown.ValueChanged, LengthUpDown.ValueChanged, MinSNUpDown.ValueChanged
        ' One handler serves all five boxes: sender decides which array slot of the chosen signal
        ' gets the value, and with no signal chosen the change is not stored.
        Dim Index As Integer = DelaySignalComboBox.SelectedIndex
        If Index < 0 Then Exit Sub
        If sender Is CCUplinkLevelUpDown Then SignalLevel1(Index) = CCUplinkLevelUpDown.Value
        If sender Is CCDownlinkLevelUpDown Then SignalLevel2(Index) = CCDownlinkLevelUpDown.Value
        If sender Is SpeedFactorUpDown Then SpeedFactor(Index) = SpeedFactorUpDown.Value
        If sender Is LengthUpDown Then CalculationLength(Index) = LengthUpDown.Value
        If sender Is MinSNUpDown Then MinSN(Index) = MinSNUpDown.Value
    End Sub


    Private Sub EarComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EarComboBox.SelectedIndexChanged
        ' Choosing an ear enables the ear calibration and file buttons; nothing here disables them
        ' again.
        If EarComboBox.SelectedIndex >= 0 Then
            EarCalibrationButton.Enabled = True
            OpenEarFileButton.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Changes error label color back to default green
    ''' </summary>
    Private Sub ResetErrorLabel()
        ' Called before each job so the label shows only that job's errors.
        ErrorToolStripStatusLabel.Text = "No error"
        ErrorToolStripStatusLabel.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Changes error label color to red and writes error message
    ''' </summary>
    ''' <param name="ErrorString">Error message</param>
    Private Sub ProgMonitor_ErrorChanged(ByVal ErrorString As String) Handles ProgMonitor.ErrorChanged
        ErrorToolStripStatusLabel.Text = ErrorString
        ErrorToolStripStatusLabel.BackColor = Color.LightCoral
    End Sub

    ''' <summary>
    ''' Changes progress bar value based on program monitoring class property
    ''' </summary>
    ''' <param name="State">Progress bar value</param>
    Private Sub ProgMonitor_ProgressBarStateChanged(ByVal State As Double) Handles ProgMonitor.ProgressBarStateChanged
        ' Values above 100 are ignored and leave the bar where it is. Math.Round rounds halves to
        ' even, so 42.5 shows 42 and 43.5 shows 44.
        If State <= 100 Then
            ToolStripProgressBar1.Value = Math.Round(State)
        End If
    End Sub


    ''' <summary>
    ''' Reset progress bar value in program monitoring class and main window
    ''' </summary>
    Private Sub ResetProgressBar()
        ' Resets both the bar and ProgramMonitoring.Progress, so the next job's progress counts
        ' from zero.
        ToolStripProgressBar1.Value = 0
        ProgramMonitoring.Progress = 0
    End Sub

    ''' <summary>
    ''' Change status label text based on program monitoring class property
    ''' </summary>
    ''' <param name="StatusString">Text string to write</param>
    Private Sub ProgMonitor_StatusChanged(ByVal StatusString As String) Handles ProgMonitor.StatusChanged
        StatusToolStripStatusLabel.Text = StatusString
    End Sub

    ''' <summary>
    ''' Appends the latest trace to the dropdown menu, removes oldest command if dropdown has more than 10 entries
    ''' </summary>
    ''' <param name="TraceString">Trace string</param>
    Private Sub ProgMonitor_TraceAppended(ByVal TraceString As String) Handles ProgMonitor.TraceAppended
        TraceToolStripDropDownButton.DropDownItems.Add(TraceString)
        ' Keeps at most 10 entries: the 11th addition removes index 0, the oldest trace.
        If TraceToolStripDropDownButton.DropDownItems.Count > 10 Then
            TraceToolStripDropDownButton.DropDownItems.RemoveAt(0)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Adds a LAN host typed into Form2 to the LAN combo and connects to it. The link is closed
    ''' first, so a Cancel leaves no link open. Errors from OpenCMWInterface end in an error box,
    ''' and the dialog is disposed on both paths.
    ''' </summary>
    Private Sub CMWLANEnterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMWLANEnterButton.Click
        Dim Entry As Form2

        Try
            CloseCMWInterface()

            'Open Form2 to enter the IP address
            Entry = New Form2()
            Entry.Text = "enter IP address"
            Entry.Textstring = ""

            If Entry.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The host is appended and selected as the last item. The selection runs
                ' CMWLANComboBox_SelectedIndexChanged, which only stores the host, because
                ' ConnectCMW is False after CloseCMWInterface.
                CMWLANComboBox.Items.Add(Entry.Textstring)
                CMWLANRadioButton.Enabled = True
                CMWLANComboBox.Enabled = True
                CMWLANComboBox.SelectedIndex = CMWLANComboBox.Items.Count - 1


                ' Set again right before opening, so OpenCMWInterface uses exactly the typed text.
                CMWTCPIPAddress = Entry.Textstring
                Call OpenCMWInterface("TCPIP")

                If CMWInterface.IsOpen Then
                    ' With event handling off, checking the LAN radio neither closes nor reopens
                    ' the link that was just opened; the flag is set back right after.
                    CMWRadioButtonEventHandling = False
                    CMWLANRadioButton.Checked = True
                    CMWRadioButtonEventHandling = True
                End If

            End If

            Entry.Close()
            Entry.Dispose()
            Entry = Nothing

        Catch ex As Exception
            If Entry IsNot Nothing Then Entry.Dispose()
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The radio handlers act only while CMWRadioButtonEventHandling is True. Each one closes the
    ''' link on any change of its button, and the button that became checked opens its own
    ''' connection type with the address stored from its combo.
    ''' </summary>
    Private Sub CMWGPIBRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMWGPIBRadioButton.CheckedChanged
        If CMWRadioButtonEventHandling = True Then

            CloseCMWInterface()

            If CMWGPIBRadioButton.Checked Then
                OpenCMWInterface("GPIB")
            End If
        End If
    End Sub

    Private Sub CMWLANRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMWLANRadioButton.CheckedChanged
        If CMWRadioButtonEventHandling Then

            CloseCMWInterface()

            If CMWLANRadioButton.Checked Then
                ' With no host chosen there is nothing to connect to: the link stays closed and a
                ' warning is shown, while the LAN radio stays checked.
                If Not CMWLANComboBox.SelectedItem Is Nothing Then
                    CMWTCPIPAddress = CMWLANComboBox.SelectedItem
                    Call OpenCMWInterface("TCPIP")
                Else
                    MessageBox.Show("No CMW selected!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Sub

    Private Sub CMWUSBRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMWUSBRadioButton.CheckedChanged
        If CMWRadioButtonEventHandling Then

            CloseCMWInterface()

            If CMWUSBRadioButton.Checked Then
                OpenCMWInterface("USB")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs downlink reference spectrum calibration for the signal list, building each path from
    ''' the row's FolderPath and Name plus ".wav". A signal listed in several rows is calibrated
    ''' once, because ProcessedSignals remembers each finished path: rows A, B, A calibrate A and B.
    ''' The progress maximum allows 6 units per row.
    ''' </summary>
    Private Sub DownlinkReferenceListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownlinkReferenceListButton.Click
        Dim CurSignal As String
        Dim ProcessedSignals As String() = New String() {}
        Dim i As Integer

        Call ResetErrorLabel()

        ProgramMonitoring.Progress = 0

        ProgramMonitoring.WriteStatus(CompletionCode.Running)

        ' An empty list gives an error box, but the bar and status are still reset below.
        If XMLData.Tables("Signal").Rows.Count > 0 Then
            ProgramMonitoring.MaxProgress = 6 * XMLData.Tables("Signal").Rows.Count

            For i = 0 To XMLData.Tables("Signal").Rows.Count - 1

                CurSignal = XMLData.Tables("Signal").Rows(i)("FolderPath") & "\" & XMLData.Tables("Signal").Rows(i)("Name")

                If Not IsContained(CurSignal, ProcessedSignals) Then
                    Call DownlinkReferenceSpectrumCalibration(CurSignal & ".wav")
                    ' ReDim Preserve grows the array by one and keeps its contents, and the new
                    ' last slot gets the path; for example, length 2 becomes 3 with the path at
                    ' index 2.
                    ReDim Preserve ProcessedSignals(ProcessedSignals.Length)
                    ProcessedSignals(ProcessedSignals.Length - 1) = CurSignal
                End If
            Next
        Else
            MessageBox.Show("Signal list is empty.", "DL Ref. Spec. Cal.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ResetProgressBar()

        ProgramMonitoring.WriteStatus(CompletionCode.Idle)
    End Sub

    ''' <summary>
    ''' Calibrates the wave files picked in the dialog; FileNames lists each chosen file, and Cancel
    ''' calibrates nothing. The progress maximum is fixed at 6 units, and SignalDir becomes the
    ''' folder of the first picked file.
    ''' </summary>
    Private Sub DownlinkReferenceSelectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownlinkReferenceSelectButton.Click
        Dim StrArray As String()
        Dim CurSignal As String
        Dim ProcessedSignals As String() = New String() {}

        Call ResetErrorLabel()

        ProgramMonitoring.Progress = 0

        ProgramMonitoring.MaxProgress = 6

        ProgramMonitoring.WriteStatus(CompletionCode.Running)

        With OpenFileDialog1
            .Title = "Speech signal"
            .Filter = "Wave files (*.wav)|*.wav"
            .InitialDirectory = SignalDir
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                StrArray = .FileNames

                For Each CurSignal In StrArray
                    If Not IsContained(CurSignal, ProcessedSignals) Then
                        Call DownlinkReferenceSpectrumCalibration(CurSignal)
                        ReDim Preserve ProcessedSignals(ProcessedSignals.Length)
                        ProcessedSignals(ProcessedSignals.Length - 1) = CurSignal
                    End If
                Next

                SignalDir = Path.GetDirectoryName(StrArray(0))
            End If
        End With

        ResetProgressBar()

        ProgramMonitoring.WriteStatus(CompletionCode.Idle)

    End Sub

    ''' <summary>
    ''' Calibrates every wave file in ProgramMonitoring.WorkingDir except those whose name without
    ''' extension ends in "_eq". For example, "speech.wav" is calibrated, while "speech_eq.wav" is
    ''' skipped because cutting at the last '.' leaves "speech_eq". If no files are found, the loop
    ''' does nothing and no message is shown.
    ''' </summary>
    Private Sub DownlinkReferenceAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownlinkReferenceAllButton.Click
        Dim SignalsToCal As String() = New String() {}
        Dim CurSignal As String
        Dim StrArray As String()
        Dim ProcessedSignals As String() = New String() {}

        Call ResetErrorLabel()

        ProgramMonitoring.Progress = 0

        ProgramMonitoring.WriteStatus(CompletionCode.Running)

        'Get all file in the working directory
        StrArray = System.IO.Directory.GetFiles(ProgramMonitoring.WorkingDir, "*.wav")

        'Only add original wav files to the array, not those generated during the enchancement process
        For Each CurSignal In StrArray

            If Not CurSignal.Remove(CurSignal.LastIndexOf("."c)).EndsWith("_eq") Then
                ReDim Preserve SignalsToCal(SignalsToCal.Length)
                SignalsToCal(SignalsToCal.Length - 1) = CurSignal
            End If
        Next

        ' 6 units per file, so 5 files give a maximum of 30.
        ProgramMonitoring.MaxProgress = 6 * SignalsToCal.Length

        For Each CurSignal In SignalsToCal
            If Not IsContained(CurSignal, ProcessedSignals) Then
                Call DownlinkReferenceSpectrumCalibration(CurSignal)
                ReDim Preserve ProcessedSignals(ProcessedSignals.Length)
                ProcessedSignals(ProcessedSignals.Length - 1) = CurSignal
            End If
        Next

        ResetProgressBar()

        ProgramMonitoring.WriteStatus(CompletionCode.Idle)
    End Sub

    ''' <summary>
    ''' Uplink counterpart of DownlinkReferenceListButton_Click, with the same path building and
    ''' duplicate check. The reference microphone prompt comes before the loop, and Cancel skips
    ''' every signal, while progress and status are still reset afterwards.
    ''' </summary>
    Private Sub UplinkReferenceListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UplinkReferenceListButton.Click
        Dim CurSignal As String
        Dim ProcessedSignals As String() = New String() {}
        Dim i As Integer

        Call ResetErrorLabel()

        ProgramMonitoring.Progress = 0

        ProgramMonitoring.WriteStatus(CompletionCode.Running)

        If XMLData.Tables("Signal").Rows.Count > 0 Then
            ProgramMonitoring.MaxProgress = 6 * XMLData.Tables("Signal").Rows.Count

            ' Prompts before playback so the reference microphone is in place for every signal in
            ' the loop; Cancel calibrates nothing.
            If MessageBox.Show("Place calibrated reference microphone at MRP", "UL Ref. Spec. Cal.", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then

                For i = 0 To XMLData.Tables("Signal").Rows.Count - 1

                    CurSignal = XMLData.Tables("Signal").Rows(i)("FolderPath") & "\" & XMLData.Tables("Signal").Rows(i)("Name")

                    If Not IsContained(CurSignal, ProcessedSignals) Then
                        Call UplinkReferenceSpectrumCalibration(CurSignal & ".wav")
                        ReDim Preserve ProcessedSignals(ProcessedSignals.Length)
                        ProcessedSignals(ProcessedSignals.Length - 1) = CurSignal
                    End If
                Next
            End If
        Else
            MessageBox.Show("Signal list is empty.", "DL Ref. Spec. Cal.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ResetProgressBar()

        ProgramMonitoring.WriteStatus(CompletionCode.Idle)
    End Sub

    ''' <summary>
    ''' Asks for the files first and for the microphone only after OK; Cancel in either dialog
    ''' calibrates nothing and leaves SignalDir as it was.
    ''' </summary>
    Private Sub UplinkReferenceSelectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UplinkReferenceSelectButton.Click
        Dim StrArray As String()
        Dim CurSignal As String
        Dim ProcessedSignals As String() = New String() {}

        Call ResetErrorLabel()

        ProgramMonitoring.Progress = 0

        ProgramMonitoring.MaxProgress = 6

        ProgramMonitoring.WriteStatus(CompletionCode.Running)

        With OpenFileDialog1
            .Title = "Speech signal"
            .Filter = "Wave files (*.wav)|*.wav"
            .InitialDirectory = SignalDir
            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                If MessageBox.Show("Place calibrated reference microphone at MRP", "UL Ref. Spec. Cal.", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then

                    StrArray = .FileNames
                    For Each CurSignal In StrArray
                        If Not IsContained(CurSignal, ProcessedSignals) Then
                            Call UplinkReferenceSpectrumCalibration(CurSignal)
                            ReDim Preserve ProcessedSignals(ProcessedSignals.Length)
                            ProcessedSignals(ProcessedSignals.Length - 1) = CurSignal
                        End If
                    Next
                    SignalDir = Path.GetDirectoryName(StrArray(0))
                End If
            End If
        End With

        ResetProgressBar()

        ProgramMonitoring.WriteStatus(CompletionCode.Idle)
    End Sub

    ''' <summary>
    ''' Uses the same file selection as DownlinkReferenceAllButton_Click. Unlike that handler, an
    ''' empty selection shows a warning, and the microphone prompt appears only when there is
    ''' something to calibrate.
    ''' </summary>
    Private Sub UplinkReferenceAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UplinkReferenceAllButton.Click
        Dim SignalsToCal As String() = New String() {}
        Dim CurSignal As String
        Dim StrArray As String()
        Dim ProcessedSignals As String() = New String() {}

        Call ResetErrorLabel()

        ProgramMonitoring.Progress = 0

        ProgramMonitoring.WriteStatus(CompletionCode.Running)

        'Get all file in the working directory
        StrArray = System.IO.Directory.GetFiles(ProgramMonitoring.WorkingDir, "*.wav")

        'Only add original wav files to the array, not those generated during the enchancement process
        For Each CurSignal In StrArray
            If Not CurSignal.Remove(CurSignal.LastIndexOf("."c)).EndsWith("_eq") Then
                ReDim Preserve SignalsToCal(SignalsToCal.Length)
                SignalsToCal(SignalsToCal.Length - 1) = CurSignal
            End If
        Next

        If SignalsToCal.Length > 0 Then
            ProgramMonitoring.MaxProgress = 6 * SignalsToCal.Length

            If MessageBox.Show("Place calibrated reference microphone at MRP", "UL Ref. Spec. Cal.", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then

                For Each CurSignal In SignalsToCal
                    If Not IsContained(CurSignal, ProcessedSignals) Then
                        Call UplinkReferenceSpectrumCalibration(CurSignal)
                        ReDim Preserve ProcessedSignals(ProcessedSignals.Length)
                        ProcessedSignals(ProcessedSignals.Length - 1) = CurSignal
                    End If
                Next
            End If
        Else
            MessageBox.Show("No wav files found in directory '" & ProgramMonitoring.WorkingDir & "'.", "UL Ref. Spec. Cal.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        ResetProgressBar()

        ProgramMonitoring.WriteStatus(CompletionCode.Idle)
    End Sub


    ''' <summary>
    ''' Tests uplink, downlink or both
    ''' </summary>
    Private Sub TestButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestAllButton.Click, TestUplinkButton.Click, TestDownlinkButton.Click
        ' TestAllButton gives (True, True), TestUplinkButton (True, False) and TestDownlinkButton
        ' (False, True), since each flag is False only for the other direction's button.
        Call FullRun(sender IsNot TestDownlinkButton, sender IsNot TestUplinkButton)
    End Sub

    ''' <summary>
    ''' Runs a whole test of the device under test in the chosen directions with every signal of the list
    ''' and adds its result row; a failure or Cancel adds none.
    ''' </summary>
    Private Sub FullRun(ByVal Uplink As Boolean, ByVal Downlink As Boolean)
        Dim NewResult As TableCollection.ResultRow
        Dim Completed As Boolean = True
        Dim TotalVerdict As Boolean

        Call ResetErrorLabel()
        ' Displays are cleared before the empty-list check, so an empty list also leaves them
        ' blank.
        Call ClearResultDisplays()

        If SignalList.Rows.Count = 0 Then
            MessageBox.Show("Signal list is empty.", "Test", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The MEID is fetched before the row below copies MEIDTextBox.
        If ImportMEIDCheckBox.Checked Then Call GetMobileIdFromCMW()
        Call SetAuxDelayParameters()

        ' Example for the maximum below: both directions with 3 signals give 2 * (2 + 5 * 3) = 34
        ' units, and uplink only gives 17.
        ProgramMonitoring.Progress = 0

        ' Per direction: 2 units for the delay, then 2 per recording, 1 per evaluation and 2 per
        ' response, as the test functions count them.
        ProgramMonitoring.MaxProgress = (If(Uplink, 1, 0) + If(Downlink, 1, 0)) * (2 + 5 * SignalList.Rows.Count)

        ProgramMonitoring.WriteStatus(CompletionCode.Running)

        NewResult = ResultList.NewResultRow()
        ' No is one more than the current row count, so it is 4 when three results exist;
        ' TestDateTime is stored in UTC.
        NewResult.Item("No") = ResultList.Rows.Count + 1
        NewResult.Item("Select") = True
        NewResult.Item("TestDateTime") = Date.UtcNow
        NewResult.Item("TestOperator") = OperatorTextBox.Text
        NewResult.Item("Manufacturer") = ManufacturerTextBox.Text
        NewResult.Item("Model") = ModelTextBox.Text
        NewResult.Item("MEID") = MEIDTextBox.Text

        If Uplink Then Completed = TestUplink(NewResult)
        ' The downlink test runs only if the uplink test, when run, completed; an incomplete
        ' uplink leaves Completed False and skips the downlink.
        If Downlink And Completed Then Completed = TestDownlink(NewResult)

        If Completed Then
            ' A direction that was not tested counts as passed. Example: uplink only with
            ' UplinkVerdict False gives (False Or False) And (DownlinkVerdict Or True), which is
            ' False. The UplinkVerdict and DownlinkVerdict fields are read as they stand after the
            ' tests.
            TotalVerdict = (UplinkVerdict Or Not Uplink) And (DownlinkVerdict Or Not Downlink)
            NewResult.Item("TotalVerdict") = TotalVerdict
            ' The verdict is stored in the row in every completed run, but is shown as PASS or
            ' FAIL only when LRLimitCheckBox or MOSLimitCheckBox is checked.
            If LRLimitCheckBox.Checked Or MOSLimitCheckBox.Checked Then
                If TotalVerdict Then
                    TotalVerdictTextBox.Text = "PASS"
                    TotalVerdictTextBox.BackColor = Color.LightGreen
                Else
                    TotalVerdictTextBox.Text = "FAIL"
                    TotalVerdictTextBox.BackColor = Color.LightCoral
                End If
            End If
            ' The row joins ResultList only after a completed run, and with AutoExportCheckBox
            ' checked it is then appended to the export.
            ResultList.Rows.Add(NewResult)
            If AutoExportCheckBox.Checked Then Call AppendExport(NewResult)
        End If

        ' The bar and status are reset whether or not the run completed.
        ResetProgressBar()

        ProgramMonitoring.WriteStatus(CompletionCode.Idle)
    End Sub

    Private Sub CMWGPIBComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMWGPIBComboBox.SelectedIndexChanged
        Dim SelectedGPIBString As String
        SelectedGPIBString = CMWGPIBComboBox.SelectedItem
        ' For an item "GPIB0::20| <IDN>", Substring(7) gives "20| <IDN>", and Val reads the
        ' leading digits and stops at '|', giving 20.
        CMWGPIBAddress = Val(SelectedGPIBString.Substring(7))
        ' Reconnects only while a link is open over GPIB; otherwise it only stores the address for
        ' the next OpenCMWInterface call.
        If ConnectCMW = True Then

            If CMWConnectionType = "GPIB" Then
                CloseCMWInterface()
                Call OpenCMWInterface("GPIB")
            End If
        End If
    End Sub

    Private Sub CMWLANComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMWLANComboBox.SelectedIndexChanged
        ' Stores the selected host; the link is reopened only when it is open over LAN.
        CMWTCPIPAddress = CMWLANComboBox.SelectedItem
        If ConnectCMW = True Then

            If CMWConnectionType = "TCPIP" Then
                CloseCMWInterface()
                Call OpenCMWInterface("TCPIP")
            End If
        End If
    End Sub

    Private Sub CMWUSBComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMWUSBComboBox.SelectedIndexChanged
        Dim strString As String = CMWUSBComboBox.SelectedItem.ToString
        ' Keeps the text before the last '|', so "<resource>| <IDN>" gives "<resource>".
        CMWUSBAddress = strString.Remove(strString.LastIndexOf("|"c))
        If ConnectCMW = True Then

            If CMWConnectionType = "USB" Then
                CloseCMWInterface()
                Call OpenCMWInterface("USB")
            End If
        End If
    End Sub


    Private Sub CMWSearchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMWSearchButton.Click
        ' Runs the whole search again, refilling the GPIB and USB combos and adding to the LAN
        ' combo.
        Call CMWSettings()

    End Sub
End Class
