' Defines the enums and structures the main form uses for zoom direction, trace sources, toolbar
' icons, measurement kinds, pulse points, trigger settings and a saved instrument state, along
' with the form's startup and shutdown handlers. When the form is shown, it disables itself and
' starts tmrPreset. The first tick runs the preset, re-enables the form and applies the stored
' theme, colors, grid, marker, gate and font settings to both grids and the CDF display. It then
' reads the current state register and refreshes the grids. On close, the form removes itself from
' the shared pmForms array in Gbl and ends the application once no frmMain is left in OpenForms.
option strict on

Imports CGrid

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend Enum ZOOM_DIR
        ZOOM_IN
        ZOOM_OUT
    End Enum

    Private Enum CDF_DATA_SOURCE
        NONE
        PANORAMA_TRACE
        MEASURE_TRACE
        GATE_A
        GATE_B
        GATE_C
        GATE_D
        GATE_E
    End Enum

    Private Enum TB_ICONS
        NO_MKR
        NML_MKR
        DLT_MKR
        HI_LITE
        MARKERS
        GATES
        GATE_ON
        TRG
        TRG_POS
        TRG_NEG
        TRG_LVL
    End Enum

    Friend Enum MEAS
        OFF
        RISE_TIME
        FALL_TIME
        PULSE_WIDTH
        PRT
        FREQ
        CF
        PLSPWR
        PKPWR
        DROOP
        AVGPWR
        DUTYCYCLE
        OVERSHOOT
        INVALID
        NOT_SET
        REALLY_OFF
        POWER_SET
        TIME_FREQ_SET
        MIXED_SET
    End Enum


    '*************************************************
    '******************** TYPES **********************
    '*************************************************

    Private Structure plsDef
        ''' <summary>
        ''' Holds the left, right and peak points of one pulse, each as a trace index and a power
        ''' value.
        ''' </summary>
        Friend lIdx As Long
        Friend lPwr As Double
        Friend rIdx As Long
        Friend rPwr As Double
        Friend pIdx As Long
        Friend pPwr As Double

        ''' <summary>
        ''' The indexes arrive as Double and are stored with CLng, which rounds to the nearest whole
        ''' number and sends halves to the even neighbour, so 12.5 becomes 12 and 13.5 becomes 14.
        ''' </summary>
        Friend Sub New(leftIdx As Double, leftPwr As Double, rightIdx As Double, rightPwr As Double, peakIdx As Double, peakPwr As Double)
            Me.lIdx = CLng(leftIdx)
            Me.lPwr = leftPwr
            Me.rIdx = CLng(rightIdx)
            Me.rPwr = rightPwr
            Me.pIdx = CLng(peakIdx)
            Me.pPwr = peakPwr
        End Sub
    End Structure

    Private Enum TRG_SRC
        INT_AUTO
        INT_MNL
        EXT_TTL
    End Enum
    Private Enum TRG_MODE
        CONT
        SNGL
    End Enum

    ''' <summary>
    ''' The members up to Gat carry the same names as the SR_State fields; SR_State's later fields,
    ''' from MeasUnits onward, have no key here.
    ''' </summary>
    Private Enum SRKeyEnums
        Freq
        SwpTime
        SwpIdx
        OffsetState
        OffsetVal
        TrgSrc
        TrgLvl
        TrgEdge
        TrgMode
        DlyState
        DlyVal
        ThrshldState
        ThrshldVal
        RefLvl
        RefLvlRngRes
        StartHighLight
        StopHighLight
        AvgMode
        Averages
        Mkr     'represents the first of the next 6 registers (each containing a state and location
        MkrState
        NmlPos
        DltPos
        Gat     'similarly this represents the first of the next 5
        GatState
        GatMeas
        GatLeft
        GatRight
    End Enum

    ''' <summary>
    ''' A new SR_State holds Nothing in Mkr, Gat, ReponseFreq and ResponseAmp, so each array must be
    ''' sized with ReDim before it is indexed.
    ''' </summary>
    Private Structure SR_State
        Friend Freq As Double
        Friend SwpTime As Long
        Friend SwpIdx As Long
        Friend OffsetState As Boolean
        Friend OffsetVal As Double
        Friend TrgSrc As TRG_SRC
        Friend TrgLvl As Double
        Friend TrgEdge As DLL_Ifc.TRIGGER_EDGE
        Friend TrgMode As TRG_MODE
        Friend DlyState As Long
        Friend DlyVal As Double
        Friend ThrshldState As Long
        Friend ThrshldVal As Double
        Friend RefLvl As Double
        Friend RefLvlRngRes As Double
        Friend StartHighLight As Double
        Friend StopHighLight As Double
        Friend AvgMode As Long
        Friend Averages As Long
        Friend Mkr() As SR_MkrState     'the array index represents markers 1 - 5
        Friend Gat() As SR_GatState     'the array index represents gates 1 - 5
        Friend MeasUnits As Long
        Friend ResponseEnabled As Long
        Friend ResponseUsed As Long
        Friend ReponseFreq() As Double
        Friend ResponseAmp() As Double
        Friend Filter As Long
        Friend Poles As Long
        Friend TriggerOutEnabled As Long
        Friend TriggerOutInverted As Long
    End Structure
    Private Structure SR_MkrState
        Friend MkrState As CGrid.Markers.MkrStates
        Friend NmlPos As Double
        Friend DltPos As Double
    End Structure
    Private Structure SR_GatState
        Friend GatState As CGrid.Gates.GATE_STATES
        Friend GatMeas As MEAS
        Friend GatLeft As Double
        Friend GatRight As Double
    End Structure

    ''' <summary>
    ''' The values are positions from 0 to 15, not times, so ST_100 is 3; code that needs the time
    ''' itself must map the position.
    ''' </summary>
    Public Enum SWP_TIME_IDX
        ST_10
        ST_20
        ST_50
        ST_100
        ST_200
        ST_500
        ST_1000
        ST_2000
        ST_5000
        ST_10000
        ST_20000
        ST_50000
        ST_100000
        ST_200000
        ST_500000
        ST_1000000
    End Enum

    ''' <summary>
    ''' The values are list positions, not averaging counts, so AVG_10 is 4 and AVG_100 is 10.
    ''' </summary>
    Public Enum AVG_IDX
        AVG_1
        AVG_2
        AVG_3
        AVG_5
        AVG_10
        AVG_20
        AVG_30
        AVG_40
        AVG_50
        AVG_75
        AVG_100
    End Enum

    Private Enum AVG_MODE
        OFF
        AUTO_RESET
        MANL_RESET
    End Enum

    Private Enum PTR_MODE
        HI_LITE
        MARKERS
        GATES
    End Enum

    '*************************************************
    '*************** CONSTANTS ***********************
    '*************************************************

    '*************************************************
    '******************** VARIABLES ******************
    '*************************************************

    Private Sub tmrPreset_Tick(sender As Object, e As EventArgs) Handles tmrPreset.Tick
        ' The timer is stopped first so this handler runs only once; frmMain_Shown starts it,
        ' which puts the preset after the form is on screen.
        tmrPreset.Enabled = False
        StartupPreset()
        Call GetColors()
        ' This undoes the Me.Enabled = False set in frmMain_Shown, which blocked input until the
        ' preset had run.
        Me.Enabled = True
        ' Reload discards any unsaved in-memory setting changes and rereads the stored values
        ' before they are applied below.
        My.Settings.Reload()
        ' Both sides are upper-cased, so the match ignores case; "Gray" and "Gray (default)" both
        ' pick the gray theme, and a name not listed calls no theme method.
        Select Case My.Settings.DisplayTheme.ToUpper
            Case "Blue-Green".ToUpper
                SetBlueGreenTheme()
            Case "Green".ToUpper
                SetGreenTheme()
            Case "Magenta".ToUpper
                SetMaroonTheme()
            Case "Yellow".ToUpper
                SetYellowTheme()
            Case "Gray".ToUpper
                SetGrayTheme()
            Case "Gray (default)".ToUpper
                SetGrayTheme()
            Case "Black & White".ToUpper
                SetBlackWhiteTheme()
        End Select
        ' These assignments follow the theme call, so the grids and the CDF display end with the
        ' stored colors for these properties.
        gridMeasure.BackColor = My.Settings.BackColor
        gridPanorama.BackColor = My.Settings.BackColor
        CdfDisplay1.BackColor = My.Settings.BackColor
        CdfDisplay1.GridBackground = My.Settings.BackColor

        gridMeasure.GridColor = My.Settings.GridColor
        gridPanorama.GridColor = My.Settings.GridColor
        CdfDisplay1.GridColor = My.Settings.GridColor

        gridMeasure.TraceColor = My.Settings.GridTraceColor
        gridPanorama.TraceColor = My.Settings.GridTraceColor
        CdfDisplay1.TraceColor = My.Settings.GridTraceColor

        gridMeasure.NotationColor = My.Settings.NotationColor
        gridPanorama.NotationColor = My.Settings.NotationColor
        CdfDisplay1.FontColor = My.Settings.NotationColor
        ' Marks the trace as needing a redraw on the next paint, since its colors have just
        ' changed.
        TraceDataChangedSinceLastPaint = True

        gridPanorama.HighlightColor = My.Settings.HighlightColor
        gridMeasure.HighlightColor = My.Settings.HighlightColor
        ' The opacity setting is converted with CInt, which rounds it to a whole number.
        gridPanorama.HighlightOpacity = CInt(My.Settings.HighligthOpacity)
        gridMeasure.HighlightOpacity = CInt(My.Settings.HighligthOpacity)

        tsmiGridOff.Checked = Not My.Settings.GridOn
        ' With the grid off, each axis gets a single division, so no inner grid lines are drawn.
        If Not My.Settings.GridOn Then
            gridPanorama.HorizontalDivisions = 1
            gridPanorama.VerticalDivisions = 1
            gridMeasure.HorizontalDivisions = 1
            gridMeasure.VerticalDivisions = 1
        Else
            gridPanorama.HorizontalDivisions = 10
            gridPanorama.VerticalDivisions = 10
            ' The notation shows the size of one of ten divisions: the absolute difference of
            ' GridDefinitionTmAmp elements 1 and 3, divided by 10. For example, 0 and -100 give
            ' "10".
            gridPanorama.NotationText(2, 4) = CStr(Math.Abs((gridPanorama.GridDefinitionTmAmp(1) - gridPanorama.GridDefinitionTmAmp(3)) / 10.0))
            gridMeasure.HorizontalDivisions = 10
            gridMeasure.VerticalDivisions = 10
            gridMeasure.NotationText(2, 4) = CStr(Math.Abs((gridMeasure.GridDefinitionTmAmp(1) - gridMeasure.GridDefinitionTmAmp(3)) / 10.0))
        End If
        With My.Settings
            ' Settings for markers and gates 1 to 5 go into indexes 0 to 4, and the stored numbers
            ' are cast to the CGrid enum types.
            gridMeasure.MkrColor(0) = .Mkr1Color
            gridMeasure.MkrColor(1) = .Mkr2Color
            gridMeasure.MkrColor(2) = .Mkr3Color
            gridMeasure.MkrColor(3) = .Mkr4Color
            gridMeasure.MkrColor(4) = .Mkr5Color

            gridMeasure.MkrSize(0) = CType(.Mkr1Size, Markers.MkrSizes)
            gridMeasure.MkrSize(1) = CType(.Mkr2Size, Markers.MkrSizes)
            gridMeasure.MkrSize(2) = CType(.Mkr3Size, Markers.MkrSizes)
            gridMeasure.MkrSize(3) = CType(.Mkr4Size, Markers.MkrSizes)
            gridMeasure.MkrSize(4) = CType(.Mkr5Size, Markers.MkrSizes)

            gridMeasure.MkrStyle(0) = CType(.Mkr1Style, GPCartGrid.MkrStyles)
            gridMeasure.MkrStyle(1) = CType(.Mkr2Style, GPCartGrid.MkrStyles)
            gridMeasure.MkrStyle(2) = CType(.Mkr3Style, GPCartGrid.MkrStyles)
            gridMeasure.MkrStyle(3) = CType(.Mkr4Style, GPCartGrid.MkrStyles)
            gridMeasure.MkrStyle(4) = CType(.Mkr5Style, GPCartGrid.MkrStyles)

            gridMeasure.GateColor(0) = .Gate1Color
            gridMeasure.GateColor(1) = .Gate2Color
            gridMeasure.GateColor(2) = .Gate3Color
            gridMeasure.GateColor(3) = .Gate4Color
            gridMeasure.GateColor(4) = .Gate5Color

            gridMeasure.GateStyle(0) = CType(.Gate1Style, CGrid.GPCartGrid.GateStyles)
            gridMeasure.GateStyle(1) = CType(.Gate2Style, CGrid.GPCartGrid.GateStyles)
            gridMeasure.GateStyle(2) = CType(.Gate3Style, CGrid.GPCartGrid.GateStyles)
            gridMeasure.GateStyle(3) = CType(.Gate4Style, CGrid.GPCartGrid.GateStyles)
            gridMeasure.GateStyle(4) = CType(.Gate5Style, CGrid.GPCartGrid.GateStyles)

            gridMeasure.GateNotationSize(0) = CType(.Gate1NotationSize, CGrid.Gates.GATE_NOTATION_SIZE)
            gridMeasure.GateNotationSize(1) = CType(.Gate2NotationSize, CGrid.Gates.GATE_NOTATION_SIZE)
            gridMeasure.GateNotationSize(2) = CType(.Gate3NotationSize, CGrid.Gates.GATE_NOTATION_SIZE)
            gridMeasure.GateNotationSize(3) = CType(.Gate4NotationSize, CGrid.Gates.GATE_NOTATION_SIZE)
            gridMeasure.GateNotationSize(4) = CType(.Gate5NotationSize, CGrid.Gates.GATE_NOTATION_SIZE)
        End With
        ' PerformClick runs the button and menu Click handlers, so grid-off, all-markers-off and
        ' all-gates-off go through the same code as a user click.
        If tsmiGridOff.Checked Then tsmiGridOff.PerformClick()
        btnAllMarkersOff.PerformClick()
        btnAllGatesOff.PerformClick()

        gridPanorama.FontName = My.Settings.GridFontName
        gridPanorama.FontSize = My.Settings.GridFontSize
        gridMeasure.FontName = My.Settings.GridFontName
        gridMeasure.FontSize = My.Settings.GridFontSize

        ' A new Font is built from the stored name and size each time this runs.
        CdfDisplay1.Font = New Font(My.Settings.GridFontName, My.Settings.GridFontSize)
        tvResults.Font = New Font(My.Settings.ResultsFontName, My.Settings.ResultsFontSize)
        blnShowMeasNotation = My.Settings.MeasNotationOn
        ReadCurrentStateFromReg(CURR_STATE_REGISTER) 'This line of code verifies that the read and write functions work correctly
        ' Called last, so one redraw shows all the properties set above.
        RefreshGrids()
    End Sub

    ''' <summary>
    ''' Show opens the device dialog without blocking, so the main form stays usable while it is
    ''' open.
    ''' </summary>
    Private Sub SelectDevice_Click(sender As Object, e As EventArgs)
        dlgSelectDeviceNew.Show()
    End Sub

#Region "SIGNAL ANALYZER STATES"

#End Region 'SIGNAL ANALYZER STATES

#Region "FORM HANDLERS"

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The INI file is created before the timer is started, so it exists by the time
        ' tmrPreset_Tick runs the preset.
        Create_INI_If_It_Does_Not_Exist()
        Me.Enabled = False
        tmrPreset.Enabled = True
    End Sub

    ''' <summary>
    ''' Removes this form from pmForms by finding its index, shifting each later entry one place
    ''' left, then shrinking the array by one with ReDim Preserve. For example, with three forms and
    ''' this one at index 1, the entry at 2 moves to 1 and the length becomes 2.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim visibleForms As FormCollection = Application.OpenForms
        Me.Hide()
        Dim FormCnt As Integer
        Dim i As Integer = 0
        Dim Index As Integer = -1
        For i = 0 To pmForms.Length - 1
            If Index < 0 Then
                If Me Is pmForms(i) Then
                    Index = i
                End If
            Else
                pmForms(i - 1) = pmForms(i)
            End If
        Next
        ReDim Preserve pmForms(pmForms.Length - 2)
        ' Counts the frmMain instances still in Application.OpenForms; the application exits only
        ' when that count is zero.
        For i = 0 To visibleForms.Count - 1
            If TypeOf visibleForms(i) Is frmMain Then FormCnt += 1
        Next
        If FormCnt = 0 Then
            Call Application.Exit()
            ' This flag is set after Application.Exit returns, and it is cleared again whenever
            ' another frmMain remains.
            shuttingDown = True
        Else
            shuttingDown = False
        End If
    End Sub

#End Region 'FORM HANDLERS

End Class    '    End of Form Module

#Region "GLOBALS"

''' <summary>
''' Holds state shared by every frmMain instance in the process.
''' </summary>
Friend Module Gbl

    ''' <summary>
    ''' Lists the open main forms; each form's FormClosed handler removes its own entry.
    ''' </summary>
    Public pmForms As frmMain()
    Public shuttingdown As Boolean = False

End Module
#End Region 'GLOBALS
