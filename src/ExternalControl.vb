' Drives a test instrument over VISA on GPIB, TCP/IP or USB. It builds resource descriptors, opens
' and identifies the device, writes commands, reads replies in 1024-byte chunks, drains the error
' queue, uploads files and scans for attached devices. The public Open overloads fill in the
' descriptor and then call the parameterless Open, which connects through OpenVISA, checks the
' identification reply and returns the device to local control. Every call shares one
' InstrumentHandle, one Status and three connection flags. The flags gate each read and write, so
' an Open must succeed before Write, Read, Query or sendFile, and Close clears them again.
Imports System.Text
Imports PELLEVO.AcousticCheck.VISA

Public Class ExternalControl
#Region "Variables"
    ''' <summary>
    ''' When True, IsOpen reports the serial flag instead of the three VISA flags.
    ''' </summary>
    Private _UseRS232 As Boolean = False

    Private _GPIBAddress As Integer
    ''' <summary>
    ''' -1 means no secondary address. The descriptor builders use it, and when it is set Write
    ''' prefixes it to each command.
    ''' </summary>
    Private _SecondaryAddress As Integer = -1

    Private _IsError As Boolean
    Private _ComPort As Integer

    Private _TCPIPAddress As String

    Private ReadErr As Boolean = False
    Private ReadErrString As String
    Private RS232Timeout As Integer = 10000

    ''' <summary>
    ''' Resource manager session opened by OpenVISA and closed by VISAClose, or by OpenVISA itself
    ''' when the open fails.
    ''' </summary>
    Private VI_Session As Integer
    ''' <summary>
    ''' Last VISA status, overwritten by nearly every helper. Check it right after the call of
    ''' interest.
    ''' </summary>
    Private Status As Integer

    Private ASCII As New ASCIIEncoding()

    ''' <summary>
    ''' The one device handle used by all public I/O. findVISASection also reuses it while scanning.
    ''' </summary>
    Private InstrumentHandle As Integer

    ''' <summary>
    ''' Holds the resource string for GPIB, TCPIP and USB opens alike. It stays Nothing until a
    ''' constructor or an Open overload builds it.
    ''' </summary>
    Private _GPIBDescriptor As String
    Private _OldSubSystem As String

    Private _RS232IsOpen As Boolean = False
    ''' <summary>
    ''' Any of these three flags being True lets VISAWrite, VISARead and the other helpers proceed.
    ''' Otherwise they show "No connection open".
    ''' </summary>
    Private _GPIBIsOpen As Boolean = False
    Private _TCPIPIsOpen As Boolean = False
    Private _USBIsOpen As Boolean = False

    ''' <summary>
    ''' Status window shown with InfoText while the device scans run and hidden when they end.
    ''' </summary>
    Private AnnouncementBox As New Measuring()
#End Region

#Region "GPIB Helper Functions"
    ''' <summary>
    ''' Opens the resource manager, then the device, then raises the device I/O timeout. It returns
    ''' True only when every step reports VI_SUCCESS.
    ''' </summary>
    Private Function OpenVISA(ByRef Instrument As Integer, ByVal Descriptor As String) As Boolean
        Try
            'Open System
            Status = viOpenDefaultRM(VI_Session)

            ' 10000 ms is the open timeout. Once the device is open its I/O timeout is set to
            ' 60000 ms.
            Status = viOpen(VI_Session, Descriptor, 0, 10000, Instrument)

            If Status = VI_SUCCESS Then
                Status = viSetAttribute(Instrument, VI_ATTR_TMO_VALUE, 60000)
            End If

            If Status = VI_SUCCESS Then
                ' Chooses the connection flag by substring, so a descriptor such as "TCPIP0::..."
                ' sets only the TCPIP flag.
                If Descriptor.Contains("GPIB") Then
                    _GPIBIsOpen = True
                End If
                If Descriptor.Contains("TCPIP") Then
                    _TCPIPIsOpen = True
                End If
                If Descriptor.Contains("USB") Then
                    _USBIsOpen = True
                End If
            Else
                ' On failure the resource manager session is released, so no flag and no session
                ' are left behind.
                viClose(VI_Session)
            End If

            Return (Status = VI_SUCCESS)

        Catch ex As Exception
            MessageBox.Show("Connection error", "Open GPIB", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sends Message as ASCII bytes with no terminator added. It returns True only on VI_SUCCESS.
    ''' </summary>
    Private Function VISAWrite(ByVal Instrument As Integer, ByVal Message As String) As Boolean
        ' VB array bounds are inclusive, so the buffer is one byte longer than the message. Only
        ' Message.Length bytes are written.
        Dim outputBuffer(Message.Length) As Byte
        Try
            Dim retCount As Integer

            If _GPIBIsOpen Or _TCPIPIsOpen Or _USBIsOpen Then
                'Echo out the command!!!!!!
                ASCII.GetBytes(Message, 0, Message.Length, outputBuffer, 0)
                Status = viWrite(Instrument, outputBuffer, Message.Length, retCount)

                Return (Status = VI_SUCCESS)
            Else
                ' When no flag is set the function falls through after the box and returns the
                ' Boolean default, False.
                MessageBox.Show("No connection open", "Write GPIB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            MessageBox.Show("Write error", "Write GPIB", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uploads a file as a definite-length block. The MMEM:DATA header is written first, then the
    ''' raw file bytes, then a flush.
    ''' </summary>
    Private Function VISASend(ByVal Instrument As Integer, ByVal Filename As String, ByVal Destination As String) As Boolean
        Try

            Dim FileLength As Integer
            Dim LengthString As String
            Dim BytesTransferred As UInt32


            If _GPIBIsOpen Or _TCPIPIsOpen Or _USBIsOpen Then

                FileLength = FileLen(Filename)
                LengthString = FileLength.ToString()

                ' END is turned off for the header so the device keeps waiting for the data. For a
                ' 12345-byte file the header ends in "#512345": 5 digits, then the length.
                viSetAttribute(InstrumentHandle, VI_ATTR_SEND_END_EN, VI_FALSE)

                'build constants part to send:
                Status = -VISAWrite(InstrumentHandle, "MMEM:DATA '" & Destination & "',#" & LengthString.Length.ToString() & LengthString)
                BytesTransferred = 0

                ' Send the file with End eneabled after last package
                viSetAttribute(InstrumentHandle, VI_ATTR_SEND_END_EN, VI_TRUE)
                ' END is enabled again, so the last package of the file ends the message.
                Status = viWriteFromFile(InstrumentHandle, Filename, FileLength, BytesTransferred)

                ' Check the status, return false if it is not successfully 
                If (Status <> VI_SUCCESS) Or (BytesTransferred <> FileLength) Then
                    Return False
                End If
                'CMW500 needs a flush
                Status = viFlush(InstrumentHandle, 4)
                ' Success requires both VI_SUCCESS and a transferred count equal to the file
                ' length.
                If (Status <> VI_SUCCESS) Or (BytesTransferred <> FileLength) Then
                    Return False
                End If
                Return True



            Else
                MessageBox.Show("No connection open", "Send file GPIB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            MessageBox.Show("Send error", "Send file GPIB", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads one full reply into Message. It returns True when the final read reports VI_SUCCESS.
    ''' </summary>
    Private Function VISARead(ByVal Instrument As Integer, ByRef Message As String) As Boolean
        Try

            Dim inputBuffer(1024) As Byte
            Dim returnCount As Integer
            Dim i As Integer
            i = 0

            If _GPIBIsOpen Or _TCPIPIsOpen Or _USBIsOpen Then


                ' Retries an empty read up to three times before giving up.
                Do
                    Status = viRead(Instrument, inputBuffer, 1024, returnCount)
                    i = i + 1
                Loop Until ((returnCount > 0) Or i = 3)


                ' A chunk flagged VI_SUCCESS_MAX_CNT filled the 1024-byte request and is kept
                ' whole. A final chunk loses its last byte, the terminator.
                If Not inputBuffer Is Nothing And returnCount > 0 Then
                    'Convert buffer into a string and trim at the first "\n" message delimiter.  Strip out the "\r" if one is returned (used to be \r).
                    If Status = VI_SUCCESS_MAX_CNT Then
                        Message = New String(ASCII.GetChars(inputBuffer, 0, returnCount))
                    Else
                        Message = New String(ASCII.GetChars(inputBuffer, 0, returnCount - 1))
                    End If
                Else
                    Message = String.Empty
                End If
                ' Appends further chunks while the buffer keeps filling. A 1500-character reply
                ' plus newline is read as 1024 bytes, then 477 bytes trimmed to 476, giving 1500
                ' characters.
                While Status = VI_SUCCESS_MAX_CNT
                    Status = viRead(Instrument, inputBuffer, 1024, returnCount)
                    If Not inputBuffer Is Nothing And returnCount > 0 Then
                        'Convert buffer into a string and trim at the first "\n" message delimiter.  Strip out the "\r" if one is returned.
                        If Status = VI_SUCCESS_MAX_CNT Then
                            Message = Message & New String(ASCII.GetChars(inputBuffer, 0, returnCount))
                        Else
                            Message = Message & New String(ASCII.GetChars(inputBuffer, 0, returnCount - 1))
                        End If
                    End If
                End While

                Return (Status = VI_SUCCESS)
            Else
                MessageBox.Show("No connection open", "Read GPIB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            MessageBox.Show("Read error", "Read GPIB", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Asks the device for one error-queue entry. It returns the reply, or an empty string when no
    ''' connection is open.
    ''' </summary>
    Private Function VISAError(ByVal Instrument As Integer) As String
        Dim Message As String
        Message = String.Empty
        Try
            If _GPIBIsOpen Or _TCPIPIsOpen Or _USBIsOpen Then

                VISAWrite(Instrument, "SYST:ERR?")
                VISARead(Instrument, Message)

                Return Message
            Else
                MessageBox.Show("No connection open", "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            MessageBox.Show("Connection error", "VISA Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try
        Return String.Empty
    End Function
    ''' <summary>
    ''' Reads error entries until a reply starts with "0". The loop has no other exit.
    ''' </summary>
    Private Sub FlushVISAErrorQueue(ByVal Instrument As Integer)
        Dim Message As String = String.Empty
        Try
            If _GPIBIsOpen Or _TCPIPIsOpen Or _USBIsOpen Then
                Do
                    VISAWrite(Instrument, "SYST:ERR?")
                    VISARead(Instrument, Message)
                Loop Until Message.StartsWith("0")
            Else
                MessageBox.Show("No connection open", "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            MessageBox.Show("Connection error", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Write followed by read on the given handle. It returns an empty string if nothing was read.
    ''' </summary>
    Private Function VISAQuery(ByVal Instrument As Integer, ByVal QueryCommand As String) As String
        Dim Message As String = String.Empty
        VISAWrite(Instrument, QueryCommand)
        VISARead(Instrument, Message)
        Return Message
    End Function
    ''' <summary>
    ''' Closes the device and then the resource manager session, and clears all three flags. It does
    ''' nothing when no flag is set.
    ''' </summary>
    Private Sub VISAClose(ByVal Instrument As Integer)
        If _GPIBIsOpen Or _TCPIPIsOpen Or _USBIsOpen Then
            Status = viClose(Instrument)
            viClose(VI_Session)
            _GPIBIsOpen = False
            _TCPIPIsOpen = False
            _USBIsOpen = False
        End If
    End Sub

    'Make Descriptor string for CMU
    Private Sub MakeCMUGPIBDescriptor()
        ' With no secondary address, secondary 96 is used. Otherwise the secondary is offset by
        ' 96: address 20 with secondary 2 gives "GPIB0::20::98::INSTR".
        If _SecondaryAddress = -1 Then
            _GPIBDescriptor = "GPIB0::" & _GPIBAddress.ToString & "::96::INSTR"
        Else
            _GPIBDescriptor = "GPIB0::" & _GPIBAddress.ToString & "::" & (_SecondaryAddress + 96).ToString & "::INSTR"
        End If

    End Sub
    'Make Descriptor string for CMW
    Private Sub MakeGPIBDescriptor()
        ' Address 20 with no secondary gives "GPIB0::20::INSTR". The secondary uses the same
        ' offset of 96 as the other builder.
        If _SecondaryAddress = -1 Then
            _GPIBDescriptor = "GPIB0::" & _GPIBAddress.ToString & "::INSTR"
        Else
            _GPIBDescriptor = "GPIB0::" & _GPIBAddress.ToString & "::" & (_SecondaryAddress + 96).ToString & "::INSTR"
        End If
    End Sub
    'Make Descriptor for TCPIP connection
    Private Sub MakeTCPIPDescriptor()
        ' Address text goes between the fixed prefix and suffix, for example
        ' "TCPIP0::<address>::INSTR".
        _GPIBDescriptor = "TCPIP0::" & _TCPIPAddress & "::INSTR"
    End Sub

    Private Sub MakeUSBDescriptor()
        ' For USB, the address string is already the full resource descriptor and is used
        ' unchanged.
        _GPIBDescriptor = _TCPIPAddress
    End Sub
#End Region

#Region "Subsystem Commands"
    'Subsystem Strings
    Private _Instrument As String

    Private SubsystemStrings() As String = {"GSM400MS_Sig", "GSM700MS_Sig", "GSMGT800MS_Sig", _
                                    "GSM850MS_Sig", "GSM900MS_Sig", "GSM1800MS_Sig", "GSM1900MS_Sig", _
                                    "WCDMA19UEFDD_Sig", "CDMA2K450MS_Sig", "CDMA2KCellMS_Sig", _
                                    "CDMA2KPCSMS_Sig", "AMPSMS_Sig"}

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Leaves the descriptor unset. An Open overload that takes an address or descriptor must be
    ''' used.
    ''' </summary>
    Public Sub New(ByVal Instrument As String)
        _Instrument = Instrument
    End Sub

    Public Sub New(ByVal Instrument As String, ByVal UseRS232 As Boolean)
        _Instrument = Instrument
        _UseRS232 = UseRS232
    End Sub

    Public Sub New(ByVal Instrument As String, ByVal GPIBAddress As Integer)
        _Instrument = Instrument
        _GPIBAddress = GPIBAddress
        ' Builds the plain GPIB descriptor at once, so the parameterless Open can be called
        ' directly.
        MakeGPIBDescriptor()
    End Sub

    'This contructor is used by a unit using the CMU
    'It sets up the serial data, the GPIB data, and the RS232 com port
    Public Sub New(ByVal Instrument As String, ByVal UseRS232 As Boolean, ByVal ComPort As Integer, ByVal GPIBAddress As Integer)
        _Instrument = Instrument
        _UseRS232 = UseRS232
        _ComPort = ComPort
        _GPIBAddress = GPIBAddress
        ' Builds the descriptor with the secondary-address offset.
        MakeCMUGPIBDescriptor()
    End Sub
#End Region

#Region "Properties/Common Helper Functions"
    ''' <summary>
    ''' Waits about DelayTime ms while pumping window messages, so the UI keeps repainting during
    ''' the wait.
    ''' </summary>
    Private Sub Delay(ByVal DelayTime As Long)
        Dim StartTime As Stopwatch

        StartTime = Stopwatch.StartNew()

        Do
            Application.DoEvents()
        Loop While StartTime.ElapsedMilliseconds <= DelayTime
    End Sub

    ''' <summary>
    ''' -1 means no secondary address.
    ''' </summary>
    Public Property SecondaryAddress() As Integer
        Get
            Return _SecondaryAddress
        End Get
        Set(ByVal Value As Integer)
            _SecondaryAddress = Value
        End Set
    End Property
    Public Property IsError() As Boolean
        Get
            Return _IsError
        End Get
        Set(ByVal Value As Boolean)
            _IsError = Value
        End Set
    End Property

    ''' <summary>
    ''' In serial mode this reports only the serial flag. Otherwise it reports whether any VISA
    ''' connection is open.
    ''' </summary>
    Public ReadOnly Property IsOpen() As Boolean
        Get
            If _UseRS232 Then
                Return _RS232IsOpen
            Else
                Return (_GPIBIsOpen Or _TCPIPIsOpen Or _USBIsOpen)
            End If
        End Get
    End Property

    Public Property ComPort() As Integer
        Get
            Return _ComPort
        End Get
        Set(ByVal Value As Integer)
            _ComPort = Value
        End Set
    End Property

    Public Property Instrument() As String
        Get
            Return _Instrument
        End Get
        Set(ByVal Value As String)
            _Instrument = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the resource string the next Open will use, or the one the last Open used.
    ''' </summary>
    Public Function getDescriptor() As String
        Return _GPIBDescriptor
    End Function

    ''' <summary>
    ''' Connects with the current descriptor. It returns True only when the device answers the
    ''' identification query with the expected prefix.
    ''' </summary>
    Public Function Open() As Boolean
      
        Dim oldTimeout As Integer

        Dim ret As Boolean = True
        ' Only "CMW" opens anything. Any other instrument name opens no connection and returns
        ' False.
        Select Case _Instrument
            Case "CMW"

                Try
                    ' On a failed open, the method returns before GoToLocal, so nothing is written
                    ' to an unopened handle.
                    If Not OpenVISA(InstrumentHandle, _GPIBDescriptor) Then
                        Return False
                    End If
                Catch ex As Exception
                    ret = False
                End Try
                If ret Then
                    ' The timeout drops to 500 ms so that clearing the queue and identifying do
                    ' not wait the 60000 ms set at open. The old value is restored afterwards.
                    oldTimeout = Timeout
                    Timeout = 500
                    ClearErrorQueue()

                    ret = Query("*IDN?").StartsWith("Rohde&Schwarz,CMW") '"Rohde&Schwarz,CMW-xxxxxxxxx")
                    Timeout = oldTimeout
                End If
                ' Local control is requested whether or not the identity matched, before a
                ' non-matching device is closed.
                GoToLocal()
                ' A device that is not a CMW is released again.
                If Not ret Then VISAClose(InstrumentHandle)
            Case Else
                ret = False
        End Select

        Return ret

    End Function
    ''' <summary>
    ''' Stores serial and GPIB settings, builds the offset descriptor and then opens.
    ''' </summary>
    Public Function CMUOpen(ByVal UseRS232 As Boolean, ByVal ComPort As Integer, ByVal GPIBAddress As Integer) As Boolean
        _UseRS232 = UseRS232
        _ComPort = ComPort
        _GPIBAddress = GPIBAddress
        MakeCMUGPIBDescriptor()
        Return Open()
    End Function

    Public Function Open(ByVal GPIBAddress As Integer) As Boolean
        _GPIBAddress = GPIBAddress
        MakeGPIBDescriptor()
        Dim Result As Boolean = Open()
        ' Overrides whatever flag OpenVISA set with the result, so a failed identity check leaves
        ' the GPIB flag False.
        _GPIBIsOpen = Result
        Return Result
    End Function
    ''' <summary>
    ''' The descriptor is used verbatim. OpenVISA's substring test decides which flag is set.
    ''' </summary>
    Public Function Open(ByVal GPIBDescriptor As String) As Boolean
        _GPIBDescriptor = GPIBDescriptor
        Return Open()
    End Function
    Public Function Open(ByVal TCPIPAddress As String, ByVal USBChecked As Boolean) As Boolean
        _TCPIPAddress = TCPIPAddress
        If USBChecked Then
            MakeUSBDescriptor()
        Else
            MakeTCPIPDescriptor()
        End If
        Dim Result As Boolean = Open()
        If USBChecked Then
            ' Only the flag for the chosen transport is set from the result.
            _USBIsOpen = Result
        Else
            _TCPIPIsOpen = Result
        End If
        Return Result
    End Function
    Public Sub Close()
        VISAClose(InstrumentHandle)
    End Sub
    Public Sub GoToLocal()
        VISAWrite(InstrumentHandle, "*GTL")
    End Sub
    Public Function Read() As String
        Dim Output As String = String.Empty
        VISARead(InstrumentHandle, Output)
        Return Output
    End Function
    Public Function Query(ByVal Command As String) As String
        Dim Output As String = String.Empty
        VISAWrite(InstrumentHandle, Command)
        VISARead(InstrumentHandle, Output)
        Return Output
    End Function
    ''' <summary>
    ''' Returns the next error entry, skipping any reply that exactly matches the quoted -128
    ''' message.
    ''' </summary>
    Public Function ErrorQuery() As String
        Dim CMWError As String = String.Empty

        Do
            VISAWrite(InstrumentHandle, "SYST:ERR?")
            VISARead(InstrumentHandle, CMWError)
        Loop Until CMWError <> "-128,""Numeric data not allowed;0"""
        Return CMWError
    End Function
    ''' <summary>
    ''' Adds the secondary address when one is set: secondary 2 and "*RST" send "2;*RST".
    ''' </summary>
    Public Function Write(ByVal Command As String) As Boolean
        Dim Output As String
        If _SecondaryAddress = -1 Then
            Output = Command
        Else
            Output = CStr(_SecondaryAddress) & ";" & Command
        End If
        ' A failed write clears all flags. IsOpen then turns False and later helpers refuse to run
        ' until the next Open.
        If Not VISAWrite(InstrumentHandle, Output) Then
            _GPIBIsOpen = False
            _USBIsOpen = False
            _TCPIPIsOpen = False
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Checks the connection, then delegates to VISASend on the shared handle.
    ''' </summary>
    Public Function sendFile(ByVal Filename As String, ByVal Destination As String) As Boolean
        Try
            If _GPIBIsOpen Or _TCPIPIsOpen Or _USBIsOpen Then
                Return VISASend(InstrumentHandle, Filename, Destination)
            Else
                MessageBox.Show("No connection open", "Write GPIB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            MessageBox.Show("Write error", "Write GPIB", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Stops at an empty reply or at the no-error reply. An empty reply from a failed read
    ''' therefore also ends the loop.
    ''' </summary>
    Public Sub ClearErrorQueue()
        Dim Output As String
        Do
            Output = ErrorQuery()
        Loop Until Output = String.Empty Or Output = "0,""No error"""
    End Sub

    ''' <summary>
    ''' Scans GPIB with its own resource manager session. It returns numeric primary addresses and
    ''' the matching identification replies.
    ''' </summary>
    Public Function FindGPIBDevices(ByRef Address() As Integer, ByRef Ident() As String) As Boolean
        Dim Index As Integer
        Dim Session As Integer
        ' Starts as an empty array rather than Nothing, because findVISASection returns without
        ' doing anything for a Nothing array.
        Dim StringArray() As String = {}

        Try
            AnnouncementBox.InfoText = ("Scanning GPIB ....")
            AnnouncementBox.Show()
            Application.DoEvents()
            'Open System
            Status = viOpenDefaultRM(Session)

            If Status = VI_SUCCESS Then
                findVISASection(Session, "GPIB", StringArray, Ident)

                'move over the Names to the list of Devices
                ReDim Address(0 To StringArray.Length - 1)

                For Index = 0 To StringArray.Length - 1
                    ' Each address string is the primary address field from the scan, so CInt
                    ' turns "20" into 20.
                    Address(Index) = CInt(StringArray(Index))
                Next

            Else
                Return False
            End If
            Status = viClose(Session)
            AnnouncementBox.Hide()
            Return True

        Catch ex As Exception
            AnnouncementBox.Hide()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Lists resources of one type and adds an address and an identification reply for each match.
    ''' It uses InstrumentHandle and the GPIB flag, so a scan replaces any handle an open connection
    ''' held.
    ''' </summary>
    Private Sub findVISASection(ByVal Session As Integer, ByVal deviceType As String, ByRef Address() As String, ByRef Ident() As String)

        Dim Message As New StringBuilder(255)
        Dim Index As Integer
        Dim retCount As Integer
        Dim Find As Integer
        Dim TempStr As String
        Dim IDString As String
        Dim TempStringArray() As String


        ' Callers must pass arrays that are not Nothing, even if empty. Both arrays are then reset
        ' to empty.
        If Address Is Nothing OrElse Ident Is Nothing Then  'make sure both arrays are defined
            Exit Sub
        End If

        ReDim Address(-1)
        ReDim Ident(-1)

        ' The pattern becomes, for example, "GPIB?*INSTR". retCount tells how many descriptors the
        ' loop walks through.
        Status = viFindRsrc(Session, deviceType & "?*INSTR", Find, retCount, Message)

        If retCount > 0 Then
            For Index = 0 To retCount - 1
                If Status = VI_SUCCESS Then
                    TempStr = Message.ToString()

                    'Get the IDString
                    TempStringArray = TempStr.Split(New Char() {":"c})
                    ' Splitting on ":" leaves empty parts between "::". "GPIB0::20::INSTR" gives
                    ' five parts, with the address at index 2.
                    If TempStringArray(0).Contains(deviceType) Then

                        ReDim Preserve Address(0 To Address.Length)
                        ReDim Preserve Ident(0 To Ident.Length)
                        If deviceType.Contains("GPIB") And TempStringArray.Length > 4 Then
                            Address(Address.Length - 1) = TempStringArray(2)
                            If TempStringArray.Length > 6 Then
                                ' With seven parts, index 4 is the secondary address:
                                ' "GPIB0::20::2::INSTR" is opened as "GPIB0::20::98::INSTR".
                                IDString = TempStringArray(0) & "::" & Address(Address.Length - 1).ToString & "::" & (Val(TempStringArray(4)) + 96).ToString & "::INSTR"
                            Else
                                IDString = TempStringArray(0) & "::" & Address(Address.Length - 1).ToString & "::INSTR"
                            End If
                        Else
                            ' For TCPIP and USB, the whole descriptor serves as both address and
                            ' open string.
                            Address(Address.Length - 1) = TempStr
                            IDString = TempStr
                        End If

                        'Get info from Open Instruments for the IDN string
                        Status = viOpen(Session, IDString, VI_NULL, 5000, InstrumentHandle)
                        ' If this open fails, the new Ident slot stays Nothing while its Address
                        ' slot is filled.
                        If Status = VI_SUCCESS Then
                            ' The flag is raised only so VISAWrite and VISARead accept the calls.
                            ' It is cleared again after the close.
                            _GPIBIsOpen = True
                            VISAWrite(InstrumentHandle, "*IDN?")
                            If TempStringArray.Length > 4 Then
                                ' Descriptors with more than four parts get 500 ms for the device
                                ' to answer before the read.
                                Delay(500)
                            End If
                            VISARead(InstrumentHandle, Ident(Ident.Length - 1))
                            VISAWrite(InstrumentHandle, "*GTL")
                            viClose(InstrumentHandle)
                            _GPIBIsOpen = False
                        End If
                    End If
                End If
                ' A fresh builder receives the next descriptor from viFindNext.
                Message = New StringBuilder(255)
                Status = viFindNext(Find, Message)
            Next Index
        End If
    End Sub

    ''' <summary>
    ''' Runs the GPIB, TCPIP and USB scans on one resource manager session and fills the six arrays
    ''' in pairs. It returns False if the session cannot be opened.
    ''' </summary>
    Public Function FindVISADevices(ByRef Address() As String, ByRef TCPIPAddress() As String, ByRef USBAddress() As String, ByRef Ident() As String, ByRef TCPIPIdent() As String, ByRef USBIdent() As String) As Boolean
        Dim Session As Integer

       
        Try
            AnnouncementBox.InfoText = "Scanning for Devices ...."
            AnnouncementBox.Show()
            Application.DoEvents()
            'Open System
            Status = viOpenDefaultRM(Session)

            If Status = VI_SUCCESS Then
                findVISASection(Session, "GPIB", Address, Ident)
                findVISASection(Session, "TCPIP", TCPIPAddress, TCPIPIdent)
                findVISASection(Session, "USB", USBAddress, USBIdent)
            Else
                Return False
            End If
            Status = viClose(Session)
            AnnouncementBox.Hide()
            Return True

        Catch ex As Exception
            AnnouncementBox.Hide()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads or writes the VISA I/O timeout of the shared handle, in milliseconds. The getter uses
    ''' the property name as its return variable.
    ''' </summary>
    Public Property Timeout() As Integer
        Get
            Status = viGetAttribute(InstrumentHandle, VI_ATTR_TMO_VALUE, Timeout)
            Return Timeout
        End Get
        Set(ByVal Value As Integer)
            Status = viSetAttribute(InstrumentHandle, VI_ATTR_TMO_VALUE, Value)
        End Set
    End Property
#End Region

End Class
