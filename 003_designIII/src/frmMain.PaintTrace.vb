' Builds the on-screen readouts for two trace grids, a panorama grid and a measure grid, and lets
' the user pick a sub-range of the trace on the panorama. PaintTheTrace sets every notation cell
' from the current state: the calibration banner, axis labels, offset and response state, the
' trigger warning, the active marker readout and the active gate measurement. It then refreshes
' the grids, updates gate measurements and clears TraceDataChangedSinceLastPaint. The panorama
' mouse handlers turn pixel positions into indices into pts, kept at least MIN_SPAN points apart,
' and set that same flag. MouseMove draws its box only after a left-button MouseDown has set the
' rubber-band reference and taken gblSysMeasMtx.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class frmMain
    Inherits Form

#Region "GUI Event Handlers"
#Region "Grid Event Handlers"
#Region "Trace Paint"
    ''' <summary>
    ''' Rebuilds every notation cell on both grids from the current state, then repaints. The
    ''' readouts are written before the refresh calls so that each paint shows the values from this
    ''' pass.
    ''' </summary>
    Private Sub PaintTheTrace()
        Dim dblTmUsecPerPt As Single
        Static InjectTestPulse As Boolean = False
        Static SquareWave As Boolean = False
        Dim tagMeas As MEAS
        Dim txbTarget As ToolStripTextBox

        ' Time per trace point is the grid's time span divided by the gaps between points. For
        ' example, a grid from 0 to 100 usec over 1001 points gives 0.1 usec per point.
        dblTmUsecPerPt = (gridPanorama.GridDefinitionTmAmp(2) - gridPanorama.GridDefinitionTmAmp(0)) / (pts.GetLength(0) - 1)

        ' Cell (1,3) on both grids shows "Uncal Meas" only when notation is on and IsOutOfCal
        ' flags the selected sweep time, filter and pole combination. blnSweepOutOfCal is updated
        ' only while notation is shown.
        If blnShowMeasNotation Then
            blnSweepOutOfCal = IsOutOfCal(cboSwpTime.SelectedIndex, cboFilter.SelectedIndex, cboPoles.SelectedIndex)
            If blnSweepOutOfCal Then
                gridPanorama.NotationVisibility(1, 3) = True
                gridPanorama.NotationText(1, 3) = "Uncal Meas"
                gridMeasure.NotationVisibility(1, 3) = True
                gridMeasure.NotationText(1, 3) = "Uncal Meas"
            Else
                gridPanorama.NotationVisibility(1, 3) = False
                gridPanorama.NotationText(1, 3) = ""
                gridMeasure.NotationVisibility(1, 3) = False
                gridMeasure.NotationText(1, 3) = ""
            End If
        Else
            gridPanorama.NotationVisibility(1, 3) = False
            gridPanorama.NotationText(1, 3) = ""
            gridMeasure.NotationVisibility(1, 3) = False
            gridMeasure.NotationText(1, 3) = ""
        End If

        ' CreateSubTrace runs after the calibration banner is set and before the axis labels are
        ' read from GridDefinitionTmAmp.
        CreateSubTrace()

        '
        'draw grids
        '
        gridPanorama.NotationVisibility(2, 4) = (gridPanorama.VerticalDivisions > 1)
        ' The dB/Div cell (2,4) gets only its prefix and suffix here; its number is not set in
        ' this method.
        gridPanorama.NotationPrefix(2, 4) = " "
        gridPanorama.NotationSuffix(2, 4) = " dB/Div"
        ' GridDefinitionTmAmp index 0 is the left time and index 2 is the right time, both rounded
        ' to three decimals. Per-division is the span over HorizontalDivisions, so 0 to 100 usec
        ' with 10 divisions reads "10 usec/Div". That cell is hidden when there is a single
        ' division.
        gridPanorama.NotationText(4, 1) = (Math.Round((gridPanorama.GridDefinitionTmAmp(0) * 1), 3)).ToString
        gridPanorama.NotationSuffix(4, 1) = " usec"
        gridPanorama.NotationText(4, 3) = (Math.Round((gridPanorama.GridDefinitionTmAmp(2) * 1), 3)).ToString
        gridPanorama.NotationSuffix(4, 3) = " usec"
        gridPanorama.NotationVisibility(4, 2) = (gridPanorama.HorizontalDivisions > 1)
        gridPanorama.NotationText(4, 2) = (Math.Round((gridPanorama.GridDefinitionTmAmp(2) - gridPanorama.GridDefinitionTmAmp(0)) / gridPanorama.HorizontalDivisions * 1, 3)).ToString
        gridPanorama.NotationSuffix(4, 2) = " usec/Div"

        ' The measure grid gets the same labels, computed from its own time definition, which can
        ' differ from the panorama's.
        gridMeasure.NotationVisibility(2, 4) = (gridMeasure.VerticalDivisions > 1)
        gridMeasure.NotationPrefix(2, 4) = " "
        gridMeasure.NotationSuffix(2, 4) = " dB/Div"
        gridMeasure.NotationText(4, 1) = (Math.Round((gridMeasure.GridDefinitionTmAmp(0) * 1), 3)).ToString
        gridMeasure.NotationSuffix(4, 1) = " usec"
        gridMeasure.NotationText(4, 3) = (Math.Round((gridMeasure.GridDefinitionTmAmp(2) * 1), 3)).ToString
        gridMeasure.NotationSuffix(4, 3) = " usec"
        gridMeasure.NotationVisibility(4, 2) = (gridMeasure.HorizontalDivisions > 1)
        gridMeasure.NotationText(4, 2) = (Math.Round((gridMeasure.GridDefinitionTmAmp(2) - gridMeasure.GridDefinitionTmAmp(0)) / gridMeasure.HorizontalDivisions * 1, 3)).ToString
        gridMeasure.NotationSuffix(4, 2) = " usec/Div"

        ' Cell (0,3) is visible in both branches. When neither offset nor response is enabled, the
        ' fixed text matches what the first branch would build.
        If stateOut.ResponseEnabled Or stateOut.OffsetEnabled Then
            gridMeasure.NotationVisibility(0, 3) = True
            gridMeasure.NotationText(0, 3) = IIf(stateOut.OffsetEnabled, "Offset: On, ", "Offset: Off, ") & IIf(stateOut.ResponseEnabled, "Resp: On", "Resp: Off")
        Else
            gridMeasure.NotationVisibility(0, 3) = True
            gridMeasure.NotationText(0, 3) = "Offset: Off, Resp: Off"
        End If

        ' In continuous sweep, the "Trigger?" visibility flips on each paint, so the warning
        ' blinks. When SwpTime is above 10000 it stays visible on every paint. In single sweep it
        ' is hidden but its text is kept.
        If showTriggerError Then
            If contSweep Then
                gridMeasure.NotationVisibility(0, 2) = Not gridMeasure.NotationVisibility(0, 2) Or (stateIn.SwpTime > 10000)
                gridMeasure.NotationText(0, 2) = "Trigger?"
            Else
                gridMeasure.NotationVisibility(0, 2) = False
            End If
        Else
            gridMeasure.NotationText(0, 2) = ""
            gridMeasure.NotationVisibility(0, 2) = False
        End If

        If blnShowMeasNotation Then
            ' ActiveMkrIdx returns a 1-based index, which is why the grid arrays are indexed with
            ' idx - 1, or INVALID_MKR_IDX when no marker is on. A normal marker is shown at its
            ' absolute position and a delta marker by its position relative to the reference.
            m_idxActiveMarker = ActiveMkrIdx()
            If m_idxActiveMarker <> INVALID_MKR_IDX Then 'marker  or delta marker is turned on
                If CGrid.Markers.MkrStates.NORMAL = gridMeasure.MarkerState(m_idxActiveMarker - 1) Then      'is marker active?
                    Dim mkrPos As PointF = gridMeasure.MkrPos(m_idxActiveMarker - 1)
                    gridMeasure.NotationText(0, 1) = FmtMkrLoc(m_idxActiveMarker, mkrPos)
                    ' Writes the same coordinates back through the MkrPos setter; the stored
                    ' position does not change.
                    gridMeasure.MkrPos(m_idxActiveMarker - 1) = New PointF(mkrPos.X, mkrPos.Y)
                ElseIf CGrid.Markers.MkrStates.DELTA = gridMeasure.MarkerState(m_idxActiveMarker - 1) Then  'is delta marker active?
                    Dim dltaRelPos As PointF = gridMeasure.DltaMkrRelPos(m_idxActiveMarker - 1)
                    gridMeasure.NotationText(0, 1) = FmtDltMkrLoc(m_idxActiveMarker, dltaRelPos)
                    With gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1)
                        gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1) = New PointF(.X, .Y)
                    End With
                Else 'both markers are turned off                
                    gridMeasure.NotationText(0, 1) = MarkersOffText()
                End If
            Else 'both markers are turned off
                gridMeasure.NotationText(0, 1) = MarkersOffText()
            End If
            '
            'gate level measurements
            '
            Dim v As Single
            Dim topText As String
            ' ActiveGateIdx is also 1-based. GetGateMeasurement fills both the value v and the
            ' kind tagMeas, and tagMeas picks the text format below.
            m_idxActiveGate = ActiveGateIdx()
            If m_idxActiveGate <> INVALID_GAT_IDX Then
                v = 0
                topText = ""
                GetGateMeasurement(m_idxActiveGate, v, tagMeas)
                Select Case tagMeas
                    Case MEAS.RISE_TIME
                        ' Times in v are in usec. Values below 1 print as nsec (v * 1000), values
                        ' below 1000 as usec, and larger ones as msec. For example, v = 0.25 gives
                        ' " 250.000 nsec", right-aligned to 8 characters.
                        topText = "RT " & IIf(v < 1, String.Format("{0,8:F3} nsec", v * 1000.0), IIf(v < 1000, String.Format("{0,8:F3} usec", v), String.Format("{0,10:F3} msec", v / 1000)))
                    Case MEAS.FALL_TIME
                        topText = "FT " & IIf(v < 1, String.Format("{0,8:F3} nsec", v * 1000.0), IIf(v < 1000, String.Format("{0,8:F3} usec", v), String.Format("{0,10:F3} msec", v / 1000)))
                    Case MEAS.PULSE_WIDTH
                        ' Pulse width and PRT switch to msec only at 100000 usec, so 150000 prints
                        ' as "   150.000 msec".
                        topText = "PW " & IIf(v < 100000, String.Format("{0,8:F3} usec", v), String.Format("{0,10:F3} msec", v / 1000))
                    Case MEAS.PRT
                        topText = "PRT " & IIf(v < 100000, String.Format("{0,8:F3} usec", v), String.Format("{0,10:F3} msec", v / 1000))
                    Case MEAS.FREQ
                        ' PRF is in Hz and switches to kHz from 100 Hz up, so 2500 prints as "
                        ' 2.500 kHz".
                        topText = "PRF " & IIf(v < 100, String.Format("{0,8:F3} Hz", v), String.Format("{0,10:F3} kHz", v / 1000))
                    Case MEAS.CF
                        topText = "CrF " & String.Format("{0,8:F3} dB", v)
                    Case MEAS.PLSPWR
                        topText = "Pls " & String.Format("{0,8:F3} dBm", v)
                    Case MEAS.PKPWR
                        topText = "Pk " & String.Format("{0,8:F3} dBm", v)
                    Case MEAS.DROOP
                        topText = "Droop " & String.Format("{0,8:F3} dB", v)
                    Case MEAS.AVGPWR
                        topText = "Avg " & String.Format("{0,8:F3} dBm", v)
                    Case MEAS.DUTYCYCLE
                        ' Duty cycle arrives as a fraction and prints as a percent, so 0.1 gives "
                        ' 10.000 %".
                        topText = "DC " & String.Format("{0,8:F3} %", (v * 100))
                    Case MEAS.OVERSHOOT
                        topText = "OvSh " & String.Format("{0,8:F3} dB", v)
                    Case MEAS.INVALID
                        topText = "Invalid meas"
                    Case MEAS.NOT_SET
                        topText = "Not set"
                    Case MEAS.POWER_SET
                        ' These are declared Object, which Option Strict Off lets pass to
                        ' Double.IsNaN and String.Format by implicit conversion.
                        Dim pk As Object
                        Dim Pls As Object
                        Dim CF As Double
                        pk = 0.0
                        Pls = 0.0
                        CF = 0.0
                        ' Gate index 1 to 5 selects the matching measurement box. Its Tag is set
                        ' to each kind just before that value is requested, and ends as POWER_SET.
                        Select Case m_idxActiveGate
                            Case 1
                                txbTarget = measA
                            Case 2
                                txbTarget = measB
                            Case 3
                                txbTarget = measC
                            Case 4
                                txbTarget = measD
                            Case 5
                                txbTarget = measE
                        End Select
                        txbTarget.Tag = MEAS.PKPWR
                        GetGateMeasurement(m_idxActiveGate, pk, MEAS.PKPWR)
                        txbTarget.Tag = MEAS.PLSPWR
                        GetGateMeasurement(m_idxActiveGate, Pls, MEAS.PLSPWR)
                        txbTarget.Tag = MEAS.CF
                        GetGateMeasurement(m_idxActiveGate, CF, MEAS.CF)
                        txbTarget.Tag = MEAS.POWER_SET
                        ' A NaN or infinite value prints "--.--, " in place of its number, so one
                        ' failed reading does not blank the other two.
                        topText = "Pls,Pk,CF: " _
                            & IIf(Double.IsNaN(Pls) Or Double.IsInfinity(Pls), "--.--, ", String.Format("{0,8:F3}dBm,", Pls)) _
                            & IIf(Double.IsNaN(pk) Or Double.IsInfinity(pk), "--.--, ", String.Format("{0,8:F3}dBm,", pk)) _
                            & IIf(Double.IsNaN(CF) Or Double.IsInfinity(CF), "--.--, ", String.Format("{0,8:F3}db", CF))
                    Case MEAS.TIME_FREQ_SET
                        Dim PW As Object
                        Dim PRT As Object
                        Dim PRF As Double
                        PW = 0.0
                        PRT = 0.0
                        PRF = 0.0
                        Select Case m_idxActiveGate
                            Case 1
                                txbTarget = measA
                            Case 2
                                txbTarget = measB
                            Case 3
                                txbTarget = measC
                            Case 4
                                txbTarget = measD
                            Case 5
                                txbTarget = measE
                        End Select
                        txbTarget.Tag = MEAS.PULSE_WIDTH
                        GetGateMeasurement(m_idxActiveGate, PW, MEAS.PULSE_WIDTH)
                        txbTarget.Tag = MEAS.PRT
                        GetGateMeasurement(m_idxActiveGate, PRT, MEAS.PRT)
                        txbTarget.Tag = MEAS.FREQ
                        GetGateMeasurement(m_idxActiveGate, PRF, MEAS.FREQ)
                        txbTarget.Tag = MEAS.TIME_FREQ_SET
                        ' PW and PRT print in usec without width padding. PRF is converted from
                        ' Hz, so 1000 Hz prints "1.000 kHz".
                        topText = "PW, PRT, PRF: " _
                            & IIf(Double.IsNaN(PW) Or Double.IsInfinity(PW), "--.--, ", String.Format("{0:F3} usec,", PW)) _
                            & IIf(Double.IsNaN(PRT) Or Double.IsInfinity(PRT), "--.--, ", String.Format("{0:F3} usec,", PRT)) _
                            & IIf(Double.IsNaN(PRF) Or Double.IsInfinity(PRF), "--.--, ", String.Format("{0:F3} kHz", PRF / 1000))
                    Case MEAS.MIXED_SET
                        Dim pk As Object
                        Dim CF As Object
                        Dim PW As Object
                        Dim PRF As Double

                        pk = 0.0
                        CF = 0.0
                        PW = 0.0
                        PRF = 0.0
                        Select Case m_idxActiveGate
                            Case 1
                                txbTarget = measA
                            Case 2
                                txbTarget = measB
                            Case 3
                                txbTarget = measC
                            Case 4
                                txbTarget = measD
                            Case 5
                                txbTarget = measE
                        End Select
                        txbTarget.Tag = MEAS.PKPWR
                        GetGateMeasurement(m_idxActiveGate, pk, MEAS.PKPWR)
                        txbTarget.Tag = MEAS.CF
                        GetGateMeasurement(m_idxActiveGate, CF, MEAS.CF)
                        txbTarget.Tag = MEAS.PULSE_WIDTH
                        GetGateMeasurement(m_idxActiveGate, PW, MEAS.PULSE_WIDTH)
                        txbTarget.Tag = MEAS.FREQ
                        GetGateMeasurement(m_idxActiveGate, PRF, MEAS.FREQ)
                        txbTarget.Tag = MEAS.MIXED_SET
                        topText = "Pk,CF,PW,PRF: " _
                            & IIf(Double.IsNaN(pk) Or Double.IsInfinity(pk), "--.--, ", String.Format("{0:F3} dBm,", pk)) _
                            & IIf(Double.IsNaN(CF) Or Double.IsInfinity(CF), "--.--, ", String.Format("{0:F3} dB,", CF)) _
                            & IIf(Double.IsNaN(PW) Or Double.IsInfinity(PW), "--.--, ", String.Format("{0:F3} usec,", PW)) _
                            & IIf(Double.IsNaN(PRF) Or Double.IsInfinity(PRF), "--.--, ", String.Format("{0:F3} kHz", PRF / 1000))
                    ' With the gate measurement off, the readout shows GatesOffText and the gate
                    ' position line below is skipped.
                    Case MEAS.OFF
                        gridMeasure.NotationText(1, 1) = GatesOffText()
                End Select

                If tagMeas <> MEAS.OFF Then
                    '
                    'one gate, one measurement is turned on
                    '
                    Dim pos() As Single
                    ' The gate's two edge positions, in usec, go on a second line after the CR LF,
                    ' under the measurement text.
                    pos = gridMeasure.GatePosition(m_idxActiveGate - 1)
                    Dim gate As String = ""
                    Select Case m_idxActiveGate
                        Case 1
                            gate = "GateA: "
                        Case 2
                            gate = "GateB: "
                        Case 3
                            gate = "GateC: "
                        Case 4
                            gate = "GateD: "
                        Case 5
                            gate = "GateE: "
                    End Select
                    gridMeasure.NotationText(1, 1) = gate & topText & Chr(13) & Chr(10) & String.Format("{0,8:F3} usec", pos(0)) & String.Format("{0,8:F3} usec", pos(1))
                End If
            Else 'the gates are turned off
                gridMeasure.NotationText(1, 1) = GatesOffText()
            End If
        Else 'turn off the the notation if the gates and markers are turned off
            ' With notation off, only the marker and gate readouts are cleared; the labels set
            ' above remain.
            gridMeasure.NotationText(0, 1) = ""
            gridMeasure.NotationText(1, 1) = ""
        End If

        ' An ApplicationException from refreshing the measure grid is caught so that RefreshGrids
        ' and the gate update still run. Other exception types propagate.
        Try
            gridMeasure.Refresh()
        Catch ae As ApplicationException

        End Try

        RefreshGrids()

        UpdateGateMeasurements()
        ' The flag is cleared last, after the grids are redrawn; the mouse handlers set it to mark
        ' a needed repaint.
        TraceDataChangedSinceLastPaint = False

    End Sub
#End Region

    ' gridPanorama mouse down event.
    ' If the left mouse button is pressed, sets a new ref for the RubberBoundingRectangle object
    ' so the trace data is normal to the x-axis and the measurement set is off.
    ' if the right mouse button is pressed, and the highlighted area isn't empty,
    ' begin the process of zooming into and out of a trace
    Private Sub gridPanorama_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridPanorama.MouseDown

        ' Left-button handling records the anchor of the rubber-band box; right-button handling
        ' edits an existing highlight and converts it into point indices.
        Dim panRect As Rectangle

        panRect = gridPanorama.GridDisplayCoordinatesPxl
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The mutex is waited on for up to 2 seconds only if not already held, and the result
            ' is kept in m_hasMeasMutex, which MouseMove requires. The measurement and
            ' single-sweep timers stop whether or not the wait succeeds.
            If Not m_hasMeasMutex Then
                m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000, False)
            End If
            tmrMeas.Enabled = False
            tmrSingleSweep.Enabled = False
            ' The anchor X is clamped to the grid's pixel extent and Y is the grid top. With the
            ' grid at X = 50 and width 400, a click at 20 anchors at 50 and a click at 500 at 450.
            If e.X < panRect.X Then
                rbrPan.SetRef(panRect.X, panRect.Y)
            ElseIf e.X > panRect.X + panRect.Width Then
                rbrPan.SetRef(panRect.X + panRect.Width, panRect.Y)
            Else
                rbrPan.SetRef(e.X, panRect.Y)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            Dim rectHighlight As RectangleF
            Dim rectGrid As RectangleF
            Dim rect As Rectangle
            Dim rectHighlightDisplayCoord As Rectangle

            ' Without an existing highlight, a right click does nothing.
            If gridPanorama.HighlightIsOn Then
                rectHighlight = gridPanorama.HighlightedRectTmAmp
                rectGrid = RectangleF.FromLTRB(gridPanorama.GridDefinitionTmAmp(0), gridPanorama.GridDefinitionTmAmp(1), gridPanorama.GridDefinitionTmAmp(2), gridPanorama.GridDefinitionTmAmp(3))
                rect = gridPanorama.GridDisplayCoordinatesPxl

                ' Maps highlight time to pixels using rectGrid.Width, the time span from
                ' GridDefinitionTmAmp(0) to (2). Example: grid 0 to 200, 400 px starting at 50,
                ' highlight at 50 and 20 wide gives X = 150, Width = 40.
                rectHighlightDisplayCoord.X = CInt(rect.Left + (rectHighlight.Left - rectGrid.Left) / rectGrid.Width * rect.Width)
                rectHighlightDisplayCoord.Width = CInt(rectHighlight.Width / rectGrid.Width * rect.Width)
                rectHighlightDisplayCoord.Y = rect.Y
                rectHighlightDisplayCoord.Height = rect.Height
                'check to see if the left edge or the right edge of the highlighted
                'region is closer to the mouse click...
                If Math.Abs(e.X - rectHighlightDisplayCoord.Left) < Math.Abs(e.X - rectHighlightDisplayCoord.Right) Then
                    'if the left edge of the highlighted region is closer, do this
                    Dim iRight As Object

                    ' The nearer edge moves to the click and the other edge stays put. For a
                    ' highlight with X = 150 and Width = 40 (right edge 190), a click at 120 gives
                    ' X = 120 and Width = 70. The left edge never goes left of the grid.
                    iRight = rectHighlightDisplayCoord.Right
                    rectHighlightDisplayCoord.X = Math.Max(e.X, rect.X)
                    rectHighlightDisplayCoord.Width = iRight - rectHighlightDisplayCoord.X

                Else
                    'if the right edge of the highlighted region is closer, do this
                    rectHighlightDisplayCoord.Width = Math.Min(e.X, rect.Right) - rectHighlightDisplayCoord.X
                End If

                ' In the right-edge branch X is kept and the right edge moves to the click, capped
                ' at the grid's right. A click at 300 with X = 150 gives Width = 150.
                gridPanorama.SetHighlightedRectangle(True, rectHighlightDisplayCoord)
                ' Pixels map to point indices in proportion to pts.Length. With the grid at 50,
                ' 400 px wide and 1000 points, X = 150 gives start 250, and a width of 40 px gives
                ' stop 350.
                subTraceStart = CInt(CDbl(rectHighlightDisplayCoord.X - panRect.X) / panRect.Width * pts.Length)
                subTraceStop = CInt(subTraceStart + CDbl(rectHighlightDisplayCoord.Width) / panRect.Width * pts.Length)
                If subTraceStart < 0 Then
                    subTraceStart = 0
                End If
                'the minimum trace window is ten points
                If subTraceStop - subTraceStart <= MIN_SPAN Then
                    ' A window of MIN_SPAN points or fewer is widened to MIN_SPAN. If that would
                    ' pass the last index, the window is pinned to end there; with upper bound
                    ' 999, a stop of 995 becomes 999 and the start becomes 999 - MIN_SPAN.
                    If subTraceStop + MIN_SPAN > pts.GetUpperBound(0) Then
                        'EX: if stop is at the last point, extrapolate the start 10 pts before it
                        subTraceStop = pts.GetUpperBound(0)
                        subTraceStart = pts.GetUpperBound(0) - MIN_SPAN
                    Else
                        ' A stop within ten points of the start takes the first ten points.
                        subTraceStart = Math.Max(subTraceStop - MIN_SPAN, 0)
                        subTraceStop = subTraceStart + MIN_SPAN
                    End If
                End If
                ' The pixel math can yield pts.Length, one past the last index. A highlight
                ' reaching the right edge from start 250 gives 250 + 750 = 1000, which is clamped
                ' to 999.
                If subTraceStop > pts.GetUpperBound(0) Then
                    subTraceStop = pts.GetUpperBound(0)
                End If
                ' The axis labels are rebuilt the same way as in PaintTheTrace, because a
                ' single-sweep repaint below may not run.
                gridPanorama.NotationVisibility(2, 4) = (gridPanorama.VerticalDivisions > 1)
                gridPanorama.NotationPrefix(2, 4) = " "
                gridPanorama.NotationSuffix(2, 4) = " dB/Div"
                gridPanorama.NotationText(4, 1) = (Math.Round((gridPanorama.GridDefinitionTmAmp(0) * 1), 3)).ToString
                gridPanorama.NotationSuffix(4, 1) = " usec"
                gridPanorama.NotationText(4, 3) = (Math.Round((gridPanorama.GridDefinitionTmAmp(2) * 1), 3)).ToString
                gridPanorama.NotationSuffix(4, 3) = " usec"
                gridPanorama.NotationVisibility(4, 2) = (gridPanorama.HorizontalDivisions > 1)
                gridPanorama.NotationText(4, 2) = (Math.Round((gridPanorama.GridDefinitionTmAmp(2) - gridPanorama.GridDefinitionTmAmp(0)) / gridPanorama.HorizontalDivisions * 1, 3)).ToString
                gridPanorama.NotationSuffix(4, 2) = " usec/Div"

                gridMeasure.NotationVisibility(2, 4) = (gridMeasure.VerticalDivisions > 1)
                gridMeasure.NotationPrefix(2, 4) = " "
                gridMeasure.NotationSuffix(2, 4) = " dB/Div"
                gridMeasure.NotationText(4, 1) = (Math.Round((gridMeasure.GridDefinitionTmAmp(0) * 1), 3)).ToString
                gridMeasure.NotationSuffix(4, 1) = " usec"
                gridMeasure.NotationText(4, 3) = (Math.Round((gridMeasure.GridDefinitionTmAmp(2) * 1), 3)).ToString
                gridMeasure.NotationSuffix(4, 3) = " usec"
                gridMeasure.NotationVisibility(4, 2) = (gridMeasure.HorizontalDivisions > 1)
                gridMeasure.NotationText(4, 2) = (Math.Round((gridMeasure.GridDefinitionTmAmp(2) - gridMeasure.GridDefinitionTmAmp(0)) / gridMeasure.HorizontalDivisions * 1, 3)).ToString
                gridMeasure.NotationSuffix(4, 2) = " usec/Div"

                ' Outside continuous sweep, the sub-trace is rebuilt and painted at once and
                ' paintingTrace is cleared afterward. In continuous sweep, only the flag and the
                ' grid refresh happen here.
                TraceDataChangedSinceLastPaint = True
                If Not contSweep Then
                    CreateSubTrace()
                    PaintTheTrace()    'now that the sub-trace is ready, draw the trace
                    paintingTrace = False
                End If
                RefreshGrids()
            End If
        End If
    End Sub

    ' gridPanorama mouse move event.
    ' If the left  mouse button is pressed, make sure the trace data is normal to 
    ' the x-axis and is off.
    Private Sub gridPanorama_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridPanorama.MouseMove
        ' This runs only while MouseDown has set the rubber-band reference and holds the
        ' measurement mutex. The box edge follows the mouse X, clamped to the grid, with a 2 px
        ' offset, and its bottom sits just below the grid.
        If rbrPan.RefSet And m_hasMeasMutex Then
            Dim panRect As Rectangle
            Dim rectSelect As RectangleF

            Dim _subTraceStart As Long
            Dim _subTraceStop As Long
            panRect = gridPanorama.GridDisplayCoordinatesPxl
            If e.X < panRect.X Then
                rbrPan.DrawNewBox(gridPanorama, panRect.X + 2, panRect.Y + panRect.Height + 2)
            ElseIf e.X > panRect.X + panRect.Width Then
                rbrPan.DrawNewBox(gridPanorama, panRect.X + 2 + panRect.Width, panRect.Y + panRect.Height + 2)
            Else
                rbrPan.DrawNewBox(gridPanorama, e.X + 2, panRect.Y + panRect.Height + 2)
            End If
            ' The start and stop indices are computed into locals with the same pixel-to-point
            ' mapping and MIN_SPAN widening that MouseDown applies.
            rectSelect = rbrPan.LastRectangle
            _subTraceStart = CLng((rectSelect.X - panRect.X) / panRect.Width * pts.Length)
            _subTraceStop = CLng(_subTraceStart + rectSelect.Width / panRect.Width * pts.Length)
            If _subTraceStart < 0 Then
                _subTraceStart = 0
            End If
            'check to see if the trace window is at least ten pts. long
            If _subTraceStop - _subTraceStart <= MIN_SPAN Then
                If _subTraceStop + MIN_SPAN > pts.GetUpperBound(0) Then
                    _subTraceStop = pts.GetUpperBound(0)
                    _subTraceStart = pts.GetUpperBound(0) - MIN_SPAN
                Else
                    _subTraceStart = _subTraceStop - MIN_SPAN
                End If
            End If
            If _subTraceStop > pts.GetUpperBound(0) Then
                _subTraceStop = pts.GetUpperBound(0)
            End If

            ' Marks the trace as changed so that the next paint pass redraws it.
            TraceDataChangedSinceLastPaint = True

        End If
    End Sub

#End Region
#End Region
End Class
