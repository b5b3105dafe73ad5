Imports System.Math

Public Class UPVRemote
    ''' <summary>
    ''' One shared instrument session for all callers. Every method here works on the same
    ''' connection and the same flags.
    ''' </summary>
    Private Shared UPV As New Upx.Application

    Private Shared _UPVTimeout As Int32 = 50000 'timeout in ms
    ''' <summary>
    ''' Sticky: any call can set it, and only ResetUPVErrorInfo clears it, so one failure stays
    ''' visible through later steps.
    ''' </summary>
    Private Shared _UPVError As Boolean = False
    Private Shared _UPVErrorMessage As String
    Private Shared _UPVConnected As Boolean = False
    Private Shared _EndSweep As Boolean = False
    Private Shared _Overload As Boolean = False
    Private Shared _Overload2 As Boolean = False


    ''' <summary>
    ''' Spins without sleeping, keeping the UI responsive but using a full CPU core for the whole
    ''' delay.
    ''' </summary>
    Private Shared Sub Delay(ByVal DelayTime As Int64)
        'This sub causes a delay using Doevents so other processing can continue
        Dim StartTime As Stopwatch

        StartTime = Stopwatch.StartNew()
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop Until StartTime.ElapsedMilliseconds > DelayTime
    End Sub

    ''' <summary>
    ''' Sleeps in 50 ms slices, so the wait can run up to about 50 ms past DelayTime.
    ''' </summary>
    Private Shared Sub Snooze(ByVal DelayTime As Int64)
        'This sub does a sleep/doevents loop so that all other tasks can be performed during a long wait.
        Dim StartTime As Stopwatch

        StartTime = Stopwatch.StartNew()
        Do
            System.Threading.Thread.Sleep(50)
            System.Windows.Forms.Application.DoEvents()
        Loop Until StartTime.ElapsedMilliseconds > DelayTime
    End Sub

    Public Shared Function InitiateUpx(ByVal Input As String) As Boolean
        'This function opens the remote connection to the UPV
        Dim sString As String
        Dim Count As Integer
        Dim NoError = False

        Count = 0
        Try
            ' Once connected, later calls return True at once without touching the instrument.
            If _UPVConnected = True Then Return True
            'this is only run by the first module test to be started
            UPV.InitTCP(Input)

            UPV.Timeout = _UPVTimeout

            ' Drains the error queue until a reply starts with "0", giving up after 10001 reads.
            Do
                UPV.Write("SYST:ERR?")
                sString = UPV.Read()

                'Check there is no error
                If sString.StartsWith("0") Then
                    NoError = True
                End If

                'Cope with error -249 problem
                Count = Count + 1
            Loop Until NoError Or Count > 10000

            ' Set even when the loop gave up by count, so the return value, not this flag, shows
            ' whether the queue was emptied.
            _UPVConnected = True

            ProgramMonitoring.logScpiCommand("-> UPV ", "InitTCP")
        Catch ex As Exception
            _UPVError = True
            _UPVErrorMessage = "Initialization of UPV remote control failed."
        End Try
        Return NoError

    End Function

    Public Shared Sub CloseUpx()
        'This sub closes the remote connection to the UPV
        UPV.Close()
        ProgramMonitoring.logScpiCommand("-> UPV ", "CloseUpx")
        Delay(200)

        _UPVConnected = False
    End Sub

    Public Shared Sub ClearErrorQueue()
        'This sub clears the UPV error queue
        Dim ReadBuffer As String

        Do
            UPV.Write("SYST:ERR?")
            ' Gives the instrument time to answer before the read.
            Delay(100)
            ReadBuffer = UPV.Read
            ' An empty read means no reply came, so there is nothing left to clear.
        Loop Until ReadBuffer = String.Empty OrElse ReadBuffer.StartsWith("0")
        ProgramMonitoring.logScpiCommand("-> UPV ", "ClearErrorQueue")
    End Sub

    Public Shared Sub Preset()
        'Sends a *RST to the UPV
        UPV.Write("*RST")
        ProgramMonitoring.logScpiCommand("-> UPV ", "*RST")

        'Set the voltage to be zero after reset. Otherwise it will restore to whatever setting.
        UPV.Write("SOURce:VOLTage 0V")
        ProgramMonitoring.logScpiCommand("-> UPV ", "SOURce:VOLTage 0V")
    End Sub
    Public Shared Sub UnloadWavFile()
        ' A failed query returns an empty string, so nothing is loaded then.
        If UPVQuery2("SOURce:FUNCtion?").StartsWith("PLAY") Then
            UPVCommand2("MMEMory:LOAD:ARBitrary 'D:/UPV/User/RS_EXAM.WAV'")

        End If
    End Sub
    Public Shared Sub UPVCommand2(ByVal CommandString As String)

        Dim UPVError As String
        Dim count As Integer = 0
        Dim TimeInitial As Stopwatch

        UPV.Write(CommandString)

        Do
            count = count + 1

            ' Each attempt gets its own deadline of _UPVTimeout + 1000 ms (51000 ms with the
            ' default). count > 3 means four attempts all returned empty.
            TimeInitial = Stopwatch.StartNew()
            UPV.Write("Syst:Err?")
            Do
                UPVError = UPV.Read()
            Loop Until (UPVError <> String.Empty) Or (TimeInitial.ElapsedMilliseconds > _UPVTimeout + 1000)

        Loop Until (UPVError <> String.Empty) Or count > 3

        If count > 3 Then
            _UPVError = True
            _UPVErrorMessage = "TCP Connection Fail"
        Else
            ' Either reply form counts as no error: a leading code 0 or a trailing "No error"
            ' text.
            If Not (UPVError.StartsWith("0") Or UPVError.EndsWith("""No error""")) Then
                _UPVError = True
                _UPVErrorMessage = UPVError
            End If

            ProgramMonitoring.logScpiCommand("-> UPV ", CommandString & vbTab & "Err = " & UPVError)
        End If

    End Sub



    Public Shared Sub UPVStartSingle()
        'This starts a single UPV sweep by setting the UPV to sweep once and waits until the sweep has ended
        Dim ReadBuffer As String
        Dim OperStatusString As String = String.Empty
        Dim InitialOper As Integer = 24

        _EndSweep = False
        ProgramMonitoring.logScpiCommand("-> UPV ", "UPVStartSingle")


        ' *CLS empties the status registers and the error queue, so the Syst:Err? after the sweep
        ' reports only errors raised since this point.
        UPV.Write("*CLS")
        UPV.Write("INIT:CONT OFF")

        Do
            ' Snooze pumps Windows messages, so EndSweep can run during this wait; the _EndSweep
            ' flag it sets is what ends the loop early.
            Snooze(200)
            If OperStatusString <> String.Empty Then
                InitialOper = Val(OperStatusString)
            End If

            UPV.Write("STAT:OPER:COND?")
            OperStatusString = UPV.Read()
        Loop Until ((Val(OperStatusString) And 24) = 0 And (InitialOper And 24) = 0) Or _EndSweep

        'Check if UPV has an error. If the UPV meas. Time is too short then it will show sweep error.
        UPV.Write("Syst:Err?")
        Dim TimeInitial As Stopwatch = Stopwatch.StartNew()
        Do
            ReadBuffer = UPV.Read()
        Loop Until (ReadBuffer <> String.Empty) Or (TimeInitial.ElapsedMilliseconds > _UPVTimeout + 1000)
        ProgramMonitoring.logScpiCommand("<- UPV ", "Err = " & ReadBuffer)

        If Not (ReadBuffer.StartsWith("0")) Then
            _UPVError = True
            _UPVErrorMessage = ReadBuffer
        End If

    End Sub

    Public Shared Sub UPVWaitForTermination()
        'Wait for Termination of a single sweep mode
        Dim ReadBuffer As String
        Dim OperStatusString As String = String.Empty
        Dim InitialOper As Integer = 24
        Do
            Snooze(200)
            If OperStatusString <> String.Empty Then
                InitialOper = Val(OperStatusString)
            End If

            UPV.Write("STAT:OPER:COND?")
            OperStatusString = UPV.Read()
        Loop Until ((Val(OperStatusString) And 24) = 0 And (InitialOper And 24) = 0) Or _EndSweep

        'Check if UPV has an error. If the UPV meas. Time is too short then it will show sweep error.
        UPV.Write("Syst:Err?")
        Dim TimeInitial As Stopwatch = Stopwatch.StartNew()
        Do
            ReadBuffer = UPV.Read()
        Loop Until (ReadBuffer <> String.Empty) Or (TimeInitial.ElapsedMilliseconds > _UPVTimeout + 1000)
        ProgramMonitoring.logScpiCommand("<- UPV ", "Err = " & ReadBuffer)

        If Not (ReadBuffer.StartsWith("0")) Then
            _UPVError = True
            _UPVErrorMessage = ReadBuffer
        End If
    End Sub

    Public Shared Sub UPVStartRestart()
        'This starts/restarts a UPV sweep and waits until the sweep has completed
        'if we get an error, we should abort with error
        Dim ReadBuffer As String
        Dim OperStatusString As String = String.Empty
        Dim InitialOper As Integer = 24

        _EndSweep = False
        ProgramMonitoring.logScpiCommand("-> UPV ", "UPVStartRestart")

        UPV.Write("*CLS")
        ' *ESE 1 enables only the Operation Complete bit, which the *OPC sent with INIT sets.
        UPV.Write("*ESE 1")
        UPV.Write("INIT:CONT RST;*OPC")
        'Wait for block to start
        Do
            Snooze(200)
            If OperStatusString <> String.Empty Then
                InitialOper = Val(OperStatusString)
            Else

            End If
            UPV.Write("STAT:OPER:COND?")
            OperStatusString = UPV.Read()

        Loop Until ((Val(OperStatusString) And 24) = 0 And (InitialOper And 24) = 0) Or _EndSweep

        'Check if UPV has an error. If the UPV meas. Time is too short then it will show sweep error.
        UPV.Write("Syst:Err?")
        Dim TimeInitial As Stopwatch = Stopwatch.StartNew()
        Do
            ReadBuffer = UPV.Read()
        Loop Until (ReadBuffer <> String.Empty) Or (TimeInitial.ElapsedMilliseconds > _UPVTimeout + 1000)
        ProgramMonitoring.logScpiCommand("<- UPV ", "Err = " & ReadBuffer)

        If Not (ReadBuffer.StartsWith("0")) Then
            _UPVError = True
            _UPVErrorMessage = ReadBuffer
        End If
    End Sub

    Public Shared Sub UPVStartPlayMeas()
        'This starts a UPV sweep and checks for overload events while it runs.
        Dim ReadBuffer As String
        Dim OperStatusString As String = String.Empty
        Dim InitialOper As Integer = 24
        Dim EventStatusString As String
        Dim EventStatus As Integer

        _EndSweep = False

        UPV.Write("*CLS")
        UPV.Write("*ESE 1")
        UPV.Write("STAT:OPER:NTR 0")
        ' With NTR 0 and PTR 60 (4 + 8 + 16 + 32), only rising edges of those four bits are
        ' latched.
        UPV.Write("STAT:OPER:PTR 60")


        ' Reading a SCPI event register clears it, so events from before the sweep starts are not
        ' counted. The reply itself is not used.
        UPV.Write("STAT:XQUE:EVEN?")
        EventStatusString = UPV.Read()
        UPV.Write("INIT:CONT RST;*OPC")

        'Wait for block to start
        Do
            Snooze(200)
            If OperStatusString <> String.Empty Then
                InitialOper = Val(OperStatusString)
            End If

            UPV.Write("STAT:OPER:COND?")
            OperStatusString = UPV.Read()
            UPV.Write("STAT:XQUE:COND?")
            EventStatusString = UPV.Read()
            UPV.Write("STAT:XQUE:EVEN?")
            EventStatusString = UPV.Read()
            ' Event bits are ORed across polls, so an overload seen in any poll stays set until
            ' the loop ends.
            EventStatus = EventStatus Or CType(Val(EventStatusString), Integer)
            ' Both bits must be set: 12 = 4 + 8 for _Overload and 48 = 16 + 32 for _Overload2. A
            ' single bit does not count.
            _Overload = ((EventStatus And 12) = 12)
            _Overload2 = ((EventStatus And 48) = 48)

        Loop Until ((Val(OperStatusString) And 24) = 0 And (InitialOper And 24) = 0) Or _EndSweep Or _Overload Or _Overload2

        'Abort the sweep on overload or on request
        If _Overload Or _Overload2 Or _EndSweep Then
            UPV.Write("INIT:FORCE STOP")
        End If
        'Check if UPV has an error. If the UPV meas. Time is too short then it will show sweep error.
        UPV.Write("Syst:Err?")
        Dim TimeInitial As Stopwatch = Stopwatch.StartNew()
        Do
            ReadBuffer = UPV.Read()
        Loop Until (ReadBuffer <> String.Empty) Or (TimeInitial.ElapsedMilliseconds > _UPVTimeout + 1000)

        If Not (ReadBuffer.StartsWith("0")) Then
            _UPVError = True
            _UPVErrorMessage = ReadBuffer
        End If
        Snooze(200)
    End Sub

    Public Shared Function UPVQuery2(ByVal QueryString As String) As String

        Dim ReadBuffer As String
        Dim UPVError As String
        Dim count As Integer = 0
        Dim TimeInitial As Stopwatch
        Try

            Do
                count = count + 1

                TimeInitial = Stopwatch.StartNew()

                ProgramMonitoring.logScpiCommand("-> UPV ", QueryString)
                UPV.Write(QueryString)
                Delay(50)


                Do
                    ReadBuffer = UPV.Read()
                    ' An empty read is read again until the deadline passes; the query is sent
                    ' again only by the next attempt.
                Loop Until (ReadBuffer <> String.Empty) Or (TimeInitial.ElapsedMilliseconds > _UPVTimeout + 1000)

            Loop Until (ReadBuffer <> String.Empty) Or count > 3

            If count > 3 Then
                _UPVError = True
                _UPVErrorMessage = "TCP Connection Fail"
                Return String.Empty
            End If

            count = 0

            Do
                count = count + 1

                TimeInitial = Stopwatch.StartNew()
                UPV.Write("Syst:Err?")
                Do
                    UPVError = UPV.Read()
                Loop Until (UPVError <> String.Empty) Or (TimeInitial.ElapsedMilliseconds > _UPVTimeout + 1000)

            Loop Until (UPVError <> String.Empty) Or count > 3

            If count > 3 Then
                _UPVError = True
                _UPVErrorMessage = "TCP Connection Fail"
                Return String.Empty
            End If

            ' The reply is still returned when the error queue reports an error. Callers must
            ' check UPVError as well.
            If Not (UPVError.StartsWith("0")) Then
                _UPVError = True
                _UPVErrorMessage = UPVError
            End If

            ProgramMonitoring.logScpiCommand("<- UPV ", ReadBuffer & vbTab & "Err = " & UPVError)
            Return ReadBuffer
        Catch ex As Exception
            _UPVError = True
            _UPVErrorMessage = "UPV query error"
        End Try

        Return String.Empty

    End Function

    Public Shared Function UPVRealQuery(ByVal QueryString As String, ByVal Count As Integer) As Single()
        'This returns COUNT number of comma separated values as a single array
        Dim UPVError As String
        Dim Index As Integer
        Dim ReadBuffer As String
        ' Count sets the size of the array returned only when an exception is caught before the
        ' reply is split. Count = 0 gives an empty array.
        Dim ReturnArray(Count - 1) As Single
        Dim BufferList() As String


        Try
            ProgramMonitoring.logScpiCommand("-> UPV ", QueryString)
            UPV.Write(QueryString)
            Delay(50)
            ReadBuffer = UPV.Read()
            UPV.Write("Syst:Err?")
            Dim TimeInitial As Stopwatch = Stopwatch.StartNew()

            Do
                UPVError = UPV.Read()
            Loop Until (UPVError <> String.Empty) Or (TimeInitial.ElapsedMilliseconds > _UPVTimeout + 1000)

            If Not (UPVError.StartsWith("0")) Then
                _UPVError = True
                _UPVErrorMessage = UPVError
            End If

            BufferList = ReadBuffer.Split(","c)
            ' On success the array length follows the number of comma-separated fields in the
            ' reply, not Count. An empty reply gives one element, 0.
            ReDim ReturnArray(BufferList.Length - 1)

            For Index = 0 To BufferList.Length - 1
                ReturnArray(Index) = Val(BufferList(Index))
            Next Index

            ProgramMonitoring.logScpiCommand("<- UPV ", BufferList.Length & "values received" & vbTab & "Err = " & UPVError)
            Return ReturnArray

        Catch ex As Exception
            _UPVError = True
            _UPVErrorMessage = "UPVRealQuery Error"
        End Try

        Return ReturnArray
    End Function


    ''' <summary>
    ''' _EndSweep is not cleared here. The start routines clear it themselves, but
    ''' UPVWaitForTermination does not, so after EndSweep it returns after its first poll.
    ''' </summary>
    Public Shared Sub ResetUPVErrorInfo()
        'This sub resets the error and errormessage variables back to their original state
        _UPVError = False
        _UPVErrorMessage = String.Empty
        _Overload = False
        _Overload2 = False
    End Sub

    Public Shared Sub EndSweep()
        If _UPVConnected Then
            UPV.Write("INIT:FORCE STOP")
            ProgramMonitoring.logScpiCommand("-> UPV ", "INIT:FORCE STOP")
        End If
        ' Set even when not connected, so a later wait loop ends after its first poll.
        _EndSweep = True
    End Sub

    Public Shared Sub UPVWrite(ByVal Command As String)
        UPV.Write(Command)
    End Sub
    Public Shared ReadOnly Property UPVError() As Boolean
        Get
            Return _UPVError
        End Get
    End Property

    Public Shared ReadOnly Property UPVErrorString() As String
        Get
            Return _UPVErrorMessage
        End Get
    End Property

    Public Shared ReadOnly Property UPVConnected() As Boolean
        Get
            Return _UPVConnected
        End Get
    End Property

    Public Shared ReadOnly Property Overload() As Boolean
        Get
            Return _Overload
        End Get
    End Property

    Public Shared ReadOnly Property Overload2() As Boolean
        Get
            Return _Overload2
        End Get
    End Property
End Class
