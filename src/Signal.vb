' Implements a dialog for adding or editing one signal entry. The caller assigns SignalDataRow,
' which fills the controls from the row's Name, Length, Level and FolderPath columns, and sets
' ItemNo and the level limits. Browsing for a wave file fills the name, folder and length from the
' chosen file. Save checks the fields, writes them back into the same row object, and closes with
' DialogResult OK, while Cancel or a save error closes with Cancel.
Imports System.IO
Imports System.Globalization

Public Class Signal

    ''' <summary>
    ''' The caller's row, filled by Save in place, so the caller reads results from its own row
    ''' rather than from a return value.
    ''' </summary>
    Private _SignalDataRow As TableCollection.SignalRow
    Private _ItemNo As Integer
    ''' <summary>
    ''' Starting folder for the browse dialog, updated to the folder of each chosen file.
    ''' </summary>
    Private _SignalFolder As String                                                     'SignalFolderPath

    ''' <summary>
    ''' Set LevelMinimum and LevelMaximum before this, because a stored Level outside the
    ''' NumericUpDown range makes the Value assignment throw.
    ''' </summary>
    Public Property SignalDataRow() As TableCollection.SignalRow
        Get
            Return _SignalDataRow
        End Get
        Set(ByVal value As TableCollection.SignalRow)
            _SignalDataRow = value

            ' Columns holding DBNull are skipped, so the matching controls keep whatever they
            ' showed before.
            If Not IsDBNull(_SignalDataRow("Name")) Then
                NameTextBox.Text = CType(_SignalDataRow("Name"), String)
            End If

            If Not IsDBNull(_SignalDataRow("Length")) Then
                ' Shown with a "." decimal mark and no unit, e.g. 2.5 becomes "2.5", which Val in
                ' Save reads back as 2.5.
                LengthTextBox.Text = CDbl(_SignalDataRow("Length")).ToString(CultureInfo.InvariantCulture)
            End If

            If Not IsDBNull(_SignalDataRow("Level")) Then
                LevelNumericUpDown.Value = CType(_SignalDataRow("Level"), Decimal)
            End If

            If Not IsDBNull(_SignalDataRow("FolderPath")) Then
                FolderPathTextBox.Text = CType(_SignalDataRow("FolderPath"), String)
            End If

        End Set
    End Property

    Public Property ItemNo() As Integer
        Get
            Return _ItemNo
        End Get
        Set(ByVal value As Integer)
            ' Only stored and displayed here; Save copies it into the row's "No" column.
            _ItemNo = value
            ItemTextBox.Text = value.ToString()
        End Set
    End Property

    Public Property Level() As Double
        Get
            Return Convert.ToDouble(LevelNumericUpDown.Value)
        End Get
        Set(ByVal value As Double)
            ' Converted to Decimal for the control, so a value outside LevelMinimum..LevelMaximum
            ' throws rather than being clamped.
            LevelNumericUpDown.Value = CType(value, Decimal)
        End Set
    End Property

    Public Property SignalFolder() As String
        Get
            Return _SignalFolder
        End Get

        Set(ByVal Value As String)
            _SignalFolder = Value
        End Set
    End Property

    Public Property LevelLabelText() As String
        Get
            Return Label4.Text
        End Get
        Set(ByVal value As String)
            Label4.Text = value
        End Set
    End Property

    Public Property LevelUnit() As String
        Get
            Return Label5.Text
        End Get
        Set(ByVal value As String)
            Label5.Text = value
        End Set
    End Property

    Public Property LevelMaximum() As Double
        Get
            Return Convert.ToDouble(LevelNumericUpDown.Maximum)
        End Get
        Set(ByVal value As Double)
            LevelNumericUpDown.Maximum = CType(value, Decimal)
        End Set
    End Property

    Public Property LevelMinimum() As Double
        Get
            Return Convert.ToDouble(LevelNumericUpDown.Minimum)
        End Get
        Set(ByVal value As Double)
            LevelNumericUpDown.Minimum = CType(value, Decimal)
        End Set
    End Property

    Public Property CaptionText() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property


    Private Function GetLength(ByVal PathName As String) As Double

        ' Opens the file only long enough to read its Length, closing it before returning.
        Dim Reader As New WaveFileReader
        Dim Length As Double

        Reader.OpenFile(PathName)
        Length = Reader.Length
        Reader.CloseFile()

        Return Length

    End Function

    ''' <summary>
    ''' The folder without a trailing separator, so "C:\sig\a.wav" gives "C:\sig".
    ''' </summary>
    Private Function FolderPath(ByVal TotalPath As String) As String

        Return Path.GetDirectoryName(TotalPath)

    End Function

    ''' <summary>
    ''' The file name without folder and extension, so "C:\sig\a.wav" gives "a".
    ''' </summary>
    Private Function FileName(ByVal TotalPath As String) As String

        Return Path.GetFileNameWithoutExtension(TotalPath)

    End Function

    ''' <summary>
    ''' Returns True only when a file with the same base name and a ".cal" extension exists, its
    ''' first line equals the expected header, and its second line parses to a value strictly
    ''' between -60 and 0. A missing file returns False with no message.
    ''' </summary>
    Private Function CheckCalibration(ByVal FileName As String) As Boolean

        Dim x As Double
        Dim calpath As String = String.Empty
        Dim calline As String
        Dim ok As Boolean = False

        Try

            ' A name without any "." makes LastIndexOf return -1 and Remove throw, which lands in
            ' the Catch and shows the read error.
            calpath = FileName.Remove(FileName.LastIndexOf(".")) & ".cal"

            If IO.File.Exists(calpath) Then

                FileOpen(4, calpath, OpenMode.Input)

                calline = LineInput(4)

                If calline = "UPV_1GA62_SCL" Then

                    calline = LineInput(4)

                    Dim l As Double

                    ' Val reads the leading number and ignores trailing text, and gives 0 for text
                    ' that does not start with a number, which fails the range check.
                    l = Val(calline)

                    If (l > -60 And l < 0) And (x >= 0 And x <= 1) Then
                        ok = True
                    Else
                        MessageBox.Show("Invalid content in file" & vbCrLf & "'" & calpath & "'", "POLQA Tests Tool", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                Else
                    MessageBox.Show("File '" & calpath & "'" & vbCrLf & "is not a valid calibration file.", "POLQA Tests Tool", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                FileClose(4)

            End If

        Catch ex As Exception
            FileClose(4)
            MessageBox.Show("Error while reading speech calibration file" & vbCrLf & "'" & calpath & "'.", "Add Signal", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        Return ok

    End Function

    Private Sub BrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click

        With OpenFileDialog1

            ' An empty or unset folder lets the dialog pick its own starting directory.
            .InitialDirectory = _SignalFolder

            .Filter = "Wave Files (*.wav)|*.wav"

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                NameTextBox.Text = FileName(.FileName)
                FolderPathTextBox.Text = FolderPath(.FileName)
                ' Remembered so the next browse starts in the same folder.
                _SignalFolder = FolderPathTextBox.Text
                ' Shown with a unit and a "." decimal mark, e.g. 2.5 becomes "2.500 s"; Save
                ' reads it back with Val, which stops at the unit.
                LengthTextBox.Text = GetLength(.FileName).ToString("0.000 s", CultureInfo.InvariantCulture)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Leaves the row unchanged, since only Save writes to it.
    ''' </summary>
    Private Sub CclButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CclButton.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        Try

            ' Each check that fails exits with the form still open, but columns assigned before it
            ' stay in the row; for example, an empty folder path leaves Name, Length, No, Select
            ' and Level already written.
            If NameTextBox.Text <> String.Empty Then
                _SignalDataRow("Name") = NameTextBox.Text
            Else
                MessageBox.Show("No signal file selected.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If LengthTextBox.Text <> String.Empty Then
                ' Val stops at the first non-numeric character, so both "2.500 s" from browsing
                ' and "2.5" from the row setter give 2.5.
                _SignalDataRow("Length") = Val(LengthTextBox.Text)
            Else
                MessageBox.Show("Signal length not specified.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            _SignalDataRow("No") = _ItemNo
            _SignalDataRow("Select") = True
            ' Stored as the control's Decimal value, not the Double returned by the Level
            ' property.
            _SignalDataRow("Level") = LevelNumericUpDown.Value


            If FolderPathTextBox.Text <> String.Empty Then
                _SignalDataRow("FolderPath") = FolderPathTextBox.Text
            Else
                MessageBox.Show("Signal folder path not specified.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

        Catch ex As Exception

            MessageBox.Show("Error when saving signal data.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' Any exception while writing, such as a column rejecting a value, closes the dialog
            ' as Cancel, though columns written before the failure remain changed.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub

        End Try

        ' Reached only when every check passed and all columns were written.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

End Class
