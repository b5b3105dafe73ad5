Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The report of all or selected results.
''' </summary>
Public Class ReportTests

    ''' <summary>
    ''' Per page: the first and next result index and the number of results drawn.
    ''' </summary>
    Private Shared Function Watch(ByVal P As Program) As List(Of Integer())
        ' Each entry is {first row index, next row index, rows drawn on that page}. The list is
        ' returned at once and fills only while the PrintPage handler runs, so callers read it
        ' after a print or preview has finished.
        Dim Pages As New List(Of Integer())
        Dim First As Integer = 0, Drawn As Integer = 0
        AddHandler P.Control(Of PrintDocument)("RPT").PrintPage,
            Sub(sender, e)
                ' A CurrentPosition of 1 marks the first page of a new print run, so the counters
                ' and the list are reset. A preview that prints again therefore leaves only the
                ' pages of its last run.
                If P.Field(Of Integer)("CurrentPosition") = 1 Then
                    First = 0
                    Drawn = 0
                    Pages.Clear()
                End If
                Dim [Next] As Integer = P.Field(Of Integer)("CurrentRowIndex")
                ' Rows drawn on this page are the running RowCount minus its value after the
                ' previous page. For example, RowCount 5 and then 9 gives 5 for the first page and
                ' 4 for the second.
                Pages.Add({First, [Next], P.Field(Of Integer)("RowCount") - Drawn})
                First = [Next]
                Drawn = P.Field(Of Integer)("RowCount")
            End Sub
        Return Pages
    End Function

    ''' <summary>
    ''' Lets the preview draw its pages, notes how many pages it shows, then closes it.
    ''' </summary>
    Private Shared Function SeeAndClose(ByVal Seen As List(Of Integer)) As Action(Of Form)
        Return Sub(Preview)
                   Dim Control As PrintPreviewControl = CType(Preview, PrintPreviewDialog).PrintPreviewControl
                   ' Refresh makes the control build and render its pages before they are counted.
                   Control.Refresh()
                   ' page_infos is a non-public field of PrintPreviewControl, read by reflection.
                   ' The length of its array is the number of pages the preview holds.
                   Seen.Add(CType(GetType(PrintPreviewControl).GetField("page_infos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Control), Array).Length)
                   ' Cancel closes the dialog, so the menu click that opened the preview can
                   ' return.
                   Preview.DialogResult = DialogResult.Cancel
               End Sub
    End Function

    <Fact>
    Public Sub PreviewDrawsEachResultOfTheModeOnceOverSeveralPages()
        Using P As New Program
            ResultListTests.Load(P, ResultListTests.ResultsFile(12))
            Dim Results As DataTable = P.Field(Of DataTable)("ResultList")
            ' Row 4 is unselected and row 7 gets a DBNull Select. Row 1 is already written
            ' unselected by ResultsFile, so three of the twelve rows drop out of the selected
            ' report, giving the 9 expected below.
            Results.Rows(4)("Select") = False
            Results.Rows(7)("Select") = DBNull.Value
            P.Control(Of CheckBox)("PreviewCheckBox").Checked = True
            Dim Pages As List(Of Integer()) = Watch(P)
            Dim Seen As New List(Of Integer)

            P.Dialogs.Add(SeeAndClose(Seen))
            P.Click("ReportAllResultsToolStripMenuItem")
            Assert.True(Pages.Count > 1)
            Assert.Equal({Pages.Count}, Seen)
            ' The next index of the last page must equal the row count, so the pages reach past
            ' every row.
            Assert.Equal(12, Pages.Last()(1))
            ' In all-results mode each page draws exactly the rows its index span covers, so no
            ' row is skipped or drawn twice.
            Assert.All(Pages, Sub(Page) Assert.Equal(Page(1) - Page(0), Page(2)))
            Assert.Equal(12, Pages.Sum(Function(Page) Page(2)))
            ' The current row index is back at 0 after the report, so the next report starts at
            ' the first row.
            Assert.Equal(0, P.Field(Of Integer)("CurrentRowIndex"))

            P.Dialogs.Add(SeeAndClose(Seen))
            P.Click("ReportSelectedResultsToolStripMenuItem")
            Assert.Equal(Pages.Count, Seen.Last)
            Dim Selected() As Boolean = Results.Rows.Cast(Of DataRow).Select(Function(R) Not IsDBNull(R("Select")) AndAlso CBool(R("Select"))).ToArray
            ' In selected mode a page's span still runs over all rows, but the page draws only the
            ' selected ones inside it. A DBNull Select counts as not selected.
            Assert.All(Pages, Sub(Page) Assert.Equal(Enumerable.Range(Page(0), Page(1) - Page(0)).Count(Function(I) Selected(I)), Page(2)))
            Assert.Equal(9, Pages.Sum(Function(Page) Page(2)))
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub PrintDialogCancelPrintsNothingAndTheProgramGoesOn()
        Using P As New Program
            ResultListTests.Load(P, ResultListTests.ResultsFile(3))
            P.Control(Of CheckBox)("PreviewCheckBox").Checked = False
            Dim Pages As List(Of Integer()) = Watch(P)
            ' Cancel answers the print dialog that opens when preview is off. No PrintPage event
            ' fires, so Pages stays empty.
            P.Dialogs.Press("Cancel")
            P.Click("ReportSelectedResultsToolStripMenuItem")
            Assert.Empty(Pages)
            ' The last dialog shown is recorded as its caption and text joined by ": ".
            Assert.Equal("Print: ", P.Dialogs.Shown.Last)
            Assert.False(P.Main.IsDisposed)
        End Using
    End Sub

End Class
