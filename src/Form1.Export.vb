' Writes the rows of ResultList to a text file picked in SaveFileDialog1, one line per row, with
' tabs or commas between fields depending on the file type chosen. FormatCompatibleRadioButton
' selects one of two column layouts, and the matching headline array (CompatibleHeadline or
' AllDataHeadline) supplies the header row. Every write goes through file number 1 with the Visual
' Basic FileOpen, Print, PrintLine and FileClose calls, so the file must be opened before the
' first Print and closed afterwards, including on error. ExportDir is shared with the dialog: it
' seeds the starting folder and is updated after a successful export.
Option Explicit On
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.VisualBasic.FileIO
Imports PELLEVO.AcousticCheck.TableCollection
Imports System.Net.Sockets
Imports System.Math
Imports System.Globalization

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Results Export Function"
    ''' <summary>
    ''' Exports every row when All is True, otherwise only rows whose "Select" column is true; any
    ''' exception is caught and reported with a message box rather than passed to the caller.
    ''' </summary>
    Private Sub ExportResults(ByVal All As Boolean)

        ' A single handler covers the dialog, the file writes and the column conversions, so a
        ' failure on any row stops the export with part of the file already written.
        Try
            With SaveFileDialog1
                .Title = "Results File"
                .FileName = "Curve"
                .Filter = "Tab Separated Text File (*.txt)|*.txt|Comma Separated File (*.csv)|*.csv"
                ' Because ExportDir is set from the last saved file's folder, the dialog reopens
                ' where the user last exported.
                .InitialDirectory = ExportDir

                ' Nothing is written and ExportDir stays unchanged if the user cancels the dialog.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then

                    ' OpenMode.Output creates the file or empties an existing one, so an earlier
                    ' export with the same name is replaced, not appended to.
                    FileOpen(1, .FileName, OpenMode.Output)

                    Dim Separator As Char
                    ' With a comma as the field separator, a culture that writes decimals with
                    ' commas would split one number into two fields, which is why the CSV branch
                    ' below switches to the invariant culture.
                    Dim Numbers As CultureInfo = CultureInfo.CurrentCulture
                    ' FilterIndex counts from 1. The first filter, the text file, uses tabs, and
                    ' any other choice uses commas, with "." as the decimal mark.
                    If .FilterIndex = 1 Then
                        Separator = vbTab
                    Else
                        Separator = ","
                        Numbers = CultureInfo.InvariantCulture
                    End If

                    ' The headline's first entry has no separator before it and each later entry
                    ' has one, so n entries give n-1 separators, matching the data lines.
                    If FormatCompatibleRadioButton.Checked Then
                        Print(1, CompatibleHeadline(0))
                        For i = 1 To CompatibleHeadline.Length - 1
                            Print(1, (Separator & CompatibleHeadline(i)))
                        Next
                    Else
                        Print(1, AllDataHeadline(0))
                        For i = 1 To AllDataHeadline.Length - 1
                            Print(1, (Separator & AllDataHeadline(i)))
                        Next
                    End If

                    ' Print never ends a line, so PrintLine closes the header row before the data
                    ' rows start.
                    PrintLine(1)
                    Dim r As ResultRow
                    Dim eval As Integer
                    ' These flags are declared outside the row loop, so they keep the previous
                    ' row's value when the current row's verdict is null; the combined output
                    ' below only uses them when all four were set on the current row.
                    Dim downlinkmosverdict As Integer = 0
                    Dim slrverdict As Integer = 0
                    Dim rlrverdict As Integer = 0
                    Dim uplinkmosverdict As Integer = 0

                    Dim data As Double
                    ' Or does not short-circuit, so r("Select") is read and converted to Boolean
                    ' for each row even when All is True.
                    For Each r In ResultList.Rows
                        If All Or r("Select") Then
                            ' The compatible layout writes test details, downlink figures, RLR,
                            ' uplink figures and SLR, then numeric 0/1 verdicts and a combined
                            ' verdict code.
                            If FormatCompatibleRadioButton.Checked Then

                                ' Each field follows the same pattern: a null value writes
                                ' nothing, but the separator after it is still printed, so later
                                ' columns keep their positions.
                                If Not IsDBNull(r("TestDateTime")) Then
                                    Print(1, (r("TestDateTime").ToString))
                                End If

                                Print(1, Separator)

                                If Not IsDBNull(r("TestOperator")) Then Print(1, r("TestOperator"))

                                Print(1, Separator)

                                If Not IsDBNull(r("Manufacturer")) Then Print(1, r("Manufacturer"))

                                Print(1, Separator)

                                If Not IsDBNull(r("Model")) Then Print(1, r("Model"))

                                Print(1, Separator)

                                ' The MEID is written with a leading apostrophe before its value.
                                If Not IsDBNull(r("MEID")) Then Print(1, "'" & r("MEID"))

                                Print(1, Separator)
                                If Not IsDBNull(r("DownlinkCount")) Then Print(1, r("DownlinkCount").ToString)
                                Print(1, Separator)
                                If Not IsDBNull(r("MeanDownlinkMos")) Then
                                    ' The column value is converted to Double implicitly; for
                                    ' example, 3.456 prints as "3.46" in the tab file and under
                                    ' the invariant culture, and as "3,46" under a culture whose
                                    ' decimal mark is a comma.
                                    data = r("MeanDownlinkMos")
                                    ' "0.00" rounds to two decimals, with the decimal mark of
                                    ' Numbers.
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("MedianDownlinkMos")) Then
                                    data = r("MedianDownlinkMos")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("MaxDownlinkMos")) Then
                                    data = r("MaxDownlinkMos")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("DownlinkMOSStdDev")) Then
                                    data = r("DownlinkMOSStdDev")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("MeanRLR")) Then
                                    data = r("MeanRLR")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("UplinkCount")) Then Print(1, r("UplinkCount").ToString)
                                Print(1, Separator)
                                If Not IsDBNull(r("MeanUplinkMos")) Then
                                    data = r("MeanUplinkMos")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("MedianUplinkMos")) Then
                                    data = r("MedianUplinkMos")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("MaxUplinkMos")) Then
                                    data = r("MaxUplinkMos")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("UplinkMOSStdDev")) Then
                                    data = r("UplinkMOSStdDev")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("MeanSLR")) Then
                                    data = r("MeanSLR")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                ' Two separators in a row leave one empty column between MeanSLR
                                ' and the verdict flags.
                                Print(1, Separator)
                                Print(1, Separator)
                                If Not IsDBNull(r("DownlinkMOSVerdict")) Then
                                    ' The verdict is converted to Boolean and written as 1 for
                                    ' pass or 0 for fail.
                                    If r("DownlinkMOSVerdict") Then downlinkmosverdict = 1 Else downlinkmosverdict = 0
                                    Print(1, downlinkmosverdict.ToString)
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("RLRVerdict")) Then
                                    If r("RLRVerdict") Then
                                        rlrverdict = 1
                                    Else
                                        rlrverdict = 0
                                    End If
                                    Print(1, rlrverdict.ToString)
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("UplinkMOSVerdict")) Then
                                    If r("UplinkMOSVerdict") Then
                                        uplinkmosverdict = 1
                                    Else
                                        uplinkmosverdict = 0
                                    End If
                                    Print(1, uplinkmosverdict.ToString)
                                End If

                                Print(1, Separator)
                                ' The SLR flag is only stored here and printed inside the combined
                                ' block below, so it follows the other three flags and sits just
                                ' before the combined code.
                                If Not IsDBNull(r("SLRVerdict")) Then
                                    If r("SLRVerdict") Then
                                        slrverdict = 1
                                    Else
                                        slrverdict = 0
                                    End If
                                End If

                                ' And evaluates all four tests. If any verdict is null, neither
                                ' the SLR flag nor the combined code is written, and their two
                                ' separators are left out as well.
                                If Not IsDBNull(r("DownlinkMOSVerdict")) And Not IsDBNull(r("RLRVerdict")) And Not IsDBNull(r("UplinkMOSVerdict")) And Not IsDBNull(r("SLRVerdict")) Then
                                    Print(1, (slrverdict.ToString & Separator))
                                    ' Each verdict takes one bit: RLR 1, downlink MOS 2, SLR 4,
                                    ' uplink MOS 8, giving a code from 0 to 15. For example, RLR
                                    ' pass, downlink fail, SLR pass and uplink pass give 1 + 0 + 4
                                    ' + 8 = 13.
                                    eval = rlrverdict + 2 * downlinkmosverdict + 4 * slrverdict + 8 * uplinkmosverdict
                                    Print(1, (eval.ToString & Separator))
                                End If

                                ' Every compatible row ends with a trailing separator before the
                                ' line break.
                                Print(1, Separator)
                                PrintLine(1)

                            Else
                                ' The all-data layout writes identification and test details
                                ' first, then Pass/Fail text verdicts, then counts, averages,
                                ' medians and spreads, the raw SLR/RLR/MOS columns and finally the
                                ' maximum MOS values.
                                If Not IsDBNull(r("No")) Then Print(1, r("No").ToString)

                                Print(1, Separator)

                                If Not IsDBNull(r("MEID")) Then Print(1, "'" & r("MEID"))

                                Print(1, Separator)

                                If Not IsDBNull(r("Model")) Then Print(1, r("Model"))

                                Print(1, Separator)

                                If Not IsDBNull(r("Manufacturer")) Then Print(1, r("Manufacturer"))

                                Print(1, Separator)

                                If Not IsDBNull(r("TestOperator")) Then Print(1, r("TestOperator"))

                                Print(1, Separator)

                                If Not IsDBNull(r("TestDateTime")) Then Print(1, r("TestDateTime").ToString)

                                Print(1, Separator)

                                ' A true verdict prints "Pass" and a false one prints "Fail"; a
                                ' null verdict leaves the field empty, keeping the three states
                                ' apart.
                                If Not IsDBNull(r("TotalVerdict")) Then
                                    If r("TotalVerdict") Then
                                        Print(1, "Pass")
                                    Else
                                        Print(1, "Fail")
                                    End If
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("UplinkMOSVerdict")) Then
                                    If r("UplinkMOSVerdict") Then
                                        Print(1, "Pass")
                                    Else
                                        Print(1, "Fail")
                                    End If
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("SLRVerdict")) Then
                                    If r("SLRVerdict") Then
                                        Print(1, "Pass")
                                    Else
                                        Print(1, "Fail")
                                    End If
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("DownlinkMOSVerdict")) Then
                                    If r("DownlinkMOSVerdict") Then
                                        Print(1, "Pass")
                                    Else
                                        Print(1, "Fail")
                                    End If
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("RLRVerdict")) Then
                                    If r("RLRVerdict") Then
                                        Print(1, "Pass")
                                    Else
                                        Print(1, "Fail")
                                    End If
                                End If

                                Print(1, Separator)
                                ' Only the downlink count appears in this layout; UplinkCount is
                                ' not exported here.
                                If Not IsDBNull(r("DownlinkCount")) Then Print(1, r("DownlinkCount").ToString)

                                Print(1, Separator)
                                ' In this layout SLR comes before RLR and uplink before downlink,
                                ' an order that differs from the compatible layout, so the
                                ' AllDataHeadline entries must follow it.
                                If Not IsDBNull(r("MeanSLR")) Then
                                    data = r("MeanSLR")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("MeanRLR")) Then
                                    data = r("MeanRLR")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)

                                If Not IsDBNull(r("MeanUplinkMos")) Then
                                    data = r("MeanUplinkMos")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("MeanDownlinkMos")) Then
                                    data = r("MeanDownlinkMos")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("MedianUplinkMos")) Then
                                    data = r("MedianUplinkMos")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("MedianDownlinkMos")) Then
                                    data = r("MedianDownlinkMos")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("UplinkMOSStdDev")) Then
                                    data = r("UplinkMOSStdDev")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("DownlinkMOSStdDev")) Then
                                    data = r("DownlinkMOSStdDev")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                ' The raw SLR, RLR, UplinkMOS and DownlinkMOS values are passed to
                                ' Print as stored, without the "0.00" format or the Numbers
                                ' culture applied to the averaged columns.
                                If Not IsDBNull(r("SLR")) Then Print(1, r("SLR"))

                                Print(1, Separator)
                                If Not IsDBNull(r("RLR")) Then Print(1, r("RLR"))

                                Print(1, Separator)
                                If Not IsDBNull(r("UplinkMOS")) Then Print(1, r("UplinkMOS"))

                                Print(1, Separator)
                                If Not IsDBNull(r("DownlinkMOS")) Then Print(1, r("DownlinkMOS"))

                                Print(1, Separator)
                                If Not IsDBNull(r("MaxDownlinkMos")) Then
                                    data = r("MaxDownlinkMos")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                Print(1, Separator)
                                If Not IsDBNull(r("MaxUplinkMos")) Then
                                    data = r("MaxUplinkMos")
                                    Print(1, data.ToString("0.00", Numbers))
                                End If

                                ' Unlike the compatible layout, this row ends straight after the
                                ' last value, with no trailing separator.
                                PrintLine(1)
                            End If
                        End If
                    Next
                    ' Closing file number 1 here flushes the output before ExportDir is updated,
                    ' so ExportDir only moves after a complete export.
                    FileClose(1)
                    ' Only the folder of the chosen file is kept, not the file name; the next
                    ' dialog still starts with "Curve" as its name.
                    ExportDir = System.IO.Path.GetDirectoryName(.FileName)
                End If
            End With
        Catch ex As Exception
            ' FileClose with no arguments closes every file opened with FileOpen, so file number 1
            ' is released even when the failure happened partway through the rows.
            FileClose()
            MessageBox.Show("Error during results export.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

End Class
