Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Operator and device under test, the Exit buttons and the delay-signal settings.
''' </summary>
Public Class TestTabTests

    <Fact>
    Public Sub OperatorEditChangesTheNameCancelKeepsItAndItComesBack()
        Using P As New Program
            ' The queued answers are taken in order, so the first Edit click takes "Alice" and the
            ' second meets Cancel, which must leave the name unchanged.
            P.Dialogs.Type("Alice").Press("Cancel")
            P.Click("OperatorEditButton")
            Assert.Equal("Alice", P.Control(Of TextBox)("OperatorTextBox").Text)
            P.Click("OperatorEditButton")
            Assert.Equal("Alice", P.Control(Of TextBox)("OperatorTextBox").Text)
        End Using
        ' A second Program built with Fresh:=False has to show the name entered by the first one.
        Using P As New Program(Fresh:=False)
            Assert.Equal("Alice", P.Control(Of TextBox)("OperatorTextBox").Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeviceEditSetsAllThreeACancelKeepsAllAndClearEmptiesThem()
        Using P As New Program
            ' The first Edit click takes the three names in turn; the test then expects the second
            ' click to take "Other" and Cancel, so Cancel discards that partial entry.
            P.Dialogs.Type("Acme").Type("Phone 1").Type("A1000").Type("Other").Press("Cancel")
            P.Click("DeviceEditButton")
            Dim Boxes() As String = {"ManufacturerTextBox", "ModelTextBox", "MEIDTextBox"}
            Assert.Equal({"Acme", "Phone 1", "A1000"}, Boxes.Select(Function(B) P.Control(Of TextBox)(B).Text))
            P.Click("DeviceEditButton")
            Assert.Equal({"Acme", "Phone 1", "A1000"}, Boxes.Select(Function(B) P.Control(Of TextBox)(B).Text))
            ' No queued answers may be left, so the second Edit click must have taken both "Other"
            ' and the Cancel.
            Assert.Equal(0, P.Dialogs.Pending)
            ' P is closed before Q is created, so Q starts only after P has shut down.
            P.Close()
            Using Q As New Program(Fresh:=False)
                Assert.Equal({"Acme", "Phone 1", "A1000"}, Boxes.Select(Function(B) Q.Control(Of TextBox)(B).Text))
                Q.Click("DUTClearButton")
                Assert.All(Boxes, Sub(B) Assert.Equal("", Q.Control(Of TextBox)(B).Text))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub EveryExitButtonClosesAndSaves()
        For Each Name As String In {"ExitButton1", "CloseButton1", "CloseButton2", "CloseButton3", "CloseButton4", "CloseButton5"}
            ' Deleting the file first means its presence afterwards can come only from this
            ' button's click.
            File.Delete(Program.WorkingFolder & "/setup.sup")
            Using P As New Program(Fresh:=False)
                P.Click(Name)
                ' The button name is passed as the message, so a failure says which button did not
                ' close the form.
                Assert.True(P.Main.IsDisposed, Name)
            End Using
            Assert.True(File.Exists(Program.WorkingFolder & "/setup.sup"), Name)
        Next
    End Sub

    <Fact>
    Public Sub EachDelaySignalKeepsItsOwnSettingsAcrossSwitchesAndRestarts()
        Dim Boxes() As String = {"CCUplinkLevelUpDown", "CCDownlinkLevelUpDown", "SpeedFactorUpDown", "LengthUpDown", "MinSNUpDown"}
        ' Each value must lie within its control's Minimum and Maximum, or setting
        ' NumericUpDown.Value throws ArgumentOutOfRangeException.
        Dim Edited() As Decimal = {-3.5D, -20D, 4D, 8192D, 1.5D}
        Using P As New Program
            Dim Signal As ComboBox = P.Control(Of ComboBox)("DelaySignalComboBox")
            ' These are signal 0's values, read before any switch, for comparison after switching
            ' back.
            Dim First() As Decimal = Boxes.Select(Function(B) P.Control(Of NumericUpDown)(B).Value).ToArray
            Signal.SelectedIndex = 1
            For Index As Integer = 0 To 4
                P.Control(Of NumericUpDown)(Boxes(Index)).Value = Edited(Index)
            Next
            ' Switching back must show signal 0's own values, not the ones just edited for signal
            ' 1.
            Signal.SelectedIndex = 0
            Assert.Equal(First, Boxes.Select(Function(B) P.Control(Of NumericUpDown)(B).Value))
            Signal.SelectedIndex = 1
            Assert.Equal(Edited, Boxes.Select(Function(B) P.Control(Of NumericUpDown)(B).Value))
        End Using
        Using P As New Program(Fresh:=False)
            ' After a restart the last selected signal, index 1, and its edited values are
            ' expected back.
            Assert.Equal(1, P.Control(Of ComboBox)("DelaySignalComboBox").SelectedIndex)
            Assert.Equal(Edited, Boxes.Select(Function(B) P.Control(Of NumericUpDown)(B).Value))
        End Using
    End Sub

End Class
