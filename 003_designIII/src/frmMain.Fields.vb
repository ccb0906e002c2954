' Holds the main form's fields: frequency and level limits, two pulse-result registers each paired
' with a ReaderWriterLock, index-aligned tables for trace length and sweep time, display labels
' for trigger, averaging and gate-measurement choices, and the events and flags that coordinate
' acquisition with processing. The constructor builds the designer components, and Dispose
' releases them before the base form disposes itself.
Imports System.Threading
Imports System.Math
Imports ZedGraph
Imports CGrid
Imports DevComponents.DotNetBar
Imports ANode = DevComponents.AdvTree.Node
Imports ACell = DevComponents.AdvTree.Cell
Imports GblThreadDecls

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Class Fields"

    ''' <summary>
    ''' 10 ^ 9 is a Double in Visual Basic, so this evaluates to 10,000,000,000 with no integer
    ''' overflow.
    ''' </summary>
    Public MAX_FREQ As Double = 10 * 10 ^ 9

    Friend currDevNet As New SensorDescription_NET

    Private printingMeasure As Boolean = False
    Private vertPrtSize As Int32 = 4
    Private horzPrtSize As Int32 = 9

    Private PULSE_RF_CRIT As Double = 3.0
    Private AUTO_MEAS_THRESHOLD As Double = -75
    Private AUTO_MEAS_THRESHOLD_LB680A As Double = -40

    Private DEFAULT_REF_LEVEL As Double = 20
    ''' <summary>
    ''' Instance initializers run in declaration order, so DEFAULT_REF_LEVEL must stay declared
    ''' above this line or this would read 0 instead of 20.
    ''' </summary>
    Private Current_Ref_Level As Double = Me.DEFAULT_REF_LEVEL

    Private DEFAULT_NOISE_FLOOR As Double = -80
    ''' <summary>
    ''' Both levels start from the defaults, 20 dBm and -80 dBm, which gives a 100 dB span between
    ''' reference and noise floor.
    ''' </summary>
    Private REF_LEVEL As Double = DEFAULT_REF_LEVEL 'in dBm
    Private NOISE_FLOOR As Double = DEFAULT_NOISE_FLOOR 'in dBm
    Private SingleSweepUpdates As Integer = 0
    Private CDF_CCDF_PDF_Cntr As Integer = 0
    
    ' Used to sync calls for the user to be notified that a trigger
    ' error has occurred
    Private showTriggerError As Boolean = False
    Private ignoreNextMkrClick As Boolean = False
    Private myDlgOutOfCal As New dlgOutOfCal()

    'This is the state register used to recall the GUI's state
    Friend rwlStateOut As New ReaderWriterLock
    ''' <summary>
    ''' The lock does not bind itself to this object, so every read or write of stateOut must take
    ''' rwlStateOut explicitly; the same pairing holds for stateIn and rwlStateIn.
    ''' </summary>
    Friend stateOut As New PulseMeasResult

    ' The state register holds the 'last valid state'
    ' that was sent to the device
    Friend rwlStateIn As New ReaderWriterLock
    Friend stateIn As New PulseMeasResult

    ''' <summary>
    ''' Contains 37 key strings, and the spelling and spacing of each entry is kept exactly as
    ''' written.
    ''' </summary>
    Private SRKeys() As String = {"Freq", "SwpTime", "SwpIdx", "OffsetState", "OffsetVal",
                                  "TrgSrc", "TrgLvl", "TrgEdge", "TrgMode",
                                  "DlyState", "DlyVal", "ThrshldState", "ThrshldVal",
                                  "RefLvl", "RefLvlRngRes", "StartHighLight", "StopHighLight",
                                  "AvgMode", "Averages ", "Mkr",
                                  "MkrState", "NmlPos", "DltPos", "Gat", "GatState",
                                  "GatMeas", "GatLeft", "GatRight", "MeasUnits", "RespEnabled",
                                  "RespUsed", "RespFreq", "RespAmp", "Filter", "Poles", "TrOutEnabled",
                                  "TrOutInverted"}


    ''' <summary>
    ''' traceBins and sweepLength hold identical values in 16 slots, the same count as sweepTime:
    ''' slots 0 to 4 grow from 480 to 9600, and slots 5 to 15 all use DEFAULT_TRACE_LEN.
    ''' </summary>
    Public traceBins() As Long = {480, 960, 2400, 4800, 9600, DEFAULT_TRACE_LEN, _
                                      DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, _
                                      DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, _
                                      DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, _
                                      DEFAULT_TRACE_LEN}

    Public sweepLength() As Long = {480, 960, 2400, 4800, 9600, DEFAULT_TRACE_LEN, _
                                      DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, _
                                      DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, _
                                      DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, DEFAULT_TRACE_LEN, _
                                      DEFAULT_TRACE_LEN}

    ''' <summary>
    ''' The 16 entries follow a 1-2-5 sequence. Slot 6 reuses DEFAULT_SWEEP_TIME, so changing that
    ''' constant also changes this table.
    ''' </summary>
    Private sweepTime() As Long = {10, 20, 50, 100, _
                                   200, 500, DEFAULT_SWEEP_TIME, 2000, _
                                   5000, 10000, 20000, 50000, _
                                   100000, 200000, 500000, 1000000}

    Private TraceDataChangedSinceLastPaint As Boolean = True

    Private ToolBarInitPosSet As Boolean = False

    ''' <summary>
    ''' These arrays are zero-based, so, for example, index 2 of trgSrcTxt yields "Trg Src: Ext
    ''' TTL".
    ''' </summary>
    Private trgSrcTxt() As String = {"Trg Src: Int Auto", "Trg Src: Int Mnl", "Trg Src: Ext TTL"}
    Private trgModeTxt() As String = {"Cont", "Sngl"}
    Private avgModeTxt() As String = {"Off", "Auto Reset", "Manual Reset"}

    ''' <summary>
    ''' Nineteen labels, with "---" at index 0 and three combined multi-measurement labels at
    ''' indices 16 to 18.
    ''' </summary>
    Private gateMeas() As String = {"---", "Rise Time", "Fall Time", "Pulse Width", _
                                    "PRT", "PRF", "Crest Factor", "Pulse Pwr", _
                                    "Peak Pwr", "Droop", "Avg Pwr", "DC", "OverShoot", _
                                    "Invalid", "Not Set", "Off", _
                                    "Pls,Pk,CrF", "PW,PRT,PRF", "Pk,CrF,PW,PRF"}

    Public Addr As Int32 = -1

    Dim mode As PTR_MODE = PTR_MODE.HI_LITE
    Dim ptrMode As PTR_MODE = PTR_MODE.HI_LITE

    'Initial allocation of memory (units correspond to # of vectors)
    Dim traceLength As Int64 = DEFAULT_TRACE_LEN
    ''' <summary>
    ''' A Visual Basic array bound is the last index, so this allocates traceLength + 1 points; the
    ''' size is fixed when the form is built, and later changes to traceLength do not resize it.
    ''' </summary>
    Dim pts(traceLength) As PointF


    Dim subTraceStart As Int32 = 0
    ''' <summary>
    ''' The initial sub-trace spans the full default trace.
    ''' </summary>
    Dim subTraceStop As Int32 = DEFAULT_TRACE_LEN

    Dim threshold As Double = DEFAULT_THRESHOLD
    Dim thresholdstate As Boolean = True


    'Events used to synchronize data processing
    'with data acquisition
    Private m_measTrg As New AutoResetEvent(False)
    ''' <summary>
    ''' m_measTrg wakes one waiting thread per Set and then clears itself, while m_exitMeas stays
    ''' signaled once set, so every waiter sees the exit request until it is reset.
    ''' </summary>
    Private m_exitMeas As New ManualResetEvent(False)

    ''' <summary>
    ''' Both indices start at their invalid sentinels, so no marker or gate is active until one is
    ''' assigned.
    ''' </summary>
    Private m_idxActiveMarker As Int32 = INVALID_MKR_IDX
    Private m_idxActiveGate As Int32 = INVALID_GAT_IDX
    Private m_copyOfStateIn As New PulseMeasResult

    Private paintingTrace As Boolean = False
    Private shuttingDown As Boolean = False
    Private contSweep As Boolean = True
    Private makeOneSweep As Boolean = False

    Private ChangeSweepTime As Boolean = False
    Private nudgeDir As Int64 = 0

    'Do not read the pulse data while doing
    'a fetch of the new measurement data
    Private m_hasMeasMutex As Boolean = False

    Private m_offsetEnabled As Boolean = False
    Private m_offsetValue As Double = 0.0
    Private m_delayEnabled As Boolean = False
    Private m_delayValue As Int64 = 0

    'Save multiple copies of state registers to aid in recall
    Private SRState(CURR_STATE_REGISTER) As SR_State
    Private RECALL_IN_PROGRESS As Boolean = False
    Private REG_INDEX As Int32 = -1
    Private MEAS_SINCE_RECALL As Int32 = 0

    Private cdfDataSource As CDF_DATA_SOURCE = CDF_DATA_SOURCE.NONE

    Private blnShowMeasNotation As Boolean = True
    Private blnSweepOutOfCal As Boolean = False
    Private blnDoNotShowOutOfCalMsgAgain As Boolean = False
    Private blnFiltersOn As Boolean = True
    Private autoMeasRslt As New CAutoMeasureResult

#End Region

    ''' <summary>
    ''' Field initializers above have already run by the time this body executes, so
    ''' InitializeComponent can rely on their values.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form is disposed even if disposing the components throws.
        Try
            ' components stays Nothing when the designer created no components, so the check
            ' avoids a null dereference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
End Class
