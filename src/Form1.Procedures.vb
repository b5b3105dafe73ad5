' Runs the form's calibration steps and manages its signal and result lists. Ear and mouth
' calibrations open an analyzer session through UPVRemote and measure through AcousticCal. On save
' they write a binary calibration file and update the shared _CalibrationDevice entries, and the
' mouth step reads the microphone entry. Decoder and encoder values come either from a .ccl file
' through LoadCalFile or from a typed value stored through StoreCalFile. The signal and result
' tables keep a 1-based No column that is renumbered after removals, and they are saved or loaded
' by copying rows by column position through SignalStructure and ResultStructure sets. Option
' Strict Off lets row fields such as Select be used directly as Boolean values and numbers.
Option Strict Off

Imports System.io

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Local declarations and calibration procedures"

    ''' <summary>
    ''' MoveUp and MoveDown look rows up by their No value through FindRows, which matches against
    ''' the view's sort key, so this view must be sorted by No.
    ''' </summary>
    Private SignalDataView As DataView
    Private CurrentRowIndex As Integer


    ''' <summary>
    ''' Runs a microphone calibration against the selected artificial ear and shows the resulting
    ''' sensitivity. If the user saves, it stores the value as the ear entry and writes a type-0
    ''' calibration file.
    ''' </summary>
    Private Sub EarCalibration()
        Dim CalFileName As String
        Dim MicCalValue, Level As Double
        Dim CardName As String
        Dim CardType As Byte

        Try
            ' Each ear type maps to the reference level passed to the measurement. With no
            ' selection (index -1) or any other index the method leaves before the analyzer
            ' session is opened, so skipping CloseUpx there leaves nothing open.
            Select Case EarComboBox.SelectedIndex
                Case 0
                    Level = 93.98
                Case 1
                    Level = 98.2
                Case 2
                    Level = 84.7
                Case 3
                    Level = 97.1
                Case 4
                    Level = 95.4
                Case Else
                    MessageBox.Show("Select type of artificial ear first!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
            End Select
            ' Adding 20 dB is a factor of ten in sound pressure. For example, ear index 0 with
            ' this option gives 93.98 + 20 = 113.98.
            If Level10PaRadioButton.Checked Then Level += 20
            Dim Frequency As Double
            If Frequency250HzRadioButton.Checked Then
                Frequency = 250
            Else
                Frequency = 1000
            End If

            ' The session opened here is closed by the CloseUpx call after the Try block, which
            ' still runs when the measurement throws because every exception is caught.
            UPVRemote.ResetUPVErrorInfo()
            UPVRemote.InitiateUpx("localhost")

            ' The measurement takes its setup from MicCal.SET in the working folder, together with
            ' the selective flag, level and frequency chosen above.
            MicCalValue = AcousticCal.MicCalibration(ProgramMonitoring.WorkingDir & "\MicCal.SET", 1, SelectiveCheckBox.Checked, Level, Frequency)

            ' A result of 2.0E+38 or more is treated as no result, so nothing is shown or saved.
            If MicCalValue < 2.0E+38 Then

                ' Adding 93.98 and dividing by 20 gives a decimal exponent, and 1000 scales to
                ' millivolts. For example, -133.98 gives 1000 * 10^(-40/20) = 10, shown as "10.00
                ' mV/Pa".
                EarCalValueTextBox.Text = (1000 * 10 ^ ((MicCalValue + 93.98) / 20)).ToString("0.00") & " mV/Pa"

                With SaveFileDialog1
                    .Title = "Save microphone calibration as"
                    .FileName = "EarCal.icl"
                    .Filter = "Ear calibration files (*.icl)|*.icl"
                    .InitialDirectory = CalibDir

                    If .ShowDialog = DialogResult.OK Then
                        EarCalFileTextBox.Text = .FileName
                        CalFileName = .FileName
                        ' Index 2 holds the ear, 1 the microphone and 0 the mouth. The ear value is
                        ' stored only when the file is saved. Cancelling the dialog leaves the
                        ' previous value in place even though the text box shows the new one.
                        _CalibrationDevice(2).CalValue = MicCalValue
                        ' The fields are written in binary in a fixed order: name string, type
                        ' byte, then the Double value. Whatever reads ear files has to take them
                        ' in this order and with these types.
                        FileOpen(4, CalFileName, OpenMode.Binary)
                        CardName = "RS_UPV_CL"
                        FilePut(4, CardName) 'Give storage card name
                        CardType = 0
                        FilePut(4, CardType)    'Define type of storage card as 0
                        FilePut(4, MicCalValue) 'Store calibration value
                        FileClose(4)
                        CalibDir = Path.GetDirectoryName(.FileName)
                        ' Hands the file just written and index 2, the ear entry, to
                        ' ReadCalibration.
                        ReadCalibration(.FileName, 2)
                    End If
                End With
            End If

        Catch ex As Exception
            ' Only a generic message is shown, and the session is still closed below.
            MessageBox.Show("Error in artificial ear calibration", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        UPVRemote.CloseUpx()
    End Sub

    ''' <summary>
    ''' Measures the artificial mouth's level at target 89.3 over the frequency range and point
    ''' count set in the three up-down controls. On save it updates mouth entry 0, places an
    ''' equalization file beside the calibration and writes a type-1 calibration file.
    ''' </summary>
    Private Sub MouthCalibration()
        Dim CalFileName, EqFileName As String
        Dim SourceCalValue As Double
        Dim CardType As Byte
        Try
            UPVRemote.ResetUPVErrorInfo()
            UPVRemote.InitiateUpx("localhost")

            ' The source calibration uses the microphone value held in _CalibrationDevice(1), so the
            ' microphone must be calibrated and saved before the mouth.
            SourceCalValue = AcousticCal.SourceCal(ProgramMonitoring.WorkingDir & "\SourceCal.SET", 1, MouthSelectiveCheckBox.Checked, _
                                                   _CalibrationDevice(1).CalValue, 89.3, LowerFreqUpDown.Value, UpperFreqUpDown.Value, PointCountUpDown.Value)
            ' Uses the same 2.0E+38 no-result threshold as EarCalibration.
            If SourceCalValue < 2.0E+38 Then

                ' "#.##" rounds to at most two decimals without padding, so -12.3456 is shown as
                ' "-12.35 dBV for 20 uPa".
                MouthCalValueTextBox.Text = SourceCalValue.ToString("#.##") & " dBV for 20 uPa"

                With SaveFileDialog1
                    .Title = "Save mouth calibration as"
                    .FileName = "MouthCal.ocl"
                    .Filter = "Mouth calibration files (*.ocl)|*.ocl"
                    .InitialDirectory = CalibDir

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        MouthCalFileTextBox.Text = .FileName
                        CalFileName = .FileName
                        ' Replaces the last three characters of the chosen name with "veq", so
                        ' MouthCal.ocl becomes MouthCal.veq in the same folder. This relies on a
                        ' three-letter extension.
                        EqFileName = CalFileName.Substring(0, CalFileName.Length - 3) & "veq"
                        ' File.Copy without the overwrite flag throws when the target exists, so
                        ' an older file of that name is deleted before SourceEqual.veq from the
                        ' working folder is copied in.
                        If File.Exists(EqFileName) Then File.Delete(EqFileName)
                        File.Copy(ProgramMonitoring.WorkingDir & "\SourceEqual.veq", EqFileName)
                        ' Mouth entry 0 gets the same values that are written to the file below,
                        ' so memory and file agree once the save completes.
                        _CalibrationDevice(0).CalValue = SourceCalValue
                        _CalibrationDevice(0).TargetLevel = 89.3
                        _CalibrationDevice(0).CalLowerFrequency = LowerFreqUpDown.Value
                        _CalibrationDevice(0).CalUpperFrequency = UpperFreqUpDown.Value
                        _CalibrationDevice(0).EqualizationFileName = EqFileName
                        ' After the header, the order is: the Double value, the target level, the
                        ' two frequency limits as the up-down controls' Decimal values, then the
                        ' equalization path. A reader must follow this order and these types.
                        FileOpen(4, CalFileName, OpenMode.Binary)
                        FilePut(4, "RS_UPV_CL") 'Give storage card name
                        CardType = 1
                        FilePut(4, CardType)    'Define type of storage card as 1
                        FilePut(4, SourceCalValue) 'Store calibration value
                        FilePut(4, 89.3) 'Store target level
                        FilePut(4, LowerFreqUpDown.Value) 'Store minimum calibration frequency 
                        FilePut(4, UpperFreqUpDown.Value) 'Store maximum calibration frequency 
                        StringPut(4, EqFileName) 'Store equalization filename as stringzero
                        FileClose(4)
                        CalibDir = Path.GetDirectoryName(.FileName)
                    End If
                End With
            End If

        Catch ex As Exception
            MessageBox.Show("Error in source calibration", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        UPVRemote.CloseUpx()
    End Sub


    ''' <summary>
    ''' Lets the user choose a decoder calibration file and reads its value through LoadCalFile. A
    ''' rejected file leaves the current value and file box unchanged.
    ''' </summary>
    Private Sub DecoderCalBrowse()
        Dim CalFileName As String
        Dim TempDecoderCalValue As Double

        Try
            With OpenFileDialog1
                ' Starts the dialog on the file already shown if it still exists; otherwise it
                ' starts in the last calibration folder with no name.
                If File.Exists(DecoderCalFileTextBox.Text) Then
                    .FileName = DecoderCalFileTextBox.Text
                Else
                    .FileName = String.Empty
                    .InitialDirectory = CalibDir
                End If
                .Title = "Load Decoder Calibration"
                .Filter = "UPV Calibration Files (*.ccl)|*.ccl"
                If .ShowDialog = DialogResult.OK Then
                    TempDecoderCalValue = LoadCalFile(.FileName, "decoder", CalFileName)
                    ' LoadCalFile marks failure with a value at or above ProgramMonitoring.NaN, so
                    ' only smaller values replace DecoderCalValue.
                    If TempDecoderCalValue < ProgramMonitoring.NaN Then
                        DecoderCalValue = TempDecoderCalValue
                        DecoderCalFileTextBox.Text = .FileName
                        ' Volts are shown as millivolts, so 0.775 becomes "775 mV".
                        DecoderCalValueTextBox.Text = (1000 * DecoderCalValue).ToString("#.## mV")
                    End If
                    ' The folder is remembered even when the file's value was rejected.
                    CalibDir = Path.GetDirectoryName(.FileName)
                End If
            End With
        Catch ex As Exception
            MessageBox.Show("Decoder calibration could not be loaded.", "Browse Decoder Calibration", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Takes a typed full-scale peak decoder output in volts and offers to save it through
    ''' StoreCalFile.
    ''' </summary>
    Private Sub DecoderCalEnter()
        Dim CalValue As New ValueEntry
        CalValue.HeadingText = "FS Peak Decoder Output (V)"
        If CalValue.ShowDialog = DialogResult.OK Then
            ' The typed value is used from here on whether or not it is saved. Cancelling the save
            ' clears the file box, so no file is listed for an unsaved value.
            DecoderCalValue = CalValue.Value
            ' "0.000 V" always shows three decimals, so 1.2 appears as "1.200 V".
            DecoderCalValueTextBox.Text = DecoderCalValue.ToString("0.000 V")
            With SaveFileDialog1
                .Title = "Save Decoder Calibration"
                .InitialDirectory = CalibDir
                .Filter = "UPV Calibration Files (*.ccl)|*.ccl"
                If .ShowDialog = DialogResult.OK Then
                    StoreCalFile(.FileName, DecoderCalValue, "decoder")
                    DecoderCalFileTextBox.Text = .FileName
                    CalibDir = Path.GetDirectoryName(.FileName)
                Else
                    DecoderCalFileTextBox.Text = ""
                End If
            End With
        End If
        CalValue = Nothing
    End Sub

    ''' <summary>
    ''' Encoder counterpart of DecoderCalBrowse, with the same NaN check, millivolt display and
    ''' folder handling, filling EncoderCalValue and its boxes.
    ''' </summary>
    Private Sub EncoderCalBrowse()
        Dim CalFileName As String
        Dim TempEncoderCalValue As Double

        Try
            With OpenFileDialog1
                If File.Exists(EncoderCalFileTextBox.Text) Then
                    .FileName = EncoderCalFileTextBox.Text
                Else
                    .FileName = String.Empty
                    .InitialDirectory = CalibDir
                End If
                .Title = "Load Encoder Calibration"
                .Filter = "UPV Calibration Files (*.ccl)|*.ccl"
                If .ShowDialog = DialogResult.OK Then
                    TempEncoderCalValue = LoadCalFile(.FileName, "encoder", CalFileName)
                    If TempEncoderCalValue < ProgramMonitoring.NaN Then
                        EncoderCalValue = TempEncoderCalValue
                        EncoderCalFileTextBox.Text = .FileName
                        EncoderCalValueTextBox.Text = (1000 * EncoderCalValue).ToString("#.## mV")
                    End If
                    CalibDir = Path.GetDirectoryName(.FileName)
                End If
            End With
        Catch ex As Exception
            MessageBox.Show("Encoder calibration could not be loaded.", "Browse Encoder Calibration", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Encoder counterpart of DecoderCalEnter. The typed value is kept even if saving is cancelled,
    ''' and in that case the file box is cleared.
    ''' </summary>
    Private Sub EncoderCalEnter()
        Dim CalValue As New ValueEntry
        CalValue.HeadingText = "FS Peak Encoder Input (V)"
        If CalValue.ShowDialog = DialogResult.OK Then
            EncoderCalValue = CalValue.Value
            EncoderCalValueTextBox.Text = EncoderCalValue.ToString("0.000 V")
            With SaveFileDialog1
                .Title = "Save Encoder Calibration"
                .InitialDirectory = CalibDir
                .Filter = "UPV Calibration Files (*.ccl)|*.ccl"
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    StoreCalFile(.FileName, EncoderCalValue, "encoder")
                    EncoderCalFileTextBox.Text = .FileName
                    CalibDir = Path.GetDirectoryName(.FileName)
                Else
                    EncoderCalFileTextBox.Text = ""
                End If
            End With
        End If
        CalValue = Nothing
    End Sub

#End Region

#Region " Local declarations and measurement procedures"

    ''' <summary>
    ''' Opens the Signal dialog on a new row that is not yet in the table. The row is added to
    ''' SignalList only when the dialog returns OK, so cancelling leaves the list unchanged.
    ''' </summary>
    Private Sub AddSignal()
        Dim MinLevel As Double = ProgramMonitoring.NaN
        Dim MaxLevel As Double = ProgramMonitoring.NaN
        Dim SignalData As New Signal
        SignalData.SignalDataRow = SignalList.NewRow
        ' Numbers are 1-based and follow the row count, so with three signals listed the new one
        ' gets No 4.
        SignalData.ItemNo = SignalList.Rows.Count + 1
        SignalData.SignalFolder = SignalDir
        SignalData.Level = 4
        If SignalData.ShowDialog = DialogResult.OK Then
            SignalList.Rows.Add(SignalData.SignalDataRow)
            SignalDir = SignalData.SignalFolder
            ' The upper limit of LRSignalNumericUpDown follows the row count, so it can select any
            ' listed signal by number.
            LRSignalNumericUpDown.Maximum = SignalList.Rows.Count
        End If
        SignalData = Nothing
    End Sub

    ''' <summary>
    ''' Hands the dialog the table row at position Row itself, with that row's No as ItemNo. On OK,
    ''' only the signal folder is taken back here.
    ''' </summary>
    Private Sub EditSignal(ByVal Row As Integer)
        Dim SignalData As New Signal
        SignalData.SignalDataRow = SignalList.Rows(Row)
        SignalData.SignalFolder = SignalDir
        SignalData.ItemNo = SignalList.Rows(Row)("No")
        If SignalData.ShowDialog = DialogResult.OK Then
            SignalDir = SignalData.SignalFolder
        End If
        SignalData = Nothing
    End Sub

    ''' <summary>
    ''' After confirmation, removes the row at table position Row and renumbers the rest 1..n, so
    ''' numbers stay gapless. For example, removing No 2 of 4 turns 3 and 4 into 2 and 3.
    ''' </summary>
    Private Sub DeleteSignal(ByVal Row As Integer)
        Dim TempIndex As Integer

        If MessageBox.Show("Would you like to remove" & vbCrLf & "'" & SignalList.Rows(Row)("Name") & "'?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then
            SignalList.Rows.RemoveAt(Row)
            For TempIndex = 0 To SignalList.Rows.Count - 1
                SignalList.Rows(TempIndex)("No") = TempIndex + 1
            Next
            ' Pulls the selector's value down to the new count before its Maximum is lowered to
            ' match.
            If LRSignalNumericUpDown.Value > SignalList.Rows.Count Then LRSignalNumericUpDown.Value = SignalList.Rows.Count
            LRSignalNumericUpDown.Maximum = SignalList.Rows.Count
        End If
    End Sub

    ''' <summary>
    ''' Empties the signal table after confirmation; no renumbering is needed because no rows
    ''' remain.
    ''' </summary>
    Private Sub ClearAllSignals()
        If MessageBox.Show("Remove all signals?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then
            XMLData.Tables("Signal").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Deletes every signal row whose Select field is True, treating DBNull as not selected, and
    ''' then renumbers the remaining rows.
    ''' </summary>
    Private Sub ClearSelectedSignals()
        Dim Index As Integer
        Dim ArrayIndex(), SignalIndex As Integer

        Try
            For SignalIndex = 0 To XMLData.Tables("Signal").Rows.Count - 1
                If Not IsDBNull(XMLData.Tables("Signal").Rows(SignalIndex)("Select")) Then
                    If XMLData.Tables("Signal").Rows(SignalIndex)("Select") Then
                        If IsNothing(ArrayIndex) Then
                            ' The index array grows by one element per selected row, and ReDim
                            ' Preserve keeps the earlier entries, so selected rows 1 and 4 give
                            ' {1, 4}.
                            ReDim Preserve ArrayIndex(0)
                        Else
                            ReDim Preserve ArrayIndex(ArrayIndex.Length)
                        End If
                        ArrayIndex(ArrayIndex.Length - 1) = SignalIndex
                    End If
                End If
            Next

            If Not IsNothing(ArrayIndex) Then
                ' Deleting from the highest index down means that if a deletion takes a row out of
                ' the collection, the lower indexes still point at their rows.
                For SignalIndex = ArrayIndex.Length - 1 To 0 Step -1
                    XMLData.Tables("Signal").Rows(ArrayIndex(SignalIndex)).Delete()
                Next
            End If

            ' Renumbers the remaining rows 1..n in table order.
            For Index = 0 To XMLData.Tables("Signal").Rows.Count - 1
                XMLData.Tables("Signal").Rows(Index)("No") = Index + 1
            Next
        Catch
            MessageBox.Show("Error deleting selected table rows.", "Remove Selected Signals", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the signal table to an .sgn XML file by copying each row into a fresh SignalStructure
    ''' set and writing that set.
    ''' </summary>
    Private Sub SaveSignalList()
        Dim SignalTable As New SignalStructure
        Dim TempRow As DataRow
        Dim NewRow As DataRow
        Dim TempColumn As Integer

        With SaveFileDialog1
            .InitialDirectory = SignalListDir
            .Filter = "Signal list files (*.sgn)|*.sgn"
            If .ShowDialog = DialogResult.OK Then
                For Each NewRow In XMLData.Tables("Signal").Rows
                    TempRow = SignalTable.Tables("Signal").NewRow
                    ' Values are copied by column position, so the "Signal" table in
                    ' SignalStructure must have its columns in the same order as the one in
                    ' XMLData.
                    For TempColumn = 0 To NewRow.ItemArray.Length - 1
                        TempRow(TempColumn) = NewRow(TempColumn)
                    Next
                    SignalTable.Tables("Signal").Rows.Add(TempRow)
                Next
                SignalTable.WriteXml(.FileName)
                SignalListDir = Path.GetDirectoryName(.FileName)
            End If
        End With
    End Sub


    ''' <summary>
    ''' Replaces the signal table with rows read from an .sgn file, copying by column position in
    ''' the reverse direction of SaveSignalList.
    ''' </summary>
    Private Sub LoadSignalList()
        Dim SignalTable As New SignalStructure
        Dim TempRow As DataRow
        Dim NewRow As DataRow
        Dim TempColumn As Integer

        If MessageBox.Show("Replace all signals currently in the list?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then
            With OpenFileDialog1
                .InitialDirectory = SignalListDir
                .Filter = "Signal list files (*.sgn)|*.sgn"
                If .ShowDialog = DialogResult.OK Then
                    ' The table is emptied before the file is read, so loaded rows replace the old
                    ' ones rather than being appended.
                    XMLData.Tables("Signal").Clear()
                    SignalTable.ReadXml(.FileName)
                    For Each NewRow In SignalTable.Tables("Signal").Rows
                        TempRow = XMLData.Tables("Signal").NewRow
                        For TempColumn = 0 To NewRow.ItemArray.Length - 1
                            TempRow(TempColumn) = NewRow(TempColumn)
                        Next
                        XMLData.Tables("Signal").Rows.Add(TempRow)
                    Next
                    SignalListDir = Path.GetDirectoryName(.FileName)
                End If
            End With
        End If
    End Sub


    ''' <summary>
    ''' Swaps the signal numbered Row with the one numbered Row - 1. At No 1 the second look-up
    ''' finds nothing, so nothing changes.
    ''' </summary>
    Private Sub MoveUp(ByVal Row As Integer)
        Dim FirstRow() As DataRowView
        Dim SecondRow() As DataRowView

        FirstRow = SignalDataView.FindRows(Row)
        SecondRow = SignalDataView.FindRows(Row - 1)
        If FirstRow.Length > 0 And SecondRow.Length > 0 Then
            ' Trace for Row 3: the first row holds A with No 3 and the second holds B with No 2.
            ' After renumbering, A has 2 and B has 3. After the item arrays are swapped, A's
            ' former slot holds B with No 3 and B's former slot holds A with No 2.
            FirstRow(0)("No") = Row - 1
            SecondRow(0)("No") = Row
            ' The two rows change places in the table too, so the table keeps the order the grid
            ' shows, and Edit, Remove, the saved list and the test run, which go by table position,
            ' get the row the user sees there.
            Dim Items() As Object = FirstRow(0).Row.ItemArray
            FirstRow(0).Row.ItemArray = SecondRow(0).Row.ItemArray
            SecondRow(0).Row.ItemArray = Items
            ' Reassigning Sort makes the view re-sort on the changed numbers.
            SignalDataView.Sort = "No ASC"
        End If
    End Sub

    ''' <summary>
    ''' Mirror of MoveUp that swaps Row with Row + 1. At the last number no row Row + 1 exists, so
    ''' nothing changes.
    ''' </summary>
    Private Sub MoveDown(ByVal Row As Integer)
        Dim FirstRow() As DataRowView
        Dim SecondRow() As DataRowView

        FirstRow = SignalDataView.FindRows(Row)
        SecondRow = SignalDataView.FindRows(Row + 1)
        If FirstRow.Length > 0 And SecondRow.Length > 0 Then
            FirstRow(0)("No") = Row + 1
            SecondRow(0)("No") = Row
            Dim Items() As Object = FirstRow(0).Row.ItemArray
            FirstRow(0).Row.ItemArray = SecondRow(0).Row.ItemArray
            SecondRow(0).Row.ItemArray = Items
            SignalDataView.Sort = "No ASC"
        End If
    End Sub

    ''' <summary>
    ''' Deletes the result at the grid's current row index, used directly as a table position, then
    ''' renumbers the rows 1..n.
    ''' </summary>
    Private Sub ClearMarkedResult()
        Dim Index As Integer

        XMLData.Tables("Result").Rows(ResultsDataGrid.CurrentRowIndex).Delete()
        For Index = 0 To XMLData.Tables("Result").Rows.Count - 1
            XMLData.Tables("Result").Rows(Index)("No") = Index + 1
        Next
    End Sub

    ''' <summary>
    ''' Uses the same collect, delete in reverse and renumber pattern as ClearSelectedSignals,
    ''' applied to the Result table.
    ''' </summary>
    Private Sub ClearSelectedResults()
        Dim Index As Integer
        Dim ArrayIndex(), ResultIndex As Integer
        Dim DefaultView As DataView = XMLData.DefaultViewManager.CreateDataView(XMLData.Tables("Result"))

        Try
            DefaultView.Sort = "No"
            For ResultIndex = 0 To XMLData.Tables("Result").Rows.Count - 1
                If Not IsDBNull(XMLData.Tables("Result").Rows(ResultIndex)("Select")) Then
                    If XMLData.Tables("Result").Rows(ResultIndex)("Select") Then
                        If IsNothing(ArrayIndex) Then
                            ReDim Preserve ArrayIndex(0)
                        Else
                            ReDim Preserve ArrayIndex(ArrayIndex.Length)
                        End If
                        ArrayIndex(ArrayIndex.Length - 1) = ResultIndex
                    End If
                End If
            Next

            If Not IsNothing(ArrayIndex) Then
                ' Works from the highest index down for the same reason as in
                ' ClearSelectedSignals.
                For ResultIndex = ArrayIndex.Length - 1 To 0 Step -1
                    XMLData.Tables("Result").Rows(ArrayIndex(ResultIndex)).Delete()
                Next
            End If

            For Index = 0 To XMLData.Tables("Result").Rows.Count - 1
                XMLData.Tables("Result").Rows(Index)("No") = Index + 1
            Next
        Catch
            MessageBox.Show("Error deleting selected table rows.", "Clear Selected Results", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the result table after confirmation.
    ''' </summary>
    Private Sub ClearAllResults()
        If MessageBox.Show("Delete all results of PESQ and POLQA measurements?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then
            XMLData.Tables("Result").Clear()
        End If
    End Sub

    ''' <summary>
    ''' Saves the results to an .rlt file through ResultStructure, copying by column position as
    ''' SaveSignalList does, so the column orders must match.
    ''' </summary>
    Private Sub SaveResults()
        Dim ResultTable As New ResultStructure
        Dim TempRow As DataRow
        Dim NewRow As DataRow
        Dim TempColumn As Integer

        With SaveFileDialog1
            .InitialDirectory = ResultDir
            .Filter = "Results files (*.rlt)|*.rlt"
            If .ShowDialog = DialogResult.OK Then
                For Each NewRow In XMLData.Tables("Result").Rows
                    TempRow = ResultTable.Tables("Result").NewRow
                    For TempColumn = 0 To NewRow.ItemArray.Length - 1
                        TempRow(TempColumn) = NewRow(TempColumn)
                    Next
                    ResultTable.Tables("Result").Rows.Add(TempRow)
                Next
                ResultTable.WriteXml(.FileName)
                ResultDir = Path.GetDirectoryName(.FileName)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Replaces the results with rows from an .rlt file. The table is cleared before the file is
    ''' read, then rows are copied by column position.
    ''' </summary>
    Private Sub LoadResults()
        Dim ResultTable As New ResultStructure
        Dim TempRow As DataRow
        Dim NewRow As DataRow
        Dim TempColumn As Integer

        If MessageBox.Show("Replace all results currently in the list?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then
            With OpenFileDialog1
                .InitialDirectory = ResultDir
                .Filter = "Results files (*.rlt)|*.rlt"
                If .ShowDialog = DialogResult.OK Then
                    XMLData.Tables("Result").Clear()
                    ResultTable.ReadXml(.FileName)
                    For Each NewRow In ResultTable.Tables("Result").Rows
                        TempRow = XMLData.Tables("Result").NewRow
                        For TempColumn = 0 To NewRow.ItemArray.Length - 1
                            TempRow(TempColumn) = NewRow(TempColumn)
                        Next
                        XMLData.Tables("Result").Rows.Add(TempRow)
                    Next
                    ResultDir = Path.GetDirectoryName(.FileName)
                End If
            End With
        End If
    End Sub

#End Region

End Class
