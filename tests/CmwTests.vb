Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Runs the CMW stand-in (a SCPI server on 127.0.0.1) with settings of a test.
''' </summary>
Public Class CmwStandIn
    Implements IDisposable

    Private Server As Process

    ''' <summary>
    ''' Starts with the shipped settings; xUnit creates one instance for all tests of CmwTests
    ''' through IClassFixture and disposes it after them.
    ''' </summary>
    Public Sub New()
        Start()
    End Sub

    ''' <summary>
    ''' (Re)starts the stand-in with its shipped settings and the given "Key=Value" changes.
    ''' </summary>
    Public Sub Start(ByVal ParamArray Settings() As String)
        [Stop]()
        Dim FileName As String = Path.Combine(Program.Bin, "CMW.test.ini")
        ' The test settings follow the shipped ones in a separate CMW.test.ini, so CMW.ini itself
        ' stays unchanged; Start() with no settings adds only empty lines.
        File.WriteAllText(FileName, File.ReadAllText(Path.Combine(Program.Bin, "CMW.ini")) & vbLf & String.Join(vbLf, Settings) & vbLf)
        ' Runs CMW.exe under mono with both paths quoted, since they may hold spaces; standard
        ' output is redirected so it can be read below.
        Server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Program.Bin, "CMW.exe") & """ """ & FileName & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Server.StandardOutput.ReadLine()
    End Sub

    Public Sub [Stop]()
        ' Only a running process is killed, but the code waits in any case, so a following Start
        ' never overlaps the old one.
        If Server IsNot Nothing AndAlso Not Server.HasExited Then Server.Kill()
        If Server IsNot Nothing Then Server.WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub

End Class

''' <summary>
''' The CMW Remote tab: search, the connection radio buttons, an entered IP address, and the saved
''' connection.
''' </summary>
Public Class CmwTests
    Implements IClassFixture(Of CmwStandIn)

    Private ReadOnly Server As CmwStandIn

    Public Sub New(ByVal Server As CmwStandIn)
        ' The fixture is shared, so a test that stops it must start it again.
        Me.Server = Server
    End Sub

    Private Shared Function Status(ByVal P As Program) As String
        ' Shows "CMW: " followed by the connection in use or NC.
        Return P.Control(Of ToolStripStatusLabel)("CMWToolStripStatusLabel").Text
    End Function

    <Fact>
    Public Sub SearchFindsTheStandInAndEachConnectionConnects()
        Using P As New Program
            ' A search fills one combo box per connection: GPIB and USB entries are an address, a
            ' bar and the identity, while LAN entries are the address alone.
            P.Click("CMWSearchButton")
            Dim Gpib As ComboBox = P.Control(Of ComboBox)("CMWGPIBComboBox")
            Dim Lan As ComboBox = P.Control(Of ComboBox)("CMWLANComboBox")
            Dim Usb As ComboBox = P.Control(Of ComboBox)("CMWUSBComboBox")
            Assert.Equal({"GPIB0::20| Rohde&Schwarz,CMW,1201.0002k50/100001,3.7.22"}, Gpib.Items.Cast(Of String))
            Assert.Equal({"127.0.0.1"}, Lan.Items.Cast(Of String))
            Assert.Equal({"USB0::0x0AAD::0x0057::100001::INSTR| Rohde&Schwarz,CMW,1201.0002k50/100001,3.7.22"}, Usb.Items.Cast(Of String))
            For Each Connection As String In {"GPIB", "LAN", "USB"}
                ' The entry is chosen first, and checking the radio button then connects, as the
                ' status and the identity in CMWIDTextBox show.
                P.Control(Of ComboBox)("CMW" & Connection & "ComboBox").SelectedIndex = 0
                P.Control(Of RadioButton)("CMW" & Connection & "RadioButton").Checked = True
                Assert.Equal("CMW: " & Connection, Status(P))
                Assert.StartsWith("Rohde&Schwarz,CMW", P.Control(Of TextBox)("CMWIDTextBox").Text)
            Next
            P.Control(Of RadioButton)("CMWOffRadioButton").Checked = True
            Assert.Equal("CMW: NC", Status(P))
            ' A second search leaves one GPIB entry, not two.
            P.Click("CMWSearchButton")
            Assert.Equal(1, Gpib.Items.Count)
            ' Shown, not just Unexpected, is empty, so no dialog opened at all.
            Assert.Empty(P.Dialogs.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub SearchWithoutTheTesterListsNoneAndAfterOffNoEntryConnects()
        Using P As New Program
            Server.Stop()
            Try
                P.Click("CMWSearchButton")
            Finally
                Server.Start()
            End Try
            For Each Connection As String In {"GPIB", "LAN", "USB"}
                Assert.Empty(P.Control(Of ComboBox)("CMW" & Connection & "ComboBox").Items)
            Next
            Assert.Empty(P.Dialogs.Shown)

            ' With the tester back, the address is typed into the input box and OK is pressed.
            P.Click("CMWSearchButton")
            P.Dialogs.Type("127.0.0.1")
            P.Click("CMWLANEnterButton")
            Assert.Equal("CMW: LAN", Status(P))
            ' After Off, choosing a LAN entry alone does not connect: the status stays NC and the
            ' identity is cleared.
            P.Control(Of RadioButton)("CMWOffRadioButton").Checked = True
            P.Control(Of ComboBox)("CMWLANComboBox").SelectedIndex = 0
            Assert.Equal("CMW: NC", Status(P))
            Assert.Equal(String.Empty, P.Control(Of TextBox)("CMWIDTextBox").Text)

            ' OK answers the failure warning, and exactly one such message appears.
            P.Dialogs.Type("127.0.0.2").Press("OK")
            P.Click("CMWLANEnterButton")
            Assert.Single(P.Dialogs.Shown.Where(Function(Text) Text.Contains("could not be established")))
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub AnEnteredAddressConnectsAWrongOneWarnsAndTheConnectionComesBack()
        Using P As New Program
            P.Dialogs.Type("127.0.0.2").Press("OK")
            P.Click("CMWLANEnterButton")
            Assert.Contains("could not be established", P.Dialogs.Shown.Last)
            ' A failed entry leaves the Off button checked.
            Assert.True(P.Control(Of RadioButton)("CMWOffRadioButton").Checked)
            Assert.Equal("CMW: NC", Status(P))
            ' A search selects the tester it finds, not the address entered before.
            P.Click("CMWSearchButton")
            Assert.Equal("127.0.0.1", P.Control(Of ComboBox)("CMWLANComboBox").SelectedItem)

            P.Dialogs.Type("127.0.0.1")
            P.Click("CMWLANEnterButton")
            Assert.Equal("CMW: LAN", Status(P))
            ' A working address also checks the LAN radio button.
            Assert.True(P.Control(Of RadioButton)("CMWLANRadioButton").Checked)
            Assert.Empty(P.Dialogs.Unexpected)
        End Using
        Using P As New Program(Fresh:=False)
            Assert.Equal("CMW: LAN", Status(P))
            Assert.Equal("127.0.0.1", P.Control(Of ComboBox)("CMWLANComboBox").SelectedItem)
        End Using
    End Sub

End Class
