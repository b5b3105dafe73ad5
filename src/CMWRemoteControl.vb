''' <summary>
''' Drives a signalling instrument over SCPI through the shared ProgramMonitoring.CMWInterface
''' connection, to detect the active radio access network, check call and registration state, read
''' the VoLTE codec bandwidth, measure audio delay and read the mobile's identity. All instrument
''' traffic goes through Command or Query. Both log each exchange, reconnect when a write fails and
''' read the error queue. They then either suppress one expected error set through IgnoreErrorOnce
''' or show the reused error dialog, whose Abort result becomes an AbortException that every caller
''' except CheckVirtualSubscriberForInternalDelay and GetMobileID rethrows. GetRAN fills the cached
''' option and software flags on first use, and the status, codec and delay methods call it when
''' handed Undefined. A delay reading needs StartDelayMeasurement first and then
''' CompleteDelayMeasurement with the same path and network.
''' </summary>
Public Class CMWRemoteControl
    ''' <summary>
    ''' One dialog instance is reused for every SCPI error, so its command and message text are
    ''' overwritten before each ShowDialog.
    ''' </summary>
    Private MyErrorMessage As UPVErrorMessage = New UPVErrorMessage("CMW")

    ''' <summary>
    ''' Licence flags for each network, filled by GetOptions; OptionsValid becomes True only after a
    ''' successful list query, so a failed probe is retried on the next GetRAN call.
    ''' </summary>
    Private OptionsValid As Boolean = False
    Private GSMOptionExists As Boolean = False
    Private WCDMAOptionExists As Boolean = False
    Private LTEOptionExists As Boolean = False
    Private C2KOptionExists As Boolean = False

    ''' <summary>
    ''' Installed firmware flags, filled by GetInstalledSoftware; GetRAN checks a network only when
    ''' both its option flag and its software flag are set.
    ''' </summary>
    Private SoftwareValid As Boolean = False
    Private GSMSoftwareExists As Boolean = False
    Private WCDMASoftwareExists As Boolean = False
    Private LTESoftwareExists As Boolean = False
    Private C2KSoftwareExists As Boolean = False
    Private DAUSoftwareExists As Boolean = False

    ''' <summary>
    ''' One-shot error filter shared by Command and Query; String.Empty means no error is being
    ''' suppressed.
    ''' </summary>
    Private _IgnoreString As String = String.Empty

    Sub ClearErrorQueue()
        ProgramMonitoring.CMWInterface.ClearErrorQueue()
    End Sub

    ''' <summary>
    ''' Arms the filter for the next error only; a second call before any matching error replaces
    ''' the earlier text rather than adding to it.
    ''' </summary>
    Public Sub IgnoreErrorOnce(ByVal IgnoreString As String)
        _IgnoreString = IgnoreString
    End Sub

    ''' <summary>
    ''' Sends a command that returns no answer and returns True once it is written, whether or not
    ''' the instrument reported an error. False comes back only when some exception other than
    ''' AbortException is swallowed.
    ''' </summary>
    Public Function Command(ByVal CommandString As String) As Boolean
        Dim myErrStr As String
        Dim ret As Boolean = False

        Try
            ProgramMonitoring.logScpiCommand("-> CMX ", CommandString)
            ' A failed write starts a reconnect cycle: Open is called and the write retried,
            ' repeating until a write succeeds.
            If Not ProgramMonitoring.CMWInterface.Write(CommandString) Then
                Do
                    ProgramMonitoring.CMWInterface.Open()
                Loop While (Not CMWInterface.Write(CommandString))
            End If

            ' The error queue is read after every command and then cleared, so an error left
            ' behind cannot be charged to the next command.
            myErrStr = ProgramMonitoring.CMWInterface.ErrorQuery()
            ProgramMonitoring.logScpiCommand("<- CMX ", myErrStr)
            ProgramMonitoring.CMWInterface.ClearErrorQueue()

            ' An empty reply or one starting with "0" counts as no error, so a reply such as 0,"No
            ' error" takes the success branch.
            If Not ((myErrStr = String.Empty) Or (myErrStr.StartsWith("0"))) Then
                ' A set ignore text is matched as a substring, ignoring case. The first match clears
                ' it, so it suppresses at most one error.
                If _IgnoreString <> String.Empty AndAlso (myErrStr.ToLower.Contains(_IgnoreString.ToLower)) Then
                    _IgnoreString = String.Empty
                    ret = True
                Else
                    With MyErrorMessage
                        .CommandText = CommandString
                        .MessageText = myErrStr
                        'show error message but don't log to the log file
                        If .ShowDialog() = Windows.Forms.DialogResult.Abort Then
                            Throw New AbortException()
                        End If
                        ret = True
                    End With
                End If
                ' The program-wide error state is set for both a suppressed and a shown error.
                ProgramMonitoring.ChangeError("CMW SCPI Err")
            Else
                ret = True
            End If
        Catch tmpAbortException As AbortException
            Throw tmpAbortException
        Catch ex As Exception

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Writes a query, reads its reply into Answer and checks the error queue with the same
    ''' one-shot ignore rule and dialog as Command. Answer is left unchanged when the write fails,
    ''' and ret stays False if an exception other than AbortException is swallowed.
    ''' </summary>
    Public Function Query(ByVal CommandString As String, ByRef Answer As String) As Boolean
        Dim ret As Boolean
        Dim myErrStr As String

        Try
            ProgramMonitoring.logScpiCommand("-> CMX ", CommandString)
            ' Unlike Command, a failed write gets a single recovery attempt: the connection is
            ' closed, with a close failure only traced, then reopened and the write retried once.
            ' Either failure returns False with a trace entry.
            If Not ProgramMonitoring.CMWInterface.Write(CommandString) Then
                Try
                    CMWInterface.Close()
                Catch ex As Exception
                    AppendTrace("Error while attempting to close CMW interface")
                End Try
                If CMWInterface.Open() Then
                    If Not CMWInterface.Write(CommandString) Then
                        AppendTrace("Writing of '" & CommandString & "' to CMW500 failed.")
                        Return False
                    End If
                Else
                    AppendTrace("No connection to CMW500")
                    Return False
                End If
            End If
            ' The reply is read before the error query, so the error query cannot consume the
            ' answer.
            Answer = ProgramMonitoring.CMWInterface.Read()

            ProgramMonitoring.logScpiCommand("<- CMX ", Answer)

            ' This error query is logged but, unlike in Command, the queue is not cleared here.
            myErrStr = ProgramMonitoring.CMWInterface.ErrorQuery()
            ProgramMonitoring.logScpiCommand("<- CMX ", myErrStr)

            If Not ((myErrStr = String.Empty) Or (myErrStr.StartsWith("0"))) Then
                If _IgnoreString <> String.Empty AndAlso (myErrStr.ToLower.Contains(_IgnoreString.ToLower)) Then
                    _IgnoreString = String.Empty
                    ret = True
                Else
                    With MyErrorMessage
                        .CommandText = CommandString
                        .MessageText = myErrStr
                        'show error message but don't log to the log file
                        If .ShowDialog() = Windows.Forms.DialogResult.Abort Then
                            Throw New AbortException()
                        End If
                        ret = True
                    End With
                End If
                ProgramMonitoring.ChangeError("CMW SCPI Err")
            Else
                ret = True
            End If

        Catch tmpAbortException As AbortException
            Throw tmpAbortException
        Catch ex As Exception

        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Transfers a local file to the instrument under destinationName; the result is whatever the
    ''' interface's sendFile returns. The error query afterwards is only logged and does not change
    ''' the result or use the ignore filter.
    ''' </summary>
    Public Function SendFile(ByVal sourceName As String, _
                             ByVal destinationName As String) As Boolean
        Dim myErrStr As String
        Dim ret As Boolean = False

        logScpiCommand("-> CMX ", "sending " & sourceName & " as " & destinationName)
        ret = ProgramMonitoring.CMWInterface.sendFile(sourceName, destinationName)

        myErrStr = ProgramMonitoring.CMWInterface.ErrorQuery()
        ProgramMonitoring.logScpiCommand("<- CMX ", myErrStr)
        Return ret
    End Function


    ''' <summary>
    ''' Hands the instrument back to front-panel control; GetOptions and GetInstalledSoftware call
    ''' it after probing.
    ''' </summary>
    Public Sub GoToLocal()
        ProgramMonitoring.CMWInterface.GoToLocal()
    End Sub


    ''' <summary>
    ''' query commands do not raise an error
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRAN() As ProgramMonitoring.RANDescription
        ' Detection runs in a fixed priority order: VoLTE, then GSM, WCDMA and CDMA2000. A network
        ' is tested only when both its option and software flags are set, and any status other
        ' than one starting with "OFF" selects it. For example, with LTE reporting OFF and GSM
        ' reporting CEST the result is GSM and WCDMA is never queried.
        Dim ret As ProgramMonitoring.RANDescription = ProgramMonitoring.RANDescription.Undefined
        Dim tmpString As String = String.Empty
        Try
            ' The flag probes run only until they succeed once; after that the cached flags are
            ' reused for the object's lifetime.
            If Not OptionsValid Then
                GetOptions()
            End If

            If Not SoftwareValid Then
                GetInstalledSoftware()
            End If

            ' A failed Query leaves ret at Undefined, so detection moves on to the next network.
            If LTEOptionExists And LTESoftwareExists Then
                If Query("FETCh:LTE:SIGN:PSW:STAT?", tmpString) Then
                    If Not tmpString.StartsWith("OFF") Then
                        ret = ProgramMonitoring.RANDescription.VoLTE
                    End If
                End If
            End If

            ' The nested checks stop the search at the first network found, so a later network
            ' cannot overwrite an earlier one.
            If ret <> ProgramMonitoring.RANDescription.VoLTE Then
                If GSMOptionExists And GSMSoftwareExists Then
                    If Query("FETCh:GSM:SIGN:CSW:STAT?", tmpString) Then
                        If Not tmpString.StartsWith("OFF") Then
                            ret = ProgramMonitoring.RANDescription.GSM
                        End If
                    End If
                End If

                If ret <> ProgramMonitoring.RANDescription.GSM Then
                    If WCDMAOptionExists And WCDMASoftwareExists Then
                        If Query("FETCh:WCDM:SIGN:CSW:STAT?", tmpString) Then
                            If Not tmpString.StartsWith("OFF") Then
                                ret = ProgramMonitoring.RANDescription.WCDMA
                            End If
                        End If
                    End If

                    If ret <> ProgramMonitoring.RANDescription.WCDMA Then
                        If C2KOptionExists And C2KSoftwareExists Then
                            If Query("FETCh:CDMA:SIGN:CSW:STAT?", tmpString) Then
                                If Not tmpString.StartsWith("OFF") Then
                                    ret = ProgramMonitoring.RANDescription.CDMA2000
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch tmpAbortException As AbortException
            Throw tmpAbortException
        Catch ex As Exception

        End Try

        Return ret
    End Function


    ''' <summary>
    ''' Sends the identification query and returns True only when the reply starts with the expected
    ''' identification prefix. A failed query or a swallowed exception gives False.
    ''' </summary>
    Public Function IsPresent() As Boolean
        Dim ret As Boolean = False
        Dim tmpanswer As String = String.Empty
        Try
            If Query("*IDN?", tmpanswer) Then
                ret = tmpanswer.StartsWith("Rohde&Schwarz,CMW")
            End If
        Catch tmpAbortException As AbortException
            Throw tmpAbortException
        Catch ex As Exception

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Reads the list of valid software options as one comma-separated reply and sets a flag for
    ''' each recognised option token. Unknown tokens are ignored.
    ''' </summary>
    Private Sub GetOptions()
        Dim tmpanswer As String = String.Empty
        Dim tmpArray() As String
        ' An AbortException from the error dialog is passed on; every other exception is caught.
        Try
            If IsPresent() Then
                If Query("SYSTem:BASE:OPTion:LIST? SWOPtion, VALid", tmpanswer) Then
                    ' Tokens are compared exactly, with no trimming or case folding, so a token
                    ' with a surrounding space would not match.
                    tmpArray = tmpanswer.Split(New Char() {","c})
                    For I As Integer = 0 To tmpArray.Length - 1
                        If tmpArray(I) = "KS200" Then
                            GSMOptionExists = True
                        End If
                        If tmpArray(I) = "KS400" Then
                            WCDMAOptionExists = True
                        End If
                        If tmpArray(I) = "KS500" Then
                            LTEOptionExists = True
                        End If
                        If tmpArray(I) = "KS800" Then
                            C2KOptionExists = True
                        End If
                    Next
                    ' Flags are only ever set to True here and never reset, so an option stays
                    ' marked once it has been seen.
                    OptionsValid = True
                End If

                ' Local control is restored whenever the instrument answered the identification
                ' query, even if the option query failed.
                GoToLocal()
            End If
        Catch tmpAbortException As AbortException
            Throw tmpAbortException
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Same pattern as GetOptions, but it reads the functional firmware list and sets the software
    ''' flags, including DAUSoftwareExists.
    ''' </summary>
    Private Sub GetInstalledSoftware()
        Dim tmpanswer As String = String.Empty
        Dim tmpArray() As String
        ' As in GetOptions, an operator abort raised during this probe is passed on.
        Try
            If IsPresent() Then
                If Query("SYSTem:BASE:OPTion:LIST? FWA, FUNCtional", tmpanswer) Then
                    tmpArray = tmpanswer.Split(New Char() {","c})
                    For I As Integer = 0 To tmpArray.Length - 1
                        If tmpArray(I) = "FWA_GSMMS_SIG" Then
                            GSMSoftwareExists = True
                        End If
                        If tmpArray(I) = "FWA_WCDMAUE_SIG" Then
                            WCDMASoftwareExists = True
                        End If
                        If tmpArray(I) = "LTE_FWA_SIG" Then
                            LTESoftwareExists = True
                        End If
                        If tmpArray(I) = "FWA_CDMA2K_SIG" Then
                            C2KSoftwareExists = True
                        End If
                        If tmpArray(I) = "DataApplMeas_FWA" Then
                            DAUSoftwareExists = True
                        End If
                    Next
                    ' Marking the software list valid stops GetRAN from probing again; if the list
                    ' query fails, SoftwareValid stays False and the next GetRAN call retries.
                    SoftwareValid = True
                End If

                GoToLocal()
            End If
        Catch tmpAbortException As AbortException
            Throw tmpAbortException
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' query command does not raise an error
    ''' </summary>
    ''' <param name="RAN"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CallIsEstablished(ByRef RAN As ProgramMonitoring.RANDescription) As Boolean
        ' RAN is passed ByRef so a network detected here is written back to the caller, and later
        ' calls with that value skip detection.
        Dim ret As Boolean = False
        Dim tmpString As String = String.Empty
        Dim qMode As String = String.Empty

        Try
            ' Each call first checks identity with a query, so a missing instrument gives False
            ' before any state query is sent.
            If IsPresent() Then
                If RAN = ProgramMonitoring.RANDescription.Undefined Then
                    RAN = GetRAN()
                End If

                If RAN <> ProgramMonitoring.RANDescription.Undefined Then
                    ' For VoLTE the answer is the IMS release list, and a call counts as
                    ' established when its first comma-separated field is non-empty.
                    If RAN = ProgramMonitoring.RANDescription.VoLTE Then
                        qMode = "SENS:DATA:CONT:IMS2:REL:LIST?"
                        If Query(qMode, tmpString) Then
                            Dim tmpArray() As String = tmpString.Split(New Char() {","c})
                            If (tmpArray.Length > 0) Then
                                ret = (tmpArray(0) <> String.Empty)
                            End If
                        End If
                    Else
                        ' The GSM and WCDMA query is built from parts. For WCDMA, "FETC:" + "WCDM"
                        ' + ":SIGN:CSW:STAT?" gives "FETC:WCDM:SIGN:CSW:STAT?", and a reply
                        ' starting with "CEST" means a call is up.
                        qMode = "FETC:"
                        Select Case RAN
                            Case ProgramMonitoring.RANDescription.GSM
                                qMode = qMode & "GSM"
                            Case ProgramMonitoring.RANDescription.WCDMA
                                qMode = qMode & "WCDM"
                            Case ProgramMonitoring.RANDescription.CDMA2000
                                ' CDMA2000 uses a fixed service option status query instead of the
                                ' built string, and its reply must start with "CONN" instead of
                                ' "CEST".
                                qMode = "FETC:CDMA:SIGN:SOPT:STAT?"
                        End Select
                        If RAN <> ProgramMonitoring.RANDescription.CDMA2000 Then
                            qMode = qMode & ":SIGN:CSW:STAT?"
                        End If

                        If Query(qMode, tmpString) Then
                            If RAN = ProgramMonitoring.RANDescription.CDMA2000 Then
                                ret = tmpString.StartsWith("CONN")
                            Else
                                ret = tmpString.StartsWith("CEST")
                            End If
                        End If
                    End If
                End If
            End If
        Catch tmpAbortException As AbortException
            Throw tmpAbortException
        Catch ex As Exception

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' query commands do not raise an error
    ''' </summary>
    ''' <param name="RAN"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MobileIsRegistered(ByRef RAN As ProgramMonitoring.RANDescription) As Boolean
        ' Like CallIsEstablished, it detects the network when handed Undefined and writes it back
        ' through RAN. Each network then accepts its own set of state prefixes as registered.
        Dim ret As Boolean = False
        Dim tmpAnswer As String = String.Empty
        Dim qMode As String

        Try
            If IsPresent() Then
                If RAN = ProgramMonitoring.RANDescription.Undefined Then
                    RAN = GetRAN()
                End If

                If RAN <> ProgramMonitoring.RANDescription.Undefined Then
                    ' VoLTE is judged by the RRC state rather than a circuit-switched status, so
                    ' only a reply starting with "CONN" counts for it.
                    Select Case RAN
                        Case ProgramMonitoring.RANDescription.GSM
                            qMode = "FETC:GSM:SIGN:CSW:STAT?"
                        Case ProgramMonitoring.RANDescription.WCDMA
                            qMode = "FETC:WCDM:SIGN:CSW:STAT?"
                        Case ProgramMonitoring.RANDescription.CDMA2000
                            qMode = "FETC:CDMA:SIGN:SOPT:STAT?"
                        Case ProgramMonitoring.RANDescription.VoLTE
                            qMode = "SENSe:LTE:SIGN1:RRCState?"
                    End Select
                    If Query(qMode, tmpAnswer) Then
                        Select Case RAN
                            Case ProgramMonitoring.RANDescription.VoLTE
                                ret = tmpAnswer.StartsWith("CONN")
                            Case ProgramMonitoring.RANDescription.GSM
                                ' For GSM, registered covers synchronised, alerting, connected and
                                ' call-established states. Or evaluates every StartsWith, but the
                                ' result is the same as a short-circuit test.
                                ret = tmpAnswer.StartsWith("CEST") Or tmpAnswer.StartsWith("SYNC") Or tmpAnswer.StartsWith("ALER") Or tmpAnswer.StartsWith("CONN")
                            Case ProgramMonitoring.RANDescription.WCDMA
                                ret = tmpAnswer.StartsWith("CEST") Or tmpAnswer.StartsWith("ALER") Or tmpAnswer.StartsWith("CONN") Or tmpAnswer.StartsWith("REG") _
                                    Or tmpAnswer.StartsWith("PAG")
                            Case ProgramMonitoring.RANDescription.CDMA2000
                                ret = tmpAnswer.StartsWith("CONN") Or tmpAnswer.StartsWith("ALER") Or tmpAnswer.StartsWith("REG") Or tmpAnswer.StartsWith("PAG")
                        End Select
                    End If
                End If
            End If
        Catch tmpAbortException As AbortException
            Throw tmpAbortException
        Catch ex As Exception

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' query commands do not raise an error
    ''' </summary>
    ''' <param name="RAN"></param>
    ''' <param name="BW"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VoLTECodecBW(ByRef RAN As ProgramMonitoring.RANDescription, ByRef BW As ProgramMonitoring.CodecBandwidth) As Boolean
        ' Fills BW only for a VoLTE connection and returns True when a codec bandwidth was read. A
        ' non-VoLTE network returns False and leaves BW unchanged.
        Dim qMode, tmpString, tmpString2, tmpString3, tmpString4 As String
        Dim ret As Boolean = False
        Dim ok As Boolean

        tmpString = String.Empty
        tmpString2 = String.Empty
        tmpString3 = String.Empty
        tmpString4 = String.Empty
        ok = True

        Try
            If IsPresent() Then
                If RAN = ProgramMonitoring.RANDescription.Undefined Then
                    RAN = GetRAN()
                End If

                ' RAN is written back when detection ran, so a caller sees the detected network
                ' even when it is not VoLTE.
                If RAN = ProgramMonitoring.RANDescription.VoLTE Then
                    qMode = "CONFigure:DATA:CONTrol:IMS2:VIRTualsub1:ADCodec:TYPE?"
                    If Query(qMode, tmpString) Then
                        ' The codec type reply is matched exactly against its short and long
                        ' forms, so for example "NARR" and "NARRowband" both give Narrowband. Any
                        ' unlisted type sets BW to Undefined and returns False.
                        Select Case tmpString
                            Case "AMR"
                                BW = ProgramMonitoring.CodecBandwidth.Narrowband
                                ret = True
                            Case "NARR"
                                BW = ProgramMonitoring.CodecBandwidth.Narrowband
                                ret = True
                            Case "NARRowband"
                                BW = ProgramMonitoring.CodecBandwidth.Narrowband
                                ret = True
                            Case "AMR-WB"
                                BW = ProgramMonitoring.CodecBandwidth.Wideband
                                ret = True
                            Case "WID"
                                BW = ProgramMonitoring.CodecBandwidth.Wideband
                                ret = True
                            Case "WIDeband"
                                BW = ProgramMonitoring.CodecBandwidth.Wideband
                                ret = True
                            Case "EVS"
                                ' For EVS the bandwidth depends on the synchronisation setting. A
                                ' reply starting with "COMM" means one common bandwidth is read;
                                ' otherwise the send and receive bandwidths are read separately.
                                qMode = "CONFigure:DATA:CONTrol:IMS2:VIRTualsub1:EVS:SYNCh:SELect?"
                                If Query(qMode, tmpString2) Then
                                    If (tmpString2.StartsWith("COMM")) Then
                                        qMode = "CONFigure:DATA:CONTrol:IMS2:VIRTualsub1:EVS:BWCommon?"
                                        If Not Query(qMode, tmpString3) Then
                                            ok = False
                                        End If
                                    Else
                                        qMode = "CONFigure:DATA:CONTrol:IMS2:VIRTualsub1:EVS:SEND:BW?"
                                        If Query(qMode, tmpString3) Then
                                            qMode = "CONFigure:DATA:CONTrol:IMS2:VIRTualsub1:EVS:RECeive:BW?"
                                            If Query(qMode, tmpString4) Then
                                                ' Separate send and receive bandwidths must match.
                                                ' For example SWB and WB clears ok, leaving BW
                                                ' untouched and the result False.
                                                If (tmpString3 <> tmpString4) Then
                                                    ok = False
                                                End If
                                            Else
                                                ok = False
                                            End If
                                        Else
                                            ok = False
                                        End If
                                    End If
                                    If ok Then
                                        ' The agreed bandwidth token is mapped to the enum. An
                                        ' unlisted token sets BW to Undefined, and the result is
                                        ' still True because ret is set after this Select.
                                        Select Case tmpString3
                                            Case "NB"
                                                BW = ProgramMonitoring.CodecBandwidth.Narrowband
                                                ret = True
                                            Case "WB"
                                                BW = ProgramMonitoring.CodecBandwidth.Wideband
                                                ret = True
                                            Case "SWB"
                                                BW = ProgramMonitoring.CodecBandwidth.Superwideband
                                                ret = True
                                            Case "FB"
                                                BW = ProgramMonitoring.CodecBandwidth.Fullband
                                                ret = True
                                            Case Else
                                                BW = ProgramMonitoring.CodecBandwidth.Undefined
                                        End Select
                                        ret = True
                                    End If
                                End If
                            Case Else
                                BW = ProgramMonitoring.CodecBandwidth.Undefined
                        End Select
                    End If
                End If
            End If
        Catch tmpAbortException As AbortException
            Throw tmpAbortException
        Catch ex As Exception

        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Returns True when the virtual subscriber's signalling type and bearer setting form one of
    ''' two accepted pairs. Every exception, including AbortException, is caught here, traced and
    ''' turned into False.
    ''' </summary>
    Public Function CheckVirtualSubscriberForInternalDelay() As Boolean
        Dim ret As Boolean = False
        Dim qMode As String
        Dim bearer As String = String.Empty
        Dim signalling As String = String.Empty
        Try
            qMode = "CONFigure:DATA:CONTrol:IMS2:VIRTualsub1:SIGNalingtyp?"
            If Query(qMode, signalling) Then
                qMode = "CONFigure:DATA:CONTrol:IMS2:VIRTualsub1:BEARer?"
                If Query(qMode, bearer) Then
                    ' The accepted pairs are a signalling type starting with "PREC" with the
                    ' bearer "ON", or one starting with "SIMP" or "NOPR" with the bearer "OFF". A
                    ' mixed pair such as PREC with OFF gives False.
                    ret = ((signalling.StartsWith("PREC")) And bearer = "ON") Or ((signalling.StartsWith("SIMP") Or signalling.StartsWith("NOPR")) And (bearer = "OFF"))
                End If
            End If
        Catch ex As Exception
            AppendTrace("CheckVirtualSubscriberForInternalDelay:" & vbCrLf & ex.ToString)
            ret = False
        End Try
        Return ret
    End Function


    ''' <summary>
    ''' This is the first half of a delay reading. For VoLTE it restarts the audio delay measurement
    ''' and leaves InitialDelay untouched; for other networks it samples the current delay into
    ''' InitialDelay for CompleteDelayMeasurement to average later.
    ''' </summary>
    Public Function StartDelayMeasurement(ByVal DelayPath As ProgramMonitoring.PathDescription, _
                                               ByVal RAN As ProgramMonitoring.RANDescription, _
                                               ByRef InitialDelay As Double) As Boolean
        Dim qMode, tmpAnswer As String
        Dim tmpStringArray() As String
        Dim ret As Boolean = False

        qMode = "SENSe:"
        tmpAnswer = String.Empty

        Try
            ' RAN is not resolved here when it is Undefined; the caller passes the network it
            ' already knows.
            If RAN = ProgramMonitoring.RANDescription.VoLTE Then
                Command("ABOR:DATA:MEAS:ADEL;*WAI")
                ' The abort is followed by *WAI and a 200 ms pause before the measurement is
                ' configured and started again.
                Delay(200)
                Command("CONF:DATA:MEAS:ADEL:MSAM 1500")
                Command("INIT:DATA:MEAS:ADEL")
            Else
                Select Case RAN
                    Case ProgramMonitoring.RANDescription.GSM
                        qMode = qMode & "GSM"
                    Case ProgramMonitoring.RANDescription.WCDMA
                        qMode = qMode & "WCDM"
                    Case ProgramMonitoring.RANDescription.CDMA2000
                        qMode = qMode & "CDMA"
                End Select
                qMode = qMode & ":SIGN:CVINfo?"

                If Not Query(qMode, tmpAnswer) Then
                    AppendTrace("Error in CMW delay query")
                    Return False
                End If

                ' The CVINfo reply holds comma-separated values: field 0 is used for the network
                ' loop, field 1 for receiving and field 2 for sending. The mobile loop adds fields
                ' 1 and 2.
                tmpStringArray = tmpAnswer.Split(New Char() {","c})
                Select Case DelayPath
                    Case ProgramMonitoring.PathDescription.Sending
                        ' Val reads the leading number and gives 0 for text it cannot parse, so a
                        ' non-numeric field yields a zero delay.
                        InitialDelay = Val(tmpStringArray(2))
                    Case ProgramMonitoring.PathDescription.Receiving
                        InitialDelay = Val(tmpStringArray(1))
                    Case ProgramMonitoring.PathDescription.NetworkLoop
                        InitialDelay = Val(tmpStringArray(0))
                    Case ProgramMonitoring.PathDescription.MobileLoop
                        InitialDelay = Val(tmpStringArray(1)) + Val(tmpStringArray(2))
                End Select
                ' This must be a QRCT bug
                ' In SIGN:CVInfo the MS is very obviously returning milliseconds, but QRCT expects microseconds
                If InitialDelay > 5.0 Then InitialDelay = InitialDelay / 1000.0
            End If
            ' True is returned once the commands were sent or the sample was taken, even if
            ' Command reported an error.
            ret = True
        Catch tmpAbortException As AbortException
            Throw tmpAbortException
        Catch ex As Exception

        End Try
        Return ret
    End Function

    ''' <summary>
    ''' query commands do not raise an error
    ''' </summary>
    ''' <param name="DelayPath"></param>
    ''' <param name="RAN"></param>
    ''' <param name="InitialDelay"></param>
    ''' <param name="DelayValue"></param>
    ''' <param name="Variation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CompleteDelayMeasurement(ByVal DelayPath As ProgramMonitoring.PathDescription, _
                                             ByVal RAN As ProgramMonitoring.RANDescription, _
                                             ByVal InitialDelay As Double, _
                                             ByRef DelayValue As Double, _
                                             ByRef Variation As Double) As Boolean
        ' This is the second half of a delay reading and must follow StartDelayMeasurement with
        ' the same path and network. An "INV" field sets DelayValue to Single.MaxValue and returns
        ' False. Any other failure returns False, with DelayValue and Variation left as they were.
        Dim ret As Boolean = False
        Dim tmpAnswer, qMode As String
        Dim tmpStringArray() As String
        Dim delay As Double

        tmpAnswer = String.Empty
        qMode = "SENSe:"

        Try
            ' RAN is ByVal here, so a detected network is not passed back to the caller.
            If RAN = ProgramMonitoring.RANDescription.Undefined Then
                RAN = GetRAN()
            End If

            If RAN <> ProgramMonitoring.RANDescription.Undefined Then
                If RAN = ProgramMonitoring.RANDescription.VoLTE Then
                    ' For the VoLTE mobile loop, the uplink and downlink results are added.
                    ' Variation is the larger of each direction's field 4 minus field 3. For
                    ' example, uplink 60,55,70 and downlink 50,48,51 give DelayValue 110 and
                    ' Variation 15.
                    If DelayPath = ProgramMonitoring.PathDescription.MobileLoop Then
                        If Not Query("FETC:DATA:MEAS:ADEL:ULINk?", tmpAnswer) Then
                            AppendTrace("Error in CMW delay query")
                            Return False
                        End If
                        tmpStringArray = tmpAnswer.Split(New Char() {","c})
                        ' Variation is assigned before the INV check, so it is updated even when
                        ' the call then returns False.
                        Variation = Val(tmpStringArray(4)) - Val(tmpStringArray(3))
                        If tmpStringArray(2) = "INV" Then
                            AppendTrace("Invalid CMW delay value")
                            DelayValue = Single.MaxValue
                            Return False
                        End If
                        DelayValue = Val(tmpStringArray(2))

                        If Not Query("FETC:DATA:MEAS:ADELay:DLINk?", tmpAnswer) Then
                            AppendTrace("Error in CMW delay query")
                            Return False
                        End If
                        tmpStringArray = tmpAnswer.Split(New Char() {","c})
                        If Variation < Val(tmpStringArray(4)) - Val(tmpStringArray(3)) Then
                            Variation = Val(tmpStringArray(4)) - Val(tmpStringArray(3))
                        End If
                        If tmpStringArray(2) = "INV" Then
                            AppendTrace("Invalid CMW delay value")
                            DelayValue = Single.MaxValue
                            Return False
                        End If
                        DelayValue = DelayValue + Val(tmpStringArray(2))

                        ret = True
                    Else
                        ' The mobile loop is handled above, so any other path not listed here
                        ' throws. That exception is swallowed below, and the result is False.
                        Select Case DelayPath
                            Case ProgramMonitoring.PathDescription.Sending
                                qMode = "FETC:DATA:MEAS:ADEL:ULINk?"
                            Case ProgramMonitoring.PathDescription.Receiving
                                qMode = "FETC:DATA:MEAS:ADEL:DLINk?"
                            Case ProgramMonitoring.PathDescription.NetworkLoop
                                qMode = "FETC:DATA:MEAS:ADEL:LOOPback?"
                            Case Else
                                Throw New Exception("Path not supported in CMW delay query")
                        End Select

                        If Not Query(qMode, tmpAnswer) Then
                            AppendTrace("Error in CMW delay query")
                            Return False
                        End If
                        tmpStringArray = tmpAnswer.Split(New Char() {","c})
                        Variation = Val(tmpStringArray(4)) - Val(tmpStringArray(3))
                        If tmpStringArray(2) = "INV" Then
                            AppendTrace("Invalid CMW delay value")
                            DelayValue = Single.MaxValue
                            Return False
                        End If
                        DelayValue = Val(tmpStringArray(2))

                        ret = True
                    End If
                    ' The delay measurement is stopped only after a successful VoLTE reading; the
                    ' early returns on a failed query or an INV field skip this stop.
                    Command("STOP:DATA:MEAS:ADEL")
                Else
                    Select Case RAN
                        Case ProgramMonitoring.RANDescription.GSM
                            qMode = qMode & "GSM"
                        Case ProgramMonitoring.RANDescription.WCDMA
                            qMode = qMode & "WCDM"
                        Case ProgramMonitoring.RANDescription.CDMA2000
                            qMode = qMode & "CDMA"
                    End Select
                    ' The non-VoLTE path reads CVINfo again with the same field mapping as
                    ' StartDelayMeasurement, but checks each field it uses for "INV" first.
                    qMode = qMode & ":SIGN:CVINfo?"

                    If Not Query(qMode, tmpAnswer) Then
                        Throw New Exception("Error in CMW delay query")
                    End If

                    tmpStringArray = tmpAnswer.Split(New Char() {","c})
                    Select Case DelayPath
                        Case ProgramMonitoring.PathDescription.Sending
                            If tmpStringArray(2) = "INV" Then
                                AppendTrace("Invalid CMW delay value")
                                DelayValue = Single.MaxValue
                                Return False
                            End If
                            delay = Val(tmpStringArray(2))
                        Case ProgramMonitoring.PathDescription.Receiving
                            If tmpStringArray(1) = "INV" Then
                                AppendTrace("Invalid CMW delay value")
                                DelayValue = Single.MaxValue
                                Return False
                            End If
                            delay = Val(tmpStringArray(1))
                        Case ProgramMonitoring.PathDescription.NetworkLoop
                            If tmpStringArray(0) = "INV" Then
                                AppendTrace("Invalid CMW delay value")
                                DelayValue = Single.MaxValue
                                Return False
                            End If
                            delay = Val(tmpStringArray(0))
                        Case ProgramMonitoring.PathDescription.MobileLoop
                            If tmpStringArray(1) = "INV" Then
                                AppendTrace("Invalid CMW delay value")
                                DelayValue = Single.MaxValue
                                Return False
                            End If
                            If tmpStringArray(2) = "INV" Then
                                AppendTrace("Invalid CMW delay value")
                                DelayValue = Single.MaxValue
                                Return False
                            End If
                            delay = Val(tmpStringArray(1)) + Val(tmpStringArray(2))
                    End Select
                    ' This must be a QRCT bug
                    ' In SIGN:CVInfo the MS is very obviously returning milliseconds, but QRCT expects microseconds
                    If delay > 5.0 Then delay = delay / 1000.0
                    ' The reading is the mean of the start and end samples, and Variation is their
                    ' absolute difference. For example, a start of 0.12 and an end reply of 140,
                    ' scaled to 0.14, give DelayValue 0.13 and Variation 0.02.
                    Variation = Math.Abs(delay - InitialDelay)
                    DelayValue = (delay + InitialDelay) / 2

                    ret = True
                End If
            End If
        Catch tmpAbortException As AbortException
            Throw tmpAbortException
        Catch ex As Exception

        End Try
        Return ret
    End Function


    ''' <summary>
    ''' Returns the identity reply for the given network, either IMEI or, for CDMA2000, MEID. An
    ''' empty string comes back when the query fails.
    ''' </summary>
    Public Function GetMobileID(ByVal RAN As ProgramMonitoring.RANDescription) As String
        Dim qString, tmpAnswer As String
        tmpAnswer = String.Empty
        qString = String.Empty

        Try
            ' Only the local copy of RAN is updated, since the parameter is ByVal.
            If RAN = ProgramMonitoring.RANDescription.Undefined Then
                RAN = GetRAN()
            End If

            Select Case RAN
                Case ProgramMonitoring.RANDescription.GSM
                    qString = "SENSe:GSM:SIGN1:MSSinfo:IMEI?"
                Case ProgramMonitoring.RANDescription.WCDMA
                    qString = "SENSe:WCDMa:SIGN1:UESinfo:IMEI?"
                Case ProgramMonitoring.RANDescription.CDMA2000
                    qString = "CONFigure:EVDO:SIGN1:CSTatus:MEID?"
                Case ProgramMonitoring.RANDescription.VoLTE
                    qString = "SENSe:LTE:SIGN1:UESinfo:IMEI?"
            End Select

            ' The Query result is ignored; a failed write leaves tmpAnswer empty, and that empty
            ' string is returned.
            Query(qString, tmpAnswer)
        Catch ex As Exception
            ' Every exception, including an AbortException from the error dialog, ends here. It is
            ' reported and traced, and the method still returns the answer read so far.
            ProcessErrorMessage("CMW Control", "Error in mobile ID Query", "Mobile ID could not be obtained.", "CMW Error")
            AppendTrace("Error in GetMobileID:" & vbCrLf & ex.ToString)
        End Try
        Return tmpAnswer
    End Function
End Class
