' Stand-in for the VISA library (the vi* functions and VI_* constants of its declarations module).
' It is compiled into the program and maps each VISA session onto a TCP connection that speaks SCPI
' lines. "TCPIP0::<host>::...INSTR" connects to <host> at the ScpiPort of the settings file; any
' other resource (GPIB, USB) must be listed in the settings file's resource table, which names the
' host:port it stands for. viFindRsrc and viFindNext list the resources of that table that answer.
' Settings file: VISA.ini beside the program; lines "ScpiPort=5025" and "<resource>=<host>:<port>".
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Module VISA

    Public Const VI_SUCCESS As Integer = 0
    Public Const VI_SUCCESS_MAX_CNT As Integer = &H3FFF0006
    Public Const VI_ERROR_INV_OBJECT As Integer = &HBFFF000E
    Public Const VI_ERROR_RSRC_NFOUND As Integer = &HBFFF0011
    Public Const VI_ERROR_TMO As Integer = &HBFFF0015
    Public Const VI_ERROR_CONN_LOST As Integer = &HBFFF00A6
    Public Const VI_ATTR_TMO_VALUE As Integer = &H3FFF001A
    Public Const VI_ATTR_SEND_END_EN As Integer = &H3FFF0016
    Public Const VI_TRUE As Integer = 1
    Public Const VI_FALSE As Integer = 0
    Public Const VI_NULL As Integer = 0

    Private Class Session
        Public Client As TcpClient
        Public Timeout As Integer = 2000
        Public SendEnd As Boolean = True
        Public Found As New List(Of String)
        Public FoundIndex As Integer
    End Class

    Private Sessions As New Dictionary(Of Integer, Session)
    Private NextHandle As Integer = 1

    Private Function NewHandle(ByVal S As Session) As Integer
        NextHandle += 1
        Sessions(NextHandle) = S
        Return NextHandle
    End Function

    ''' <summary>
    ''' Reads VISA.ini: the SCPI port and the resource table, in file order.
    ''' </summary>
    Private Function Settings(ByRef ScpiPort As Integer) As List(Of KeyValuePair(Of String, String))
        Dim Table As New List(Of KeyValuePair(Of String, String))
        Dim FileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VISA.ini")
        ScpiPort = 5025
        If File.Exists(FileName) Then
            For Each Line As String In File.ReadAllLines(FileName)
                Dim Equal As Integer = Line.LastIndexOf("="c)
                If Line.StartsWith("#") OrElse Equal < 1 Then Continue For
                Dim Key As String = Line.Substring(0, Equal).Trim
                If Key.Equals("ScpiPort", StringComparison.OrdinalIgnoreCase) Then
                    ScpiPort = CInt(Line.Substring(Equal + 1))
                Else
                    Table.Add(New KeyValuePair(Of String, String)(Key, Line.Substring(Equal + 1).Trim))
                End If
            Next
        End If
        Return Table
    End Function

    Public Function viOpenDefaultRM(ByRef sesn As Integer) As Integer
        sesn = NewHandle(New Session)
        Return VI_SUCCESS
    End Function

    ''' <summary>
    ''' accessMode is ignored in this stub, so a lock request has no effect, whereas real VISA
    ''' honours VI_EXCLUSIVE_LOCK and VI_SHARED_LOCK when opening.
    ''' </summary>
    Public Function viOpen(ByVal sesn As Integer, ByVal rsrcName As String, ByVal accessMode As Integer, ByVal openTimeout As Integer, ByRef vi As Integer) As Integer
        Dim ScpiPort As Integer
        Dim Address As String = Nothing
        For Each Entry As KeyValuePair(Of String, String) In Settings(ScpiPort)
            If Entry.Key.Equals(rsrcName, StringComparison.OrdinalIgnoreCase) Then Address = Entry.Value
        Next
        Dim Parts() As String = rsrcName.Split(New String() {"::"}, StringSplitOptions.None)
        If Address Is Nothing AndAlso Parts.Length >= 3 AndAlso Parts(0).ToUpper.StartsWith("TCPIP") Then
            Address = Parts(1) & ":" & ScpiPort.ToString
        End If
        If Address Is Nothing Then Return VI_ERROR_RSRC_NFOUND
        Dim Host As String = Address.Substring(0, Address.LastIndexOf(":"c))
        Dim Client As New TcpClient
        Try
            If Not Client.ConnectAsync(Host, CInt(Address.Substring(Address.LastIndexOf(":"c) + 1))).Wait(Math.Max(openTimeout, 100)) Then
                Client.Close()
                Return VI_ERROR_TMO
            End If
        Catch ex As Exception
            Client.Close()
            Return VI_ERROR_RSRC_NFOUND
        End Try
        vi = NewHandle(New Session With {.Client = Client})
        Return VI_SUCCESS
    End Function

    Public Function viClose(ByVal vi As Integer) As Integer
        Dim S As Session = Nothing
        If Not Sessions.TryGetValue(vi, S) Then Return VI_ERROR_INV_OBJECT
        ' This only drops the handle it is given; in real VISA, closing the resource manager
        ' session also closes every session and find list opened with it.
        If S.Client IsNot Nothing Then S.Client.Close()
        Sessions.Remove(vi)
        Return VI_SUCCESS
    End Function

    Public Function viSetAttribute(ByVal vi As Integer, ByVal attrName As Integer, ByVal attrValue As Integer) As Integer
        Dim S As Session = Nothing
        If Not Sessions.TryGetValue(vi, S) Then Return VI_ERROR_INV_OBJECT
        ' Any other attribute is ignored and still returns VI_SUCCESS, whereas real VISA returns
        ' VI_ERROR_NSUP_ATTR for an attribute it does not support.
        Select Case attrName
            Case VI_ATTR_TMO_VALUE
                S.Timeout = attrValue
            Case VI_ATTR_SEND_END_EN
                S.SendEnd = (attrValue <> VI_FALSE)
        End Select
        Return VI_SUCCESS
    End Function

    Public Function viGetAttribute(ByVal vi As Integer, ByVal attrName As Integer, ByRef attrValue As Integer) As Integer
        Dim S As Session = Nothing
        If Not Sessions.TryGetValue(vi, S) Then Return VI_ERROR_INV_OBJECT
        ' An unsupported attribute leaves attrValue as the caller passed it and returns
        ' VI_SUCCESS, where real VISA reports VI_ERROR_NSUP_ATTR.
        Select Case attrName
            Case VI_ATTR_TMO_VALUE
                attrValue = S.Timeout
            Case VI_ATTR_SEND_END_EN
                attrValue = If(S.SendEnd, VI_TRUE, VI_FALSE)
        End Select
        Return VI_SUCCESS
    End Function

    ''' <summary>
    ''' Sends count bytes, followed by the line terminator while SEND_END_EN is on.
    ''' </summary>
    Public Function viWrite(ByVal vi As Integer, ByVal buf() As Byte, ByVal count As Integer, ByRef retCount As Integer) As Integer
        Dim S As Session = Nothing
        retCount = 0
        If Not Sessions.TryGetValue(vi, S) OrElse S.Client Is Nothing Then Return VI_ERROR_INV_OBJECT
        Try
            S.Client.GetStream.Write(buf, 0, count)
            If S.SendEnd Then S.Client.GetStream.WriteByte(10)
            retCount = count
            Return VI_SUCCESS
        Catch ex As Exception
            Return VI_ERROR_CONN_LOST
        End Try
    End Function

    Public Function viWriteFromFile(ByVal vi As Integer, ByVal filename As String, ByVal count As Integer, ByRef retCount As UInt32) As Integer
        Dim Written As Integer
        Dim Data() As Byte = File.ReadAllBytes(filename)
        Dim Status As Integer = viWrite(vi, Data, Math.Min(count, Data.Length), Written)
        retCount = CUInt(Written)
        Return Status
    End Function

    Public Function viFlush(ByVal vi As Integer, ByVal mask As Integer) As Integer
        Dim S As Session = Nothing
        If Not Sessions.TryGetValue(vi, S) OrElse S.Client Is Nothing Then Return VI_ERROR_INV_OBJECT
        ' The mask is ignored and NetworkStream.Flush does nothing, so unlike real VISA a
        ' read-buffer flush discards no pending reply bytes, and the next viRead still returns
        ' them.
        S.Client.GetStream.Flush()
        Return VI_SUCCESS
    End Function

    ''' <summary>
    ''' Reads up to the line terminator, which is returned with the data. A reply longer than count
    ''' bytes returns VI_SUCCESS_MAX_CNT; the rest waits for the next call.
    ''' </summary>
    Public Function viRead(ByVal vi As Integer, ByVal buf() As Byte, ByVal count As Integer, ByRef retCount As Integer) As Integer
        Dim S As Session = Nothing
        retCount = 0
        If Not Sessions.TryGetValue(vi, S) OrElse S.Client Is Nothing Then Return VI_ERROR_INV_OBJECT
        Dim Stream As NetworkStream = S.Client.GetStream
        Dim Deadline As Long = Environment.TickCount + S.Timeout
        Try
            Do While retCount < count
                If Stream.DataAvailable Then
                    Dim Value As Integer = Stream.ReadByte
                    If Value < 0 Then Return VI_ERROR_CONN_LOST
                    buf(retCount) = CByte(Value)
                    retCount += 1
                    If Value = 10 Then Return VI_SUCCESS
                ElseIf Environment.TickCount > Deadline Then
                    Return VI_ERROR_TMO
                Else
                    Threading.Thread.Sleep(1)
                End If
            Loop
        Catch ex As Exception
            Return VI_ERROR_CONN_LOST
        End Try
        Return VI_SUCCESS_MAX_CNT
    End Function

    ''' <summary>
    ''' Lists the resources of the settings table that match expr, where "?*" stands for any text,
    ''' and that are present, as a bus scan finds them: their host:port accepts a connection.
    ''' </summary>
    Public Function viFindRsrc(ByVal sesn As Integer, ByVal expr As String, ByRef findList As Integer, ByRef retCount As Integer, ByVal desc As StringBuilder) As Integer
        Dim ScpiPort, Present As Integer
        Dim Found As New Session
        For Each Entry As KeyValuePair(Of String, String) In Settings(ScpiPort)
            If Entry.Key.ToUpper Like expr.ToUpper.Replace("?*", "*") AndAlso viOpen(sesn, Entry.Key, VI_NULL, 1000, Present) = VI_SUCCESS Then
                viClose(Present)
                Found.Found.Add(Entry.Key)
            End If
        Next
        retCount = Found.Found.Count
        findList = NewHandle(Found)
        If retCount = 0 Then Return VI_ERROR_RSRC_NFOUND
        desc.Append(Found.Found(0))
        Found.FoundIndex = 1
        Return VI_SUCCESS
    End Function

    Public Function viFindNext(ByVal findList As Integer, ByVal desc As StringBuilder) As Integer
        Dim S As Session = Nothing
        If Not Sessions.TryGetValue(findList, S) Then Return VI_ERROR_INV_OBJECT
        If S.FoundIndex >= S.Found.Count Then Return VI_ERROR_RSRC_NFOUND
        desc.Append(S.Found(S.FoundIndex))
        S.FoundIndex += 1
        Return VI_SUCCESS
    End Function

End Module
