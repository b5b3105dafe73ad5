Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as a user would: its Files/ installed where it looks for them, Form1 shown on the
''' working folder of the tests' settings, its controls clicked, and its modal dialogs answered.
''' </summary>
Public Class Program
    Implements IDisposable

    Public Const WorkingFolder As String = "/tmp/AcousticCheckTests"
    Public Const InstallFolder As String = "/Bellefen&Prisator/1GA69 AcousticCheck"
    Public Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory

    Public ReadOnly Main As Form1
    Public ReadOnly Dialogs As New DialogAnswers

    ''' <summary>
    ''' Starts the program; Fresh removes the working folder first, as on a first start, and Answers
    ''' queues the answers to the dialogs of the start.
    ''' </summary>
    Private Shared ReadOnly AnalyzerDefaults As String = File.ReadAllText(Path.Combine(Bin, "Upx.shipped.ini"))

    ''' <summary>
    ''' Changes settings of the analyzer stand-in ("Key=Value"); it reads them when the program next
    ''' connects. Each start of the program begins from the shipped settings.
    ''' </summary>
    Public Shared Sub Analyzer(ByVal ParamArray Settings() As String)
        File.WriteAllText(Path.Combine(Bin, "Upx.ini"), AnalyzerDefaults & vbLf & String.Join(vbLf, Settings) & vbLf)
    End Sub

    Public Sub New(Optional ByVal Fresh As Boolean = True, Optional ByVal Answers As Action(Of DialogAnswers) = Nothing)
        Analyzer()
        Install()
        If Fresh AndAlso Directory.Exists(WorkingFolder) Then Directory.Delete(WorkingFolder, True)
        If Answers IsNot Nothing Then Answers(Dialogs)
        Main = New Form1
        Main.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Puts the built Files/ into the install folder, keeping their times as an installer does, and
    ''' sets the program's WorkingDirectory setting to the tests' working folder (under Mono a test
    ''' domain reads no application settings from a configuration file).
    ''' </summary>
    Public Shared Sub Install()
        Dim Settings As Configuration.ApplicationSettingsBase = CType(GetType(Form1).Assembly.GetType("PELLEVO.AcousticCheck.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        Settings("WorkingDirectory") = WorkingFolder
        Directory.CreateDirectory(InstallFolder & "/Files")
        For Each Source As String In Directory.GetFiles(Path.Combine(Bin, "Files"))
            File.Copy(Source, InstallFolder & "/Files/" & Path.GetFileName(Source), True)
        Next
        ' A signal's level file is newer than the signal, whatever order the checkout wrote them in.
        For Each Level As String In Directory.GetFiles(InstallFolder & "/Files", "*.cal")
            Dim Signal As String = Path.ChangeExtension(Level, ".wav")
            If File.Exists(Signal) Then File.SetLastWriteTimeUtc(Level, File.GetLastWriteTimeUtc(Signal).AddSeconds(1))
        Next
    End Sub

    ''' <summary>
    ''' Copies a file of the tests' Data folder to Folder and returns its path there.
    ''' </summary>
    Public Shared Function Data(ByVal Name As String, ByVal Folder As String) As String
        Directory.CreateDirectory(Folder)
        File.Copy(Path.Combine(Bin, "Data", Name), Path.Combine(Folder, Name), True)
        Return Path.Combine(Folder, Name)
    End Function

    Public Function Control(Of T)(ByVal Name As String) As T
        Return CType(GetType(Form1).GetProperty(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main), T)
    End Function

    Public Function Field(Of T)(ByVal Name As String) As T
        Return CType(GetType(Form1).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main), T)
    End Function

    ''' <summary>
    ''' Chooses the tab that holds a control of the main window and returns the control.
    ''' </summary>
    Public Function ShowTab(ByVal Name As String) As Control
        Dim Item As Control = Control(Of Control)(Name)
        Dim Page As Control = Item.Parent
        Do Until Page Is Nothing OrElse TypeOf Page Is TabPage
            Page = Page.Parent
        Loop
        If Page IsNot Nothing Then Control(Of TabControl)("TabControl1").SelectedTab = CType(Page, TabPage)
        Application.DoEvents()
        Return Item
    End Function

    ''' <summary>
    ''' Clicks a button (on its tab, which is chosen first) or a menu item of the main window.
    ''' </summary>
    Public Sub Click(ByVal Name As String)
        Dim Item As Object = Control(Of Object)(Name)
        If TypeOf Item Is ToolStripItem Then
            CType(Item, ToolStripItem).PerformClick()
        Else
            ShowTab(Name)
            CType(Item, Button).PerformClick()
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Ends the program as the user does, through its window's Close.
    ''' </summary>
    Public Sub Close()
        Main.Close()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Main.IsDisposed Then Close()
        Dialogs.Dispose()
    End Sub

End Class

''' <summary>
''' Answers, in order, the modal dialogs that open while it runs; a dialog with no answer left is
''' noted in Unexpected and cancelled so that no test waits on it.
''' </summary>
Public Class DialogAnswers
    Implements IDisposable

    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Handled As New Dictionary(Of Form, Date)
    Private ReadOnly Clock As New Timer With {.Interval = 100}
    Public ReadOnly Shown As New List(Of String)
    Public ReadOnly Unexpected As New List(Of String)

    Public Sub New()
        AddHandler Clock.Tick, AddressOf Answer
        Clock.Start()
    End Sub

    ''' <summary>
    ''' Caption and message of a dialog, as the user reads them.
    ''' </summary>
    Public Shared Function Describe(ByVal Dialog As Form) As String
        Dim Message As FieldInfo = Dialog.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return Dialog.Text & ": " & If(Message Is Nothing, String.Empty, CStr(Message.GetValue(Dialog)))
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not Dialog.Modal OrElse Not Dialog.Visible Then Continue For
            If Handled.ContainsKey(Dialog) Then
                ' An answered dialog that stays open would hold the test: it is noted and cancelled.
                If (Date.Now - Handled(Dialog)).TotalSeconds > 10 Then
                    Unexpected.Add("still open: " & Describe(Dialog))
                    Dialog.DialogResult = DialogResult.Cancel
                End If
                Continue For
            End If
            ' A dialog object may be shown again (the program's file dialogs are), so it counts as
            ' answered only until it closes.
            Handled(Dialog) = Date.Now
            Dim Open As Form = Dialog
            AddHandler Dialog.VisibleChanged, Sub() If Not Open.Visible Then Handled.Remove(Open)
            Shown.Add(Describe(Dialog))
            If Answers.Count = 0 Then
                Unexpected.Add(Describe(Dialog))
                Dialog.DialogResult = DialogResult.Cancel
            Else
                ' Run after this tick, so that a dialog the answer opens is answered by a later tick.
                Dim Action As Action(Of Form) = Answers.Dequeue()
                Dialog.BeginInvoke(New MethodInvoker(Sub() Action(Dialog)))
            End If
            Return
        Next
    End Sub

    Public Function Add(ByVal Action As Action(Of Form)) As DialogAnswers
        Answers.Enqueue(Action)
        Return Me
    End Function

    ''' <summary>
    ''' Clicks buttons of the dialog one after the other (a button may open a dialog of its own, which the
    ''' next answer takes).
    ''' </summary>
    Public Function Press(ByVal ParamArray Texts() As String) As DialogAnswers
        Return Add(Sub(Dialog)
                       For Each Text As String In Texts
                           Buttons(Dialog).First(Function(B) B.Text.Replace("&", "") = Text).PerformClick()
                       Next
                   End Sub)
    End Function

    ''' <summary>
    ''' Types a text into the dialog's first text box, then presses OK.
    ''' </summary>
    Public Function Type(ByVal Text As String) As DialogAnswers
        Return Add(Sub(Dialog)
                       All(Of TextBox)(Dialog).First.Text = Text
                       Buttons(Dialog).First(Function(B) B.Text = "OK").PerformClick()
                   End Sub)
    End Function

    ''' <summary>
    ''' Chooses a file in an open or save dialog; FileType picks the entry of its type list.
    ''' </summary>
    Public Function File(ByVal FileName As String, Optional ByVal FileType As Integer = 0) As DialogAnswers
        Return Add(Sub(Dialog)
                       Dim Boxes As List(Of ComboBox) = All(Of ComboBox)(Dialog).Where(Function(C) C.GetType Is GetType(ComboBox)).ToList
                       Boxes(0).SelectedIndex = FileType
                       Boxes(1).Text = FileName
                       Buttons(Dialog).First(Function(B) {"Save", "Open", "OK"}.Contains(B.Text.Replace("&", ""))).PerformClick()
                   End Sub)
    End Function

    Public Function Pending() As Integer
        Return Answers.Count
    End Function

    Public Shared Function All(Of T As Control)(ByVal Parent As Control) As List(Of T)
        Dim Found As New List(Of T)
        For Each Child As Control In Parent.Controls
            If TypeOf Child Is T Then Found.Add(CType(Child, T))
            Found.AddRange(All(Of T)(Child))
        Next
        Return Found
    End Function

    Private Shared Function Buttons(ByVal Dialog As Form) As List(Of Button)
        Return All(Of Button)(Dialog)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Stop()
        Clock.Dispose()
    End Sub

End Class
