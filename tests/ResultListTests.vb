Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The result list on the Results tab: its context menu and the export buttons.
''' </summary>
Public Class ResultListTests

    ''' <summary>
    ''' Every results file and export written by this class goes under this folder.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Program.WorkingFolder & "/Results"

    ''' <summary>
    ''' Writes a results file of Count rows; the second row is not selected.
    ''' </summary>
    Friend Shared Function ResultsFile(ByVal Count As Integer) As String
        ' Each row is filled column by column in the Result table of a ResultStructure. WriteXml
        ' then stores the whole structure as the results file that Load reads.
        Dim Results As New ResultStructure
        For Index As Integer = 1 To Count
            Dim Row As DataRow = Results.Tables("Result").NewRow
            Row("No") = Index
            ' Only row 2 is unselected, so the selected exports and the selected report leave out
            ' exactly that row.
            Row("Select") = (Index <> 2)
            ' For row 1 this gives "350000001", which the compatible export writes with a leading
            ' apostrophe.
            Row("MEID") = "35000000" & Index
            Row("Model") = "Model " & Index
            Row("Manufacturer") = "Acme"
            Row("TestOperator") = "Alice"
            ' Index Mod 60 keeps the minute between 0 and 59, so more than 59 rows would not
            ' throw.
            Row("TestDateTime") = New Date(2026, 12, 1, 10, Index Mod 60, 0)
            ' Every third row (3, 6, …) fails its total and downlink MOS verdicts. In a file of
            ' three rows only the last row fails.
            Row("TotalVerdict") = (Index Mod 3 <> 0)
            Row("UplinkMOSVerdict") = True
            Row("SLRVerdict") = True
            Row("DownlinkMOSVerdict") = (Index Mod 3 <> 0)
            Row("RLRVerdict") = True
            Row("UplinkCount") = 2
            Row("DownlinkCount") = 2
            Row("MeanSLR") = 8.25
            Row("MeanRLR") = 2.5
            Row("MeanUplinkMOS") = 3.5 + Index / 100
            Row("MeanDownlinkMOS") = 3.2
            Row("MedianUplinkMOS") = 3.4
            Row("MedianDownlinkMOS") = 3.1
            Row("UplinkMOSStdDev") = 0.1
            Row("DownlinkMOSStdDev") = 0.2
            Row("SLR") = "8.10   8.40"
            Row("RLR") = "2.40   2.60"
            Row("UplinkMOS") = "3.40   3.60"
            Row("DownlinkMOS") = "3.10   3.30"
            Row("MaxUplinkMOS") = 3.6
            Row("MaxDownlinkMOS") = 3.3
            Results.Tables("Result").Rows.Add(Row)
        Next
        Directory.CreateDirectory(Folder)
        ' The file name is fixed, so each call overwrites the file written by the previous call.
        Dim FileName As String = Folder & "/results.rlt"
        Results.WriteXml(FileName)
        Return FileName
    End Function

    Friend Shared Sub Load(ByVal P As Program, ByVal FileName As String)
        ' The OK answer and the file name are queued before the click, because the click opens the
        ' dialogs they answer.
        P.Dialogs.Press("OK").File(FileName)
        P.Click("LoadResultsToolStripMenuItem")
    End Sub

    <Fact>
    Public Sub ExportsAllOrSelectedInBothFormatsAndFileTypes()
        Using P As New Program
            Load(P, ResultsFile(3))
            Assert.Equal(3, P.Field(Of DataTable)("ResultList").Rows.Count)
            ' The loops cover both formats and both file types, which makes four all/selected
            ' export pairs.
            For Each Format As String In {"FormatCompatibleRadioButton", "FormatAllRadioButton"}
                P.Control(Of RadioButton)(Format).Checked = True
                For Each Type As Integer In {0, 1}
                    ' Type 0 means tab-separated .txt and type 1 means comma-separated .csv. The
                    ' same Type is handed to the file dialog answer alongside the name.
                    Dim Separator As Char = If(Type = 0, ControlChars.Tab, ","c)
                    Dim AllFile As String = Folder & "/all" & Type & Format & If(Type = 0, ".txt", ".csv")
                    P.Dialogs.File(AllFile, Type)
                    P.Click("ExportAllButton")
                    Dim SelectedFile As String = Folder & "/selected" & Type & Format & If(Type = 0, ".txt", ".csv")
                    P.Dialogs.File(SelectedFile, Type)
                    P.Click("ExportSelectedResultsToolStripMenuItem")

                    Dim Lines() As String = File.ReadAllLines(AllFile)
                    ' Four lines means one heading line plus the three rows.
                    Assert.Equal(4, Lines.Length)
                    Dim Heads() As String = Lines(0).Split(Separator)
                    Dim Fields() As String = Lines(1).Split(Separator)
                    If Format = "FormatCompatibleRadioButton" Then
                        Assert.Equal("TEST_TIME_UTC", Heads(0))
                        ' In the compatible format, column 0 is the time heading. The next six
                        ' fields of row 1 come in fixed positions, with the MEID prefixed by an
                        ' apostrophe. Field 22 holds the verdict code, the sum of the four passing
                        ' verdict bits.
                        Assert.Equal({"Alice", "Acme", "Model 1", "'350000001", "2", "3.20"}, Fields.Skip(1).Take(6))
                        ' Verdict code: RLR 1 + DL MOS 2 + SLR 4 + UL MOS 8.
                        Assert.Equal("15", Fields(22))
                    Else
                        Assert.Equal("No.", Heads(0))
                        ' Columns are found by heading, so this branch does not depend on column
                        ' order. MaxDownlinkMOS 3.3 and MaxUplinkMOS 3.6 are written with two
                        ' decimals.
                        Assert.Equal("3.30", Fields(Array.IndexOf(Heads, "Max. DL MOS")))
                        Assert.Equal("3.60", Fields(Array.IndexOf(Heads, "Max. UL MOS")))
                        ' Lines(3) is data row 3, whose TotalVerdict is false because 3 Mod 3 = 0.
                        Assert.Equal("Fail", Lines(3).Split(Separator)(Array.IndexOf(Heads, "Verdict")))
                    End If
                    Dim Selected() As String = File.ReadAllLines(SelectedFile)
                    ' The selected export equals the full export minus data row 2, the only
                    ' unselected row.
                    Assert.Equal({Lines(0), Lines(1), Lines(3)}, Selected)
                Next
            Next
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    ''' <summary>
    ''' Clicks a cell of a grid with the mouse.
    ''' </summary>
    Friend Shared Sub ClickCell(ByVal Grid As DataGrid, ByVal Row As Integer, ByVal Column As Integer)
        ' The click lands in the middle of the cell. For example, X 40 and Width 20 give x = 50.
        Dim Bounds As Drawing.Rectangle = Grid.GetCellBounds(Row, Column)
        Dim Args As New MouseEventArgs(MouseButtons.Left, 1, Bounds.X + Bounds.Width \ 2, Bounds.Y + Bounds.Height \ 2, 0)
        For Each Handler As String In {"OnMouseDown", "OnMouseUp"}
            ' OnMouseDown and OnMouseUp are protected members of DataGrid, so they are reached
            ' through reflection. Calling them in that order makes the grid handle a full click.
            GetType(DataGrid).GetMethod(Handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid, {Args})
        Next
        ' DoEvents lets messages queued by the click run before the caller goes on.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ASelectBoxClickedTwiceAndOnceMoreLeavesTheExportsWhole()
        Using P As New Program
            Dim Results As DataTable = P.Field(Of DataTable)("ResultList")
            Load(P, ResultsFile(3))
            Dim Grid As DataGrid = CType(P.ShowTab("ResultsDataGrid"), DataGrid)
            ' Column 1 of row 0 is clicked three times. The selected export below has one data
            ' row, which holds only if row 0 ends up unselected, because row 2 is unselected in
            ' the file.
            For Click As Integer = 1 To 3
                ClickCell(Grid, 0, 1)
            Next
            Grid.CurrentRowIndex = 2
            P.Dialogs.File(Folder & "/all.txt")
            P.Click("ExportAllButton")
            ' The full export still has all three rows after the clicks.
            Assert.Equal(4, File.ReadAllLines(Folder & "/all.txt").Length)
            P.Dialogs.File(Folder & "/selected.txt")
            P.Click("ExportSelectedButton")
            Assert.Equal(2, File.ReadAllLines(Folder & "/selected.txt").Length)
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub ClearMarkedClearSelectedSaveLoadAndClearAll()
        Using P As New Program
            Dim Results As DataTable = P.Field(Of DataTable)("ResultList")
            Load(P, ResultsFile(4))
            ' ShowTab returns the grid once its tab is shown. Setting the current row marks row 0
            ' for the clear that follows.
            CType(P.ShowTab("ResultsDataGrid"), DataGrid).CurrentRowIndex = 0
            P.Click("ClearMarkedResultToolStripMenuItem")
            ' Row 1 ("Model 1") is gone.
            Assert.Equal({"Model 2", "Model 3", "Model 4"}, Results.Rows.Cast(Of DataRow).Select(Function(R) CStr(R("Model"))))
            ' The remaining rows are renumbered from 1.
            Assert.Equal({1L, 2L, 3L}, Results.Rows.Cast(Of DataRow).Select(Function(R) CLng(R("No"))))
            P.Click("ClearSelectedResultsToolStripMenuItem")
            ' Only "Model 2" was unselected, so clearing the selected results leaves it alone.
            Assert.Equal({"Model 2"}, Results.Rows.Cast(Of DataRow).Select(Function(R) CStr(R("Model"))))

            Dim Saved As String = Folder & "/saved.rlt"
            P.Dialogs.File(Saved)
            P.Click("SaveResultsToolStripMenuItem")
            ' The values of the single remaining row are kept to compare with the reloaded file.
            Dim Kept() As Object = Results.Rows(0).ItemArray
            ' Cancel in the confirmation keeps the list, and OK below empties it.
            P.Dialogs.Press("Cancel")
            P.Click("ClearAllResultsToolStripMenuItem")
            Assert.Equal(1, Results.Rows.Count)
            P.Dialogs.Press("OK")
            P.Click("ClearAllResultsToolStripMenuItem")
            Assert.Equal(0, Results.Rows.Count)
            ' Clearing the marked result on an empty list must not raise a dialog; the final
            ' Unexpected check covers this.
            P.Click("ClearMarkedResultToolStripMenuItem")
            Load(P, Saved)
            ' Loading the saved file brings back the row with identical values.
            Assert.Equal(Kept, Results.Rows(0).ItemArray)
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

End Class
