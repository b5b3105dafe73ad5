' Stand-in for the radio tester (CMW) that the program controls over VISA: a SCPI server on
' 127.0.0.1 (port from the settings file CMW.ini beside this program). It answers from its settings
' what the program asks: identity, error queue, installed options and firmware, the signalling
' state of the active RAN (GSM, WCDMA, CDMA2000 or LTE), the mobile's IMEI (MEID for CDMA2000),
' the VoLTE codec and the delay readings. An unknown header goes to the error queue as -113.
' Usage: CMW.exe [settings file]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Module Cmw

    Private ReadOnly Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Errors As New Queue(Of String)

    Private ReadOnly Known As New ScpiHeaders({
        "*IDN", "*CLS", "*RST", "*GTL", "*WAI", "SYSTem:ERRor", "SYSTem:BASE:OPTion:LIST",
        "FETCh:LTE:SIGNaling:PSWitched:STATe", "FETCh:GSM:SIGNaling:CSWitched:STATe", "FETCh:WCDMa:SIGNaling:CSWitched:STATe",
        "FETCh:CDMA:SIGNaling:CSWitched:STATe", "FETCh:CDMA:SIGNaling:SOPTion:STATe", "SENSe:LTE:SIGNaling#:RRCState",
        "SENSe:GSM:SIGNaling#:MSSinfo:IMEI", "SENSe:WCDMa:SIGNaling#:UESinfo:IMEI", "SENSe:LTE:SIGNaling#:UESinfo:IMEI",
        "CONFigure:EVDO:SIGNaling#:CSTatus:MEID", "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:ADCodec:TYPE",
        "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:EVS:SYNCh:SELect", "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:EVS:BWCommon",
        "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:EVS:SEND:BW", "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:EVS:RECeive:BW",
        "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:SIGNalingtyp", "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:BEARer",
        "SENSe:DATA:CONTrol:IMS#:RELease:LIST", "SENSe:GSM:SIGNaling:CVINfo", "SENSe:WCDMa:SIGNaling:CVINfo",
        "SENSe:CDMA:SIGNaling:CVINfo", "ABORt:DATA:MEASurement:ADELay", "CONFigure:DATA:MEASurement:ADELay:MSAMples",
        "INITiate:DATA:MEASurement:ADELay", "STOP:DATA:MEASurement:ADELay", "FETCh:DATA:MEASurement:ADELay:ULINk",
        "FETCh:DATA:MEASurement:ADELay:DLINk", "FETCh:DATA:MEASurement:ADELay:LOOPback"})

    Function Main(ByVal Args() As String) As Integer
        Dim FileName As String = If(Args.Length > 0, Args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CMW.ini"))
        For Each Line As String In File.ReadAllLines(FileName)
            Dim Equal As Integer = Line.IndexOf("="c)
            If Not Line.TrimStart.StartsWith("#") AndAlso Equal > 0 Then Settings(Line.Substring(0, Equal).Trim) = Line.Substring(Equal + 1).Trim
        Next
        Dim Listener As New TcpListener(IPAddress.Loopback, CInt(Setting("Port", "5025")))
        Listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Listener.Start()
        Console.WriteLine("CMW stand-in listening on 127.0.0.1:" & Setting("Port", "5025"))
        Do
            Dim Client As TcpClient = Listener.AcceptTcpClient()
            Dim Session As New Threading.Thread(Sub() Serve(Client))
            Session.IsBackground = True
            Session.Start()
        Loop
    End Function

    Private Function Setting(ByVal Name As String, ByVal DefaultValue As String) As String
        If Settings.ContainsKey(Name) Then Return Settings(Name)
        Return DefaultValue
    End Function

    Private Sub Serve(ByVal Client As TcpClient)
        Using Reader As New StreamReader(Client.GetStream), Writer As New StreamWriter(Client.GetStream)
            Writer.NewLine = vbLf
            Writer.AutoFlush = True
            Try
                Do
                    Dim Line As String = Reader.ReadLine()
                    If Line Is Nothing Then Exit Do
                    For Each Part As String In ScpiHeaders.Split(Line, ";"c)
                        If Part.Trim = String.Empty Then Continue For
                        Dim Reply As String
                        SyncLock Errors
                            Reply = Execute(Part.Trim)
                        End SyncLock
                        If Reply IsNot Nothing Then Writer.WriteLine(Reply)
                    Next
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The state a signalling state query reports: the configured state for the active RAN, OFF for
    ''' any other.
    ''' </summary>
    Private Function State(ByVal Ran As String) As String
        If Setting("RAN", "OFF").Equals(Ran, StringComparison.OrdinalIgnoreCase) Then Return Setting("State", "OFF")
        Return "OFF"
    End Function

    ''' <summary>
    ''' Runs one command; a query returns its reply, a command Nothing.
    ''' </summary>
    Private Function Execute(ByVal Text As String) As String
        Dim Space As Integer = Text.IndexOf(" "c)
        Dim HeaderText As String = If(Space < 0, Text, Text.Substring(0, Space))
        Dim Argument As String = If(Space < 0, String.Empty, Text.Substring(Space + 1)).ToUpper
        Dim IsQuery As Boolean = HeaderText.EndsWith("?")
        Dim Suffix As Integer
        Dim Header As String = Known.Find(HeaderText.TrimEnd("?"c), Suffix)
        If Header Is Nothing Then
            Errors.Enqueue("-113,""Undefined header;" & Text & """")
            Return Nothing
        End If
        If Not IsQuery Then
            ' Only *CLS has an effect here. *RST and the other common commands do nothing, whereas
            ' a SCPI instrument returns to its reset settings on *RST. A setting command, such as
            ' a CONFigure header with a value, is also dropped, so the next query still answers
            ' from the settings file rather than with the value just sent.
            If Header = "*CLS" Then Errors.Clear()
            Return Nothing
        End If
        Dim Quoted As Func(Of String, String) = Function(Value) """" & Value & """"
        Select Case Header
            Case "*IDN" : Return Setting("Identity", "Rohde&Schwarz,CMW,0000.0000k00/000000,0.0.0")
            Case "SYSTem:ERRor" : Return If(Errors.Count = 0, "0,""No error""", Errors.Dequeue())
            Case "SYSTem:BASE:OPTion:LIST"
                Return If(Argument.StartsWith("FWA"), Setting("Firmware", ""), Setting("Options", ""))
            Case "FETCh:LTE:SIGNaling:PSWitched:STATe" : Return If(State("LTE") = "OFF", "OFF", "ATT")
            Case "FETCh:GSM:SIGNaling:CSWitched:STATe" : Return State("GSM")
            Case "FETCh:WCDMa:SIGNaling:CSWitched:STATe" : Return State("WCDMA")
            Case "FETCh:CDMA:SIGNaling:CSWitched:STATe", "FETCh:CDMA:SIGNaling:SOPTion:STATe" : Return State("CDMA2000")
            Case "SENSe:LTE:SIGNaling#:RRCState" : Return If(State("LTE") = "OFF", "IDLE", State("LTE"))
            Case "SENSe:GSM:SIGNaling#:MSSinfo:IMEI", "SENSe:WCDMa:SIGNaling#:UESinfo:IMEI", "SENSe:LTE:SIGNaling#:UESinfo:IMEI"
                Return Quoted(Setting("IMEI", ""))
            Case "CONFigure:EVDO:SIGNaling#:CSTatus:MEID" : Return Quoted(Setting("MEID", Setting("IMEI", "")))
            Case "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:ADCodec:TYPE" : Return Setting("Codec", "AMR")
            Case "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:EVS:SYNCh:SELect" : Return "COMM"
            Case "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:EVS:BWCommon", "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:EVS:SEND:BW",
                 "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:EVS:RECeive:BW"
                Return Setting("EvsBandwidth", "WB")
            Case "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:SIGNalingtyp" : Return Setting("SignalingType", "NOPR")
            Case "CONFigure:DATA:CONTrol:IMS#:VIRTualsub#:BEARer" : Return Setting("Bearer", "OFF")
            Case "SENSe:DATA:CONTrol:IMS#:RELease:LIST" : Return If(State("LTE") = "CONN", Quoted("Call 1"), "")
            Case "SENSe:GSM:SIGNaling:CVINfo", "SENSe:WCDMa:SIGNaling:CVINfo", "SENSe:CDMA:SIGNaling:CVINfo"
                ' Network loop, receiving and sending delay in ms.
                Return Setting("NetworkDelay", "0") & "," & Setting("DownlinkDelay", "0") & "," & Setting("UplinkDelay", "0")
            ' INITiate, STOP and ABORt change nothing in this stub, unlike an instrument, which
            ' takes the delay measurement after INITiate. Each fetch answers at once with
            ' reliability 0, a count of 1 and the configured delay in all three delay fields,
            ' whatever sample count MSAMples was given.
            Case "FETCh:DATA:MEASurement:ADELay:ULINk", "FETCh:DATA:MEASurement:ADELay:DLINk", "FETCh:DATA:MEASurement:ADELay:LOOPback"
                ' Reliability, count, delay, minimum and maximum in s.
                Dim Delay As Double = Double.Parse(Setting(If(Header.EndsWith("ULINk"), "UplinkDelay", If(Header.EndsWith("DLINk"), "DownlinkDelay", "NetworkDelay")), "0"),
                                                   Globalization.CultureInfo.InvariantCulture) / 1000
                Return "0,1," & Delay.ToString(Globalization.CultureInfo.InvariantCulture) & "," & Delay.ToString(Globalization.CultureInfo.InvariantCulture) & "," & Delay.ToString(Globalization.CultureInfo.InvariantCulture)
        End Select
        Errors.Enqueue("-113,""Undefined header;" & Text & """")
        Return Nothing
    End Function

End Module
