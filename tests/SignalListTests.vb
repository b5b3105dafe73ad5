Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The signal list on the Setup tab, driven through its context menu.
''' </summary>
Public Class SignalListTests

    ''' <summary>
    ''' Every signal file and signal list written by this class goes under this folder.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Program.WorkingFolder & "/Signals"

    ''' <summary>
    ''' Adds a signal file through the menu and the Signal dialog's Browse and Save.
    ''' </summary>
    Private Shared Sub AddSignal(ByVal P As Program, ByVal Name As String)
        ' The answers are used in order: Browse File, then Save, in the Signal dialog. The queued
        ' file answers the browse dialog with the path Program.Data gives for Name in Folder.
        P.Dialogs.Press("Browse File", "Save").File(Program.Data(Name, Folder))
        P.Click("AddSignalToolStripMenuItem")
    End Sub

    Private Shared Function Names(ByVal P As Program) As String()
        ' Names are read through the view, so they come out in the order shown, which can differ
        ' from the table's row order.
        Return P.Field(Of DataView)("SignalDataView").Cast(Of DataRowView).Select(Function(R) CStr(R("Name"))).ToArray
    End Function

    <Fact>
    Public Sub AddEditMoveAndRemoveThroughTheMenu()
        Using P As New Program
            Dim Signals As DataTable = P.Field(Of DataTable)("SignalList")
            Dim Grid As DataGrid = CType(P.ShowTab("SignalDataGrid"), DataGrid)
            AddSignal(P, "speech1.wav")
            AddSignal(P, "speech2.wav")
            ' Cancel in the Signal dialog adds nothing, so the list keeps two signals.
            P.Dialogs.Press("Browse File", "Cancel").File(Program.Data("speech2.wav", Folder))
            P.Click("AddSignalToolStripMenuItem")
            Assert.Equal({"speech1", "speech2"}, Names(P))
            Assert.Equal(Folder, CStr(Signals.Rows(0)("FolderPath")))
            Assert.True(CBool(Signals.Rows(1)("Select")))
            ' The maxima follow the signal count. With two signals the LR signal maximum is 2 and
            ' the ignore-highest maximum is 1, one less than the count.
            Assert.Equal(2D, P.Control(Of NumericUpDown)("LRSignalNumericUpDown").Maximum)
            Assert.Equal(1D, P.Control(Of NumericUpDown)("IgnoreHighestNumericUpDown").Maximum)

            Grid.CurrentRowIndex = 1
            P.Dialogs.Add(Sub(D)
                              ' The first NumericUpDown in the Signal dialog takes the level, and
                              ' Save stores it in the Level column of the marked row.
                              DialogAnswers.All(Of NumericUpDown)(D).First.Value = -3D
                              DialogAnswers.All(Of Button)(D).First(Function(B) B.Text = "Save").PerformClick()
                          End Sub)
            P.Click("EditMarkedSignalToolStripMenuItem")
            Assert.Equal(-3.0, CDbl(Signals.Rows(1)("Level")))

            Grid.CurrentRowIndex = 0
            P.Click("MoveMarkedSignalDownToolStripMenuItem")
            Assert.Equal({"speech2", "speech1"}, Names(P))
            ' The current row follows the moved signal to index 1.
            Assert.Equal(1, Grid.CurrentRowIndex)
            P.Click("MoveMarkedSignalUpToolStripMenuItem")
            Assert.Equal({"speech1", "speech2"}, Names(P))

            ' Cancel in the removal confirmation keeps both rows. OK then removes the marked one,
            ' and the remaining row is renumbered to 1.
            P.Dialogs.Press("Cancel")
            P.Click("RemoveMarkedSignalToolStripMenuItem")
            Assert.Equal(2, Signals.Rows.Count)
            P.Dialogs.Press("OK")
            P.Click("RemoveMarkedSignalToolStripMenuItem")
            Assert.Equal({"speech2"}, Names(P))
            Assert.Equal(1, CInt(Signals.Rows(0)("No")))
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub SelectionRemoveSelectedSaveAndLoad()
        Dim ListFile As String = Folder & "/list.sgn"
        Using P As New Program
            Dim Signals As DataTable = P.Field(Of DataTable)("SignalList")
            AddSignal(P, "speech1.wav")
            AddSignal(P, "speech2.wav")
            ' The same file is added twice and gives two separate rows. Both drop out when only
            ' "speech2" stays selected below.
            AddSignal(P, "speech1.wav")
            P.Click("DeselectAllToolStripMenuItem")
            Assert.All(Signals.Rows.Cast(Of DataRow), Sub(R) Assert.False(CBool(R("Select"))))
            P.Click("SelectAllToolStripMenuItem")
            Assert.All(Signals.Rows.Cast(Of DataRow), Sub(R) Assert.True(CBool(R("Select"))))

            Signals.Rows(1)("Select") = False
            P.Click("RemoveSelectedSignalsToolStripMenuItem")
            Assert.Equal({"speech2"}, Names(P))
            AddSignal(P, "speech1.wav")
            ' With two signals again, the ignore-lowest maximum is one less than the count.
            Assert.Equal(1D, P.Control(Of NumericUpDown)("IgnoreLowestNumericUpDown").Maximum)

            P.Dialogs.File(ListFile)
            P.Click("SaveSignalListToolStripMenuItem")
            ' The rows as saved are kept to compare with the list loaded back below.
            Dim Saved As Object()() = Signals.Rows.Cast(Of DataRow).Select(Function(R) R.ItemArray).ToArray

            P.Dialogs.Press("Cancel")
            P.Click("RemoveAllSignalsToolStripMenuItem")
            Assert.Equal(2, Signals.Rows.Count)
            P.Dialogs.Press("OK")
            P.Click("RemoveAllSignalsToolStripMenuItem")
            Assert.Equal(0, Signals.Rows.Count)
            ' With no signals the maximum drops to 0.
            Assert.Equal(0D, P.Control(Of NumericUpDown)("IgnoreLowestNumericUpDown").Maximum)

            ' Loading first asks for confirmation (OK) and then for the file.
            P.Dialogs.Press("OK").File(ListFile)
            P.Click("LoadSignalListToolStripMenuItem")
            Assert.Equal(Saved, Signals.Rows.Cast(Of DataRow).Select(Function(R) R.ItemArray).ToArray)
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
        ' Fresh:=False starts on the working folder left by the previous instance, so the list of
        ' the last session comes back.
        Using P As New Program(Fresh:=False)
            Dim Signals As DataTable = P.Field(Of DataTable)("SignalList")
            Assert.Equal({"speech2", "speech1"}, Names(P))
            Signals.Rows(0)("Select") = False
            P.Click("RemoveSelectedSignalsToolStripMenuItem")
            Assert.Equal({"speech2"}, Names(P))
            ' Removing selected signals asks no confirmation here, unlike removing all or the
            ' marked signal.
            Assert.Empty(P.Dialogs.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub UpThenEditAndRemoveTakeTheMarkedSignalAndTheOrderShownIsKept()
        Using P As New Program
            For Each Name As String In {"alpha", "bravo", "charlie"}
                ' The same audio is copied under three names so that the rows can be told apart by
                ' name.
                File.Copy(Program.Data("speech1.wav", Folder), Folder & "/" & Name & ".wav", True)
                P.Dialogs.Press("Browse File", "Save").File(Folder & "/" & Name & ".wav")
                P.Click("AddButton")
            Next
            CType(P.ShowTab("SignalDataGrid"), DataGrid).CurrentRowIndex = 2
            ' Up moves the marked row 2 ("charlie") one place up in the shown order.
            P.Click("UpButton")
            Assert.Equal({"alpha", "charlie", "bravo"}, Names(P))
            P.Dialogs.Add(Sub(D)
                              DialogAnswers.All(Of NumericUpDown)(D).First.Value = -3D
                              DialogAnswers.All(Of Button)(D).First(Function(B) B.Text = "Save").PerformClick()
                          End Sub)
            P.Click("EditButton")
            ' View index 1 is "charlie" after the move, so Edit changed the marked row in the
            ' order shown and not in the table order.
            Assert.Equal(-3.0, CDbl(P.Field(Of DataView)("SignalDataView")(1)("Level")))
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
        Using P As New Program(Fresh:=False)
            Dim Signals As DataTable = P.Field(Of DataTable)("SignalList")
            ' In the next session the table itself holds the shown order, and "No" is renumbered 1
            ' to 3.
            Assert.Equal({"alpha", "charlie", "bravo"}, Signals.Rows.Cast(Of DataRow).Select(Function(R) CStr(R("Name"))))
            Assert.Equal({1, 2, 3}, Signals.Rows.Cast(Of DataRow).Select(Function(R) CInt(R("No"))))
            CType(P.ShowTab("SignalDataGrid"), DataGrid).CurrentRowIndex = 1
            P.Dialogs.Press("OK")
            P.Click("RemoveButton")
            ' The confirmation text quotes the name of the marked signal.
            Assert.Contains("'charlie'", P.Dialogs.Shown.Last)
            Assert.Equal({"alpha", "bravo"}, Names(P))
        End Using
    End Sub

    <Fact>
    Public Sub MenuItemsThatNeedARowDoNothingOnAnEmptyList()
        Using P As New Program
            ' Each of these items needs a marked row. On an empty list none of them may open a
            ' dialog or change the table.
            For Each Item As String In {"EditMarkedSignalToolStripMenuItem", "RemoveMarkedSignalToolStripMenuItem",
                                        "MoveMarkedSignalUpToolStripMenuItem", "MoveMarkedSignalDownToolStripMenuItem"}
                P.Click(Item)
            Next
            Assert.Empty(P.Dialogs.Shown)
            Assert.Equal(0, P.Field(Of DataTable)("SignalList").Rows.Count)
        End Using
    End Sub

End Class
