' Holds the form's constructor, its dispose logic and the shared fields that the rest of the
' partial class reads and writes. Field initializers run in declaration order before the
' constructor body. Values derived from WorkingDirectory and XMLData therefore rely on those
' fields being declared above them. The constructor only builds the designer controls.
Imports System.Windows.Forms
Imports System.Xml
Imports System
Imports System.Diagnostics

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; the Nothing check covers a form whose designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Global Variables"

    '************************** Global Variables **********************************************************
    ' Acoustic check.
    Private WithEvents ProgMonitor As New ProgramMonitoring
    Private AcousticCal As New AcousticCalFunctions
    Private OldClipboardProfile As String = String.Empty
    '******************************************************************************************************

    Private ProgramDir As String = "C:\Program Files\Bellefen&Prisator\1GA69 AcousticCheck"

    ' Directories
    Private WorkingDirectory As String = My.Settings.WorkingDirectory
    ''' <summary>
    ''' Each directory copies WorkingDirectory's value once at construction, so reassigning
    ''' WorkingDirectory later does not change these strings.
    ''' </summary>
    Private SetupDir As String = WorkingDirectory
    Private SignalDir As String = WorkingDirectory
    Private CalibDir As String = WorkingDirectory
    Private ExportDir As String = WorkingDirectory
    Private SignalListDir As String = WorkingDirectory
    Private ResultDir As String = WorkingDirectory

    ''' <summary>
    ''' Four slots, indexes 0 through 3.
    ''' </summary>
    Private _CalibrationDevice(0 To 3) As CalibrationData

    ' Values from calibration device
    Private DecoderCalValue As Double = Single.MaxValue
    ''' <summary>
    ''' Both calibration values start at Single.MaxValue widened to Double, not at Double.MaxValue.
    ''' </summary>
    Private EncoderCalValue As Double = Single.MaxValue

    ' CMW500 Control
    Private XMLData As New TableCollection
    ''' <summary>
    ''' The tables are looked up by name, so this relies on XMLData already being created on the
    ''' line above.
    ''' </summary>
    Private SignalList As TableCollection.SignalDataTable = XMLData.Tables("Signal")
    Private ResultList As TableCollection.ResultDataTable = XMLData.Tables("Result")
    Private ConnectCMW As Boolean = False
    Private ControlCMW As Boolean = False
    Private CMWTCPIPAddress As String = String.Empty
    Private CMWUSBAddress As String = String.Empty
    ''' <summary>
    ''' -1 lies outside the GPIB primary address range of 0 to 30.
    ''' </summary>
    Private CMWGPIBAddress As Integer = -1
    Private CMWConnectionType As String = String.Empty
    Private CloseImmediately As Boolean = False

    ' Measure and Calculation
    Private Measurements As New MeasurementFunctions

    ' Radio button control
    Private CMWRadioButtonEventHandling As Boolean = True

    ' Alternative class for CMW500 remote control
    Private CMWRemote As New CMWRemoteControl

    ' FullRun Function
    Private XMLFileName As String = WorkingDirectory + "\data.xml"
    Private UplinkVerdict As Boolean = False
    Private DownlinkVerdict As Boolean = False

    ' Number of "Loop" => [EVS], [AMR-WB] & [AMR]
    Private DelayTestSignal() As String = {"CSS_64k_48kHz.wav", "five.wav"}
    ''' <summary>
    ''' Each of these arrays holds two entries, so an index shared across them can only be 0 or 1.
    ''' </summary>
    Private DelaySignalASL() As Double = {-12.9, -16.9}
    Private SignalLevel1() As Double = {-4.7, -4.7}
    Private SignalLevel2() As Double = {-16, -16}
    Private SpeedFactor() As Integer = {6, 8}
    Private CalculationLength() As Integer = {16384, 16384}
    Private MinSN() As Double = {1.2, 1.2}

    ' Compatible
    Private CompatibleLogFile As String = WorkingDirectory & "\ResultLog.txt"
    ''' <summary>
    ''' Holds 25 column titles, and several of them, such as MEAN_DL_MOS, appear twice.
    ''' </summary>
    Private CompatibleHeadline() As String = {"TEST_TIME_UTC", "USER_ID", "MAKE", "MODEL", "MEID", "DL_COUNT", "MEAN_DL_MOS", "MEDIAN_DL_MOS", "MAX_DL_MOS", "DL_STD_DEV", "MEAN_RLR", _
                                            "UL_COUNT", "MEAN_UL_MOS", "MEDIAN_UL_MOS", "MAX_UL_MOS", "UL_STD_DEV", "MEAN_SLR", "Repeat ?", "MEAN_DL_MOS", "MEAN_RLR", "MEAN_UL_MOS", "MEAN_SLR", "Score", "Fail Code", "AVS SYSTEM"}

    'Details
    Private AllDataHeadline() As String = {"No.", "MEID", "Model", "Manufacturer", "Operator", "Date Time", "Verdict", "UL MOS Verdict", "SLR Verdict", "DL MOS Verdict", "RLR Verdict", "Count", "Mean SLR", "Mean RLR", "Mean UL MOS", "Mean DL MOS", "Median UL MOS", "Median DL MOS", _
                                        "UL Std. Dev.", "DL Std. Dev.", "SLR", "RLR", "UL MOS", "DL MOS", "Max. DL MOS", "Max. UL MOS"}

    ''' <summary>
    ''' WithEvents lets methods in this class handle UPVReport events through Handles clauses.
    ''' </summary>
    Private WithEvents RPT As New UPVReport
    ''' <summary>
    ''' Both counters start at zero for each new form.
    ''' </summary>
    Private CurrentPosition As Integer = 0
    Private RowCount As Integer = 0

#End Region

End Class
