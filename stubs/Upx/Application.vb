' Stand-in for the audio analyzer's remote-control object Upx.Application (UPV). No instrument is
' here: this class takes the SCPI commands the program writes, keeps the instrument settings they
' make and answers each query with one reply that it computes from those settings and from a
' simulated test set-up (Simulation.vb) described by the settings file Upx.ini beside this
' assembly. The settings file is read again at every InitTCP.
' Commands are ";"-separated, headers case-insensitive in short or long form. Each query queues
' exactly one reply for Read ("" when none is pending); an unknown header or a bad file name goes
' to the error queue, which SYST:ERR? empties ('0,"No error"' when empty).
Imports System.IO

Public Class Application

    Private ReadOnly Replies As New Queue(Of String)
    Private ReadOnly Errors As New Queue(Of String)
    Private ReadOnly Sim As New Simulation

    Public Property Timeout As Integer

    ''' <summary>
    ''' Header patterns in long form; "#" marks a node that takes a numeric suffix (default 1).
    ''' </summary>
    Private Shared ReadOnly Headers() As String = {
        "*IDN", "*CLS", "*RST", "*ESE", "*OPC", "*WAI", "SYSTem:ERRor", "SYSTem:PROFile:CLIPboard",
        "SYSTem:DISPlay:SCPiupdate", "STATus:OPERation:CONDition", "STATus:OPERation:NTRansition",
        "STATus:OPERation:PTRansition", "STATus:XQUEstionable:EVENt", "STATus:XQUEstionable:CONDition",
        "STATus:XQUEstionable:NTRansition", "STATus:XQUEstionable:PTRansition",
        "INITiate:CONTinuous", "INITiate:FORCe", "INITiate",
        "MMEMory:LOAD:STATe", "MMEMory:LOAD:ARBitrary", "MMEMory:LOAD:PWAVeform", "MMEMory:LOAD:OEQualize",
        "MMEMory:SWEep:STAS", "MMEMory:SWEep:STORe", "MMEMory:SWEep:EQUalization:MODify",
        "OUTPut", "OUTPut:CHANnel", "INPut#:CHANnel", "INPut#:COUPling", "INPut#:TYPE", "INPut#:COMMon", "INPut#:FILTer",
        "SOURce:FUNCtion", "SOURce:FREQuency", "SOURce:VOLTage", "SOURce:VOLTage:TOTal", "SOURce:VOLTage:REFerence",
        "SOURce:VOLTage:EQUalize:STATe", "SOURce:FILTer", "SOURce:PLAY:TIME", "SOURce:PLAY:SCALepktofs",
        "SOURce:PLAY:RESTart", "SOURce:PLAY:MODE", "SOURce:SWEep:CONTrol", "SOURce:SWEep:FREQuency:STARt",
        "SOURce:SWEep:FREQuency:STOP", "SOURce:SWEep:FREQuency:POINts", "SOURce:BURSt:ONTime", "SOURce:BURSt:INTerval",
        "SENSe:FUNCtion", "SENSe:FUNCtion:MODE", "SENSe:FUNCtion:APERture:MODE", "SENSe:FUNCtion:SETTling:MODE",
        "SENSe:FUNCtion:MMODe", "SENSe:FUNCtion:RECord:FILE", "SENSe:FUNCtion:RECord:LENGth",
        "SENSe:FUNCtion:POLQa:DEGLevel", "SENSe:FUNCtion:POLQa:GAIN", "SENSe:FUNCtion:POLQa:REFLevel",
        "SENSe:FUNCtion:POLQa:ATTenuation", "SENSe:FUNCtion:POLQa:AVGDelay", "SENSe:FUNCtion:POLQa:SNRRef",
        "SENSe:FUNCtion:POLQa:SNRDeg", "SENSe:FUNCtion:POLQa:REFSpratio", "SENSe:FUNCtion:POLQa:DEGSpratio",
        "SENSe:FUNCtion:POLQa:MINDelay", "SENSe:FUNCtion:POLQa:MAXDelay",
        "SENSe:DATA#", "SENSe:UNIT#", "SENSe:REFerence#", "SENSe:BANDwidth:MODE", "SENSe:FREQuency:SELect",
        "SENSe:FREQuency", "SENSe:NOTCh", "SENSe:FILTer#", "SENSe:VOLTage:RANGe#:VALue",
        "SENSe:UFILter#", "SENSe:UFILter#:FNAMe", "SENSe:UFILter#:PASSb:LOWer", "SENSe:UFILter#:PASSb:UPPer",
        "TRIGger:DELay", "AUXiliaries:AUDMonitor", "DIAGnostic:PASSword", "DIAGnostic:ADJustment",
        "DIAGnostic:ADJustment:ADDRess", "DIAGnostic:ADJustment:FDATa",
        "TRACe:LOAD:SWP_AX", "TRACe:LOAD:SWP_AY", "TRACe:SWEep:STORe:AX", "TRACe:SWEep:STORe:AY",
        "TRACe:WAVeform:LOAD:COUNt:AY", "TRACe:WAVeform:LOAD:AY", "TRACe:WAVeform:LOAD:BY",
        "TRACe:WAVeform:LDList:COUNt:AX", "TRACe:WAVeform:LDList:AX",
        "DISPlay:SWEep:SHOW", "DISPlay:SWEep:A:TOP", "DISPlay:SWEep:A:BOTTom", "DISPlay:SWEep:A:YSOurce",
        "DISPlay:SWEep:A:REFerence:VALue", "DISPlay:SWEep:A:UNIT", "DISPlay:SWEep:A:UNIT:AUTO",
        "DISPlay:SWEep:A:UNIT:USER", "DISPlay:SWEep:A:UNIT:TRACk", "DISPlay:SWEep:A:LABel:AUTO",
        "DISPlay:SWEep:A:LABel:USER", "DISPlay:SWEep:B:YSOurce", "DISPlay:SWEep:X:SOURce", "DISPlay:SWEep:X:UNIT:AUTO",
        "DISPlay:SWEep:X:UNIT:USER", "DISPlay:SWEep:X:LABel:AUTO", "DISPlay:SWEep:X:LABel:USER",
        "DISPlay:SWEep:X:SCALing", "DISPlay:SWEep:X:LEFT", "DISPlay:SWEep:X:RIGHt", "DISPlay:SWEep:X:SPACing",
        "DISPlay:WAVeform:A:REFerence:VALue", "DISPlay:WAVeform:A:YSOurce", "DISPlay:WAVeform:B:YSOurce",
        "DISPlay:WAVeform:A:LIMUpper:SOURce:VALue", "DISPlay:WAVeform:DLISt:FILTer",
        "HCOPy:SOURce", "HCOPy:DESTination", "HCOPy:GSIZe", "HCOPy:IMMediate"}

    Private Shared ReadOnly Known As New ScpiHeaders(Headers)

    Public Sub InitTCP(ByVal Host As String)
        Sim.ReadSettings(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Upx.ini"))
        Replies.Clear()
    End Sub

    Public Sub Close()
        Replies.Clear()
    End Sub

    Public Function Read() As String
        If Replies.Count = 0 Then Return String.Empty
        Return Replies.Dequeue()
    End Function

    Public Sub Write(ByVal Command As String)
        For Each Part As String In ScpiHeaders.Split(Command, ";"c)
            If Part.Trim <> String.Empty Then Execute(Part.Trim)
        Next
    End Sub

    ''' <summary>
    ''' Runs one program line: a setup file line or a part of a written command.
    ''' </summary>
    Friend Sub Execute(ByVal Text As String)
        Dim Space As Integer = Text.IndexOf(" "c)
        Dim HeaderText As String = If(Space < 0, Text, Text.Substring(0, Space))
        Dim Argument As String = If(Space < 0, String.Empty, Text.Substring(Space + 1).Trim)
        Dim IsQuery As Boolean = HeaderText.EndsWith("?")
        HeaderText = HeaderText.TrimEnd("?"c)
        Dim Suffix As Integer
        Dim Header As String = Known.Find(HeaderText, Suffix)
        If Header Is Nothing Then
            Errors.Enqueue("-113,""Undefined header;" & Text & """")
            Return
        End If
        Try
            Dim Reply As String = Sim.Execute(Header, Suffix, Argument, IsQuery, Me)
            If IsQuery Then Replies.Enqueue(Reply)
        Catch ex As SimulationException
            Errors.Enqueue(ex.Message)
            If IsQuery Then Replies.Enqueue("0")
        End Try
    End Sub

    ''' <summary>
    ''' Error queue entry, or the no-error reply when the queue is empty.
    ''' </summary>
    Friend Function NextError() As String
        If Errors.Count = 0 Then Return "0,""No error"""
        Return Errors.Dequeue()
    End Function

    Friend Sub ClearErrors()
        Errors.Clear()
    End Sub

End Class
