Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' These tests cover what a start copies into the working folder, what closing saves, and what the
''' next start restores.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartFillsTheWorkingFolderAndCloseSavesTheSettings()
        Using P As New Program
            ' A first start copies every file of the installed Files folder into the working
            ' folder.
            For Each Installed As String In Directory.GetFiles(Program.InstallFolder & "/Files")
                Assert.True(File.Exists(Path.Combine(Program.WorkingFolder, Path.GetFileName(Installed))), Installed)
            Next
            ' Version.Inf must hold exactly these two lines after a first start.
            Assert.Equal({"UPV_1GA62_VER", "1.1.0"}, File.ReadAllLines(Program.WorkingFolder & "/Version.Inf"))
            Assert.Empty(P.Dialogs.Shown)
            ' Close is called inside the Using, so the settings files checked below exist once the
            ' instance is gone.
            P.Close()
        End Using
        Assert.Equal("UPV_ACCH_SETUP", File.ReadAllLines(Program.WorkingFolder & "/setup.sup")(0))
        Assert.True(File.Exists(Program.WorkingFolder & "/data.xml"))
    End Sub

    <Fact>
    Public Sub FirstStartsFileDialogOpensInTheWorkingFolder()
        Using P As New Program
            Dim LookIn As String = Nothing
            P.Dialogs.Press("Browse File").Add(Sub(Dialog)
                                                   ' The file dialog's folder combo box is found by its
                                                   ' type name. Its text is the folder the dialog
                                                   ' opened in, and the dialog is then cancelled.
                                                   LookIn = DialogAnswers.All(Of ComboBox)(Dialog).First(Function(C) C.GetType.Name = "DirComboBox").Text
                                                   Dialog.DialogResult = DialogResult.Cancel
                                               End Sub).Press("Cancel")
            P.Click("AddButton")
            ' The combo box shows only the last part of the folder path.
            Assert.Equal(Path.GetFileName(Program.WorkingFolder), LookIn)
        End Using
    End Sub

    <Fact>
    Public Sub NextStartBringsBackWhatTheLastOneSaved()
        Using P As New Program
            P.Control(Of TabControl)("TabControl1").SelectedIndex = 2
            ' Toggling the check box makes the saved state differ from the first-start state,
            ' whichever that is.
            P.Control(Of CheckBox)("LRLimitCheckBox").Checked = Not P.Control(Of CheckBox)("LRLimitCheckBox").Checked
            P.Control(Of NumericUpDown)("ULMosNumericUpDown").Value = 3.3D
        End Using
        Dim Limit As Boolean
        Using P As New Program(Fresh:=False)
            Assert.Empty(P.Dialogs.Shown)
            Assert.Equal(2, P.Control(Of TabControl)("TabControl1").SelectedIndex)
            Assert.Equal(3.3D, P.Control(Of NumericUpDown)("ULMosNumericUpDown").Value)
            Limit = P.Control(Of CheckBox)("LRLimitCheckBox").Checked
        End Using
        Using P As New Program
            ' A fresh start shows the first-start state again, which differs from the toggled
            ' value saved by the first instance.
            Assert.NotEqual(Limit, P.Control(Of CheckBox)("LRLimitCheckBox").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub ChangedWorkingFileIsRestoredWhenTheUserSaysYes()
        Dim Installed As String = File.ReadAllText(Program.InstallFolder & "/Files/MicCal.SET")
        ' An empty instance is enough to fill the working folder with the installed files.
        Using P As New Program
        End Using
        ' The appended line makes the working copy differ from the installed file. The next start
        ' asks once, and Yes restores the installed content.
        File.AppendAllText(Program.WorkingFolder & "/MicCal.SET", "OUTPut ON" & vbLf)
        Using P As New Program(Fresh:=False, Answers:=Sub(D) D.Press("Yes"))
            Assert.Equal(1, P.Dialogs.Shown.Count)
        End Using
        Assert.Equal(Installed, File.ReadAllText(Program.WorkingFolder & "/MicCal.SET"))
    End Sub

End Class
