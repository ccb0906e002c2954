' Declares the constants, fields and Win32 imports that the main form's code shares. The kernel32
' profile-string calls read and write settings in an INI-style file. The gdi32 and user32 calls
' copy pixels between device contexts and query a device's resolution. A mutex, paired read and
' write measurement results, and a thread handle tie the form to a measurement worker thread.
' Rubber-band rectangles and point arrays hold the drawing and trace state.
Option Strict On
Imports System.ComponentModel
Imports Microsoft.Win32
Imports Missing = System.Reflection.Missing
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Math

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents tsmiMkrNxtLowest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMkrNxtLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMkrNxtRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrPreset As System.Windows.Forms.Timer
    Friend WithEvents ToolStripButton15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator93 As System.Windows.Forms.ToolStripSeparator

    Private Const DEFAULT_FONT_NAME As String = "Arial"
    Private Const DEFAULT_FONT_SIZE As Single = 9
    Private Const MENUS_ON As String = "Menus On"
    Private Const MENUS_OFF As String = "Menus Off"
    Private Const TOOLBAR_ON As String = "Toolbar On"
    Private Const TOOLBAR_OFF As String = "Toolbar Off"

    ''' <summary>
    ''' The run interval is one fifth of the idle interval, 100 against 500.
    ''' </summary>
    Private Const HIGHLIGHT_IDLE_INTERVAL As Integer = 500
    Private Const HIGHLIGHT_RUN_INTERVAL As Integer = 100

    Private Const LENGTH_OF_CDF_TRACE As Integer = 2000
    Private Const LENGTH_OF_PDF_TRACE As Integer = 2000
    Private Const DEFAULT_PDF_RES As Double = 0.5
    ''' <summary>
    ''' Markers and gates each span indexes 0 through 4 inclusive, which is five slots apiece.
    ''' </summary>
    Private Const FIRST_MARKER_IDX As Integer = 0
    Private Const LAST_MARKER_IDX As Integer = 4
    Private Const FIRST_GATE_IDX As Integer = 0
    Private Const LAST_GATE_IDX As Integer = 4

    Private Const CURR_STATE_REGISTER As Integer = 11

    Public Const MIN_FREQ As Double = 10000000

    ''' <summary>
    ''' The ANSI entry point is bound explicitly. The caller must pass a string already padded to
    ''' nSize characters, because the API writes the value into that buffer and returns the number
    ''' of characters copied.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpSectName As String, _
            ByVal lpKeyName As String, ByVal lpDefault As String, _
            ByVal lpReturnedString As String, ByVal nSize As Int32, _
            ByVal lpFileName As String) As Int32
    ''' <summary>
    ''' Writes one key and value into the named section of the file, and returns nonzero on success.
    ''' </summary>
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpSectName As _
            String, ByVal lpKeyName As String, ByVal lpString As String, _
            ByVal lpFileName As String) As Int32

    Private printBMP As Bitmap
    ''' <summary>
    ''' Copies a block of pixels from one device context to another using the raster operation in
    ''' dwRop. Each handle taken with GetDC has to be given back with ReleaseDC for the same window.
    ''' </summary>
    Private Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As Int32, ByVal x As Int32, ByVal y As Int32, ByVal nWidth As Int32, _
    ByVal nHeight As Int32, ByVal hSrcDC As Int32, ByVal xSrc As Int32, ByVal ySrc As Int32, _
    ByVal dwRop As Int32) As Int32
    Private Declare Function GetDC Lib "user32" (ByVal hwnd As Int32) As Int32

    Private Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Int32, ByVal hdc As Int32) As Int32

    Private Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As Int32, ByVal nIndex As Int32) As Int32

    Const MIN_SPAN As Integer = 10

    ''' <summary>
    ''' These are GetDeviceCaps indexes for pixels per logical inch, horizontal and vertical.
    ''' </summary>
    Const LOGPIXELSX As Integer = 88
    Const LOGPIXELSY As Integer = 90
    ''' <summary>
    ''' States run 0 through 10 inclusive, so CURR_STATE_REGISTER's value of 11 lies just past that
    ''' range.
    ''' </summary>
    Private Const FIRST_STATE As Integer = 0
    Private Const LAST_STATE As Integer = 10

    ''' <summary>
    ''' Each name begins with a backslash so it can be appended directly to a directory path.
    ''' </summary>
    Private Const LB_480_INI_FILE_NAME As String = "\LB480A_SR.INI"
    Private Const LB_480_PRODUCT_MANUAL_FILE_NAME As String = "\Pulse Profiling Product Manual  4_5.pdf"
    Private Const LB_480_QUICK_START_FILE_NAME As String = "\Pulse Profiling Quick Start Guide  4_5.pdf"
    Private Const INI_FILE_SECTION_PREFIX As String = "Reg_"

    Private Const DEFAULT_FREQ As Double = 1000000000.0
    Private Const DEFAULT_SWEEP_TIME As Long = 1000
    Private Const DEFAULT_TRG_LVL As Double = -45.0
    Private Const DEFAULT_TRACE_LEN As Long = 10000

    Private Const DEFAULT_THRESHOLD_ON_STATE As Boolean = True
    Private Const DEFAULT_THRESHOLD As Double = -65.0
    Private Const DEFAULT_THRESHOLD_LB680A As Double = -45.0
    Private Const NINETY_PER_CENT As Double = 0.9
    Private Const TEN_PER_CENT As Double = 0.1

    ''' <summary>
    ''' The value -1 falls outside the 0 to 4 index range, so it can mark "no selection". Gates
    ''' reuse the same sentinel.
    ''' </summary>
    Private Const INVALID_MKR_IDX As Integer = -1
    Private Const INVALID_GAT_IDX As Integer = INVALID_MKR_IDX

    Private Const ACTIVE_MKR_IND As String = "*"

    Private Const MEAS_NOISE_LIMIT As Double = -70.0

    Friend ilStateOut As Long
    Friend ilStateIn As Long
    Friend stateWrite As GblThreadDecls.PulseMeasResult
    Friend stateRead As GblThreadDecls.PulseMeasResult
    ''' <summary>
    ''' Mutex ownership belongs to a thread, so whichever thread waits on it must also release it,
    ''' or the other side blocks.
    ''' </summary>
    Friend gblSysMeasMtx As Mutex

    Private Const trgLvlBtnText As String = "Trg Lvl: "

    Private SN As String
    Private MN As GblNotation.MODEL_NUMBER

    Private measPts() As PointF  'trace buffers
    ''' <summary>
    ''' Both rectangles are created with the form, and WithEvents lets Handles clauses receive their
    ''' events.
    ''' </summary>
    Friend WithEvents rbrPan As New CRubberBoundingRect, rbrMeas As New CRubberBoundingRect

    Friend WithEvents m_Meas As CMeas
    '   these are the mechanisms that coordinate measurements
    '   between threads
    ''' <summary>
    ''' A new Thread is a foreground thread unless IsBackground is set, and a running foreground
    ''' thread keeps the process alive after the form closes. Signalling m_exitMeas and letting the
    ''' thread return is what ends it.
    ''' </summary>
    Private m_threadMeas As Thread              '   handle to what this thread is doing
    Private m_measRslt As GblThreadDecls.PulseMeasResult
    Private lastEventStamp As Long

    Private refOffset As Point
    Private lastLoc As Point

    Private cdfPts() As PointF

End Class
