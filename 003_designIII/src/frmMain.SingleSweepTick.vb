' Redraws the single-sweep display and refreshes the results tree on each tick of tmrSingleSweep,
' but only when the shared measurement mutex can be taken without waiting. While
' SingleSweepUpdates is below 3, the tick copies stateIn into m_copyOfStateIn under the rwlStateIn
' reader lock; later ticks redraw the copy already held. The copied trace becomes pts, which
' gridPanorama shows in full and gridMeasure shows either in full or as the subTraceStart to
' subTraceStop slice, with PaintTheTrace run after each. The tree then gets the trace-wide
' readings, one row per marker from gridMeasure and one row per gate from GetGateMeasurement.
' Every exit taken after the mutex is won gives it back, and a set paintingTrace makes the tick
' drop its data.
Option Explicit On
Option Infer Off

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " MODULE DECLARATIONS "

    ''' <summary>
    ''' All work after the mutex is won sits inside a Try that has a Catch but no Finally. The Catch
    ''' releases the mutex and rethrows, while each early Exit Sub inside the Try releases the mutex
    ''' itself, because no Finally would do it for them.
    ''' </summary>
    Private Sub tmrSingleSweep_Tick(sender As System.Object, e As System.EventArgs) Handles tmrSingleSweep.Tick

        ' A zero timeout makes WaitOne return at once. True means this tick now owns
        ' gblSysMeasMtx. False means another holder has it, so the whole tick is skipped and the
        ' next tick tries again.
        Dim m_stateGotByMe As Boolean = gblSysMeasMtx.WaitOne(0, False)

        ' Static keeps the flag across ticks; it is raised when an update starts and lowered again
        ' on each early exit.
        Static m_updateInProgress As Boolean = False

        If m_stateGotByMe Then
            Try

            m_updateInProgress = True

            ' Fresh state is copied only while SingleSweepUpdates is below 3. Once it reaches 3,
            ' the tick redraws the copy already in m_copyOfStateIn. The counter goes up before the
            ' lock is tried, so a failed lock attempt still uses up one of those copies.
            If SingleSweepUpdates < 3 Then
                SingleSweepUpdates += 1

                Try
                    ' AcquireReaderLock throws if the lock is not granted within 2000 ms. The
                    ' Catch then lowers the flag, releases the mutex and leaves, so no copy is
                    ' taken and nothing is drawn on that tick.
                    rwlStateIn.AcquireReaderLock(2000)
                Catch ex As Exception
                    m_updateInProgress = False
                    gblSysMeasMtx.ReleaseMutex()
                    Exit Sub
                End Try

                Try
                    ' CopyState is called with m_copyOfStateIn, which the rest of the tick reads.
                    ' The Finally gives the reader lock back even if the copy throws, and that
                    ' exception then reaches the outer Catch.
                    stateIn.CopyState(m_copyOfStateIn)
                Finally
                    rwlStateIn.ReleaseReaderLock()
                End Try
            End If

            ' A Stamp of 0 is taken as no sweep data yet, so nothing is drawn and the mutex is
            ' released before leaving.
            If m_copyOfStateIn.Stamp = 0 Then
                m_updateInProgress = False
                gblSysMeasMtx.ReleaseMutex()
                Exit Sub
            End If

            ' This method clears paintingTrace only at the end of a complete pass. The check comes
            ' after the copy, so a copy taken on this tick still counts against
            ' SingleSweepUpdates.
            If paintingTrace Then
                'throw away the new data if the trace is being painted
                m_updateInProgress = False
                gblSysMeasMtx.ReleaseMutex()
                Exit Sub
            End If

            ' lastEventStamp records the stamp of the data about to be drawn, even when the tick
            ' is redrawing an older copy.
            lastEventStamp = m_copyOfStateIn.Stamp

            'get the trace
            If traceBins(m_copyOfStateIn.SwpTimeIdx) <> UBound(pts) Then
                ' ReDim without Preserve makes a new zeroed array, so the points are given the
                ' time axis of the trace they now hold, as SetSweepTime does.
                ReDim pts(UBound(m_copyOfStateIn.tr))
                ' For example, an upper bound of 4 and a SwpTime of 100 give X values 0, 25, 50,
                ' 75 and 100, so the last point lands exactly on the sweep time.
                For i As Integer = 0 To UBound(pts)
                    pts(i).X = CSng(i * m_copyOfStateIn.SwpTime / UBound(pts))
                Next
            End If
            ' Only Y is written here, and each point keeps its X. The loop
            ' runs over pts, so pts and tr must have the same upper bound after the resize above.
            For j As Long = LBound(pts) To UBound(pts)
                pts(CInt(j)).Y = CSng(m_copyOfStateIn.tr(CInt(j)))
            Next

            ' gridPanorama gets pts here before the first paint. It gets pts again,
            ' unconditionally, once its grid definition has been set below.
            If SingleSweepUpdates < 4 Then
                gridPanorama.Trace = pts
            End If ' SingleSweepUpdates < 4

            ' PaintTheTrace runs twice per tick: here with only the panorama trace refreshed, and
            ' again once gridMeasure has its new definition and trace.
            PaintTheTrace()

            ' Both arrays hold four Singles. Entries 0 and 2 are the start and end of the time
            ' axis, and entries 1 and 3 are the upper and lower amplitude limits.
            Dim gridDef(3), msGridDef(3) As Single

            gridDef(0) = 0
            gridDef(1) = CSng(Current_Ref_Level)
            ' The time span comes from sweepTime at the combo box's selected index, while the
            ' point X values come from m_copyOfStateIn.SwpTime.
            gridDef(2) = sweepTime(cboSwpTime.SelectedIndex)
            ' The panorama always spans 100 below the reference level. For example, a reference of
            ' 10 puts 10 in entry 1 and -90 in entry 3.
            gridDef(3) = CSng(Current_Ref_Level - 100)

            gridPanorama.GridDefinitionTmAmp = gridDef
            gridPanorama.Trace = pts

            ' Only the point count of the sub-trace range is compared with pts, not where it
            ' starts. For example, start 0 and stop 400 with 401 points take the full branch, and
            ' gridMeasure then uses the panorama's time axis with its own amplitude limits.
            If subTraceStop - subTraceStart + 1 = pts.Length Then
                ' Clone gives gridMeasure its own array, so replacing entries 1 and 3 leaves
                ' gridDef, already handed to gridPanorama, unchanged.
                msGridDef = CType(gridDef.Clone, Single())
                msGridDef(1) = CSng(REF_LEVEL)
                msGridDef(3) = CSng(NOISE_FLOOR)
                gridMeasure.GridDefinitionTmAmp = msGridDef
                gridMeasure.Trace = pts
            Else
                ' t is sized to the range's point count; for example, start 100 and stop 199 give
                ' 100 points. If that count exceeds the length of pts, t is cut to that length.
                Dim t(subTraceStop - subTraceStart) As System.Drawing.PointF
                Dim ipts As Long = subTraceStart
                If t.Length > pts.Length Then
                    ReDim t(pts.GetUpperBound(0))
                End If

                ' Points are copied from subTraceStart onward with their X values kept, so the
                ' slice keeps its place on the time axis. If ipts runs past the upper bound of
                ' pts, the read throws and the outer Catch takes over.
                For tix As Long = 0 To t.GetUpperBound(0)
                    t(CInt(tix)) = pts(CInt(ipts))
                    ipts += 1
                Next
                ' The existing definition is read and all four entries are overwritten. Its time
                ' span becomes the X of the points at subTraceStart and subTraceStop, and its
                ' amplitude limits become REF_LEVEL and NOISE_FLOOR.
                msGridDef = gridMeasure.GridDefinitionTmAmp
                msGridDef(0) = pts(subTraceStart).X
                msGridDef(1) = CSng(REF_LEVEL)
                msGridDef(2) = pts(subTraceStop).X
                msGridDef(3) = CSng(NOISE_FLOOR)
                gridMeasure.GridDefinitionTmAmp = msGridDef
                gridMeasure.Trace = t
            End If

            PaintTheTrace()

            ' Layout stays suspended while many node texts change, and it is resumed at the end of
            ' the pass or in the Catch.
            tvResults.SuspendLayout()

            Dim s As String

            ' Node 0's children hold the trace-wide readings in a fixed order: peak, pulse, crest
            ' factor, average and duty cycle. The format right-aligns each value in eight
            ' characters with three decimals, so -12.5 shows as " -12.500". Each text is written
            ' only when it differs from the current one, so unchanged nodes are not rewritten
            ' every tick.
            s = String.Format("Peak = {0,8:F3} dBm", m_copyOfStateIn.TrPkPwr)
            If s <> tvResults.Nodes(0).Nodes(0).Text Then tvResults.Nodes(0).Nodes(0).Text = s
            s = String.Format("Pulse = {0,8:F3} dBm", m_copyOfStateIn.TrPlsPwr)
            If s <> tvResults.Nodes(0).Nodes(1).Text Then tvResults.Nodes(0).Nodes(1).Text = s
            s = String.Format("CrF = {0,8:F3} dB", m_copyOfStateIn.TrCrF)
            If s <> tvResults.Nodes(0).Nodes(2).Text Then tvResults.Nodes(0).Nodes(2).Text = s
            s = String.Format("Avg = {0,8:F3} dBm", m_copyOfStateIn.TrAvg)
            If s <> tvResults.Nodes(0).Nodes(3).Text Then tvResults.Nodes(0).Nodes(3).Text = s
            ' TrDC is scaled by 100 for display, so 0.015 shows as "   1.500 %".
            s = String.Format("DC = {0,8:F3} %", m_copyOfStateIn.TrDC * 100.0)
            If s <> tvResults.Nodes(0).Nodes(4).Text Then tvResults.Nodes(0).Nodes(4).Text = s

            ' Node 1 has one child per marker, indexed directly by ix, and each marker node has
            ' three children. Every Tag supplies the fixed label that the texts are built from.
            For ix As Integer = FIRST_MARKER_IDX To LAST_MARKER_IDX
                ' The checks run in this order. An Off marker therefore reads Off even when it is
                ' hidden, and a hidden marker reads Not visible whatever its mode. Both cases
                ' reset the three children to their bare Tag labels.
                If gridMeasure.MarkerState(ix) = CGrid.Markers.MkrStates.OFF Then
                    s = tvResults.Nodes(1).Nodes(ix).Tag.ToString & ": Off"
                    If s <> tvResults.Nodes(1).Nodes(ix).Text Then tvResults.Nodes(1).Nodes(ix).Text = s
                    s = tvResults.Nodes(1).Nodes(ix).Nodes(0).Tag.ToString
                    If s <> tvResults.Nodes(1).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(0).Text = s
                    s = tvResults.Nodes(1).Nodes(ix).Nodes(1).Tag.ToString
                    If s <> tvResults.Nodes(1).Nodes(ix).Nodes(1).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(1).Text = s
                    s = tvResults.Nodes(1).Nodes(ix).Nodes(2).Tag.ToString
                    If s <> tvResults.Nodes(1).Nodes(ix).Nodes(2).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(2).Text = s

                ElseIf gridMeasure.MarkerIsVisible(ix) = False Then
                    s = tvResults.Nodes(1).Nodes(ix).Tag.ToString & ": Not visible"
                    If s <> tvResults.Nodes(1).Nodes(ix).Text Then tvResults.Nodes(1).Nodes(ix).Text = s
                    s = tvResults.Nodes(1).Nodes(ix).Nodes(0).Tag.ToString
                    If s <> tvResults.Nodes(1).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(0).Text = s
                    s = tvResults.Nodes(1).Nodes(ix).Nodes(1).Tag.ToString
                    If s <> tvResults.Nodes(1).Nodes(ix).Nodes(1).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(1).Text = s
                    s = tvResults.Nodes(1).Nodes(ix).Nodes(2).Tag.ToString
                    If s <> tvResults.Nodes(1).Nodes(ix).Nodes(2).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(2).Text = s

                ElseIf gridMeasure.MarkerState(ix) = CGrid.Markers.MkrStates.NORMAL Then
                    ' The formats below show MkrPos's Y as the amplitude in dBm and its X as a
                    ' time.
                    Dim m As System.Drawing.PointF = gridMeasure.MkrPos(ix)

                    If tvResults.Nodes(1).Nodes(ix).IsExpanded Then
                        s = tvResults.Nodes(1).Nodes(ix).Tag.ToString & ": Normal"
                        If s <> tvResults.Nodes(1).Nodes(ix).Text Then tvResults.Nodes(1).Nodes(ix).Text = s
                        ' Times below 100000 are shown in usec, and larger ones are divided by
                        ' 1000 and shown in msec, so 250000 shows as "   250.000 msec".
                        s = tvResults.Nodes(1).Nodes(ix).Nodes(0).Tag.ToString & String.Format("{0,8:F3} dBm : ", m.Y) _
                            & IIf(m.X < 100000, String.Format("{0,10:F3} usec", m.X), String.Format("{0,10:F3} msec", m.X / 1000.0))
                        If s <> tvResults.Nodes(1).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(0).Text = s

                    Else
                        ' When the node is collapsed, the header is first set to a fixed "1: "
                        ' followed by the reading. s is then rebuilt with child 0's label, and the
                        ' header is compared with and set to that text, so a collapsed normal
                        ' marker's header ends up matching child 0.
                        Dim n As Integer = 1
                        s = n.ToString & ": " & String.Format("{0,8:F3} dBm : ", m.Y) _
                            & IIf(m.X < 100000, String.Format("{0,10:F3} usec", m.X), String.Format("{0,10:F3} msec", m.X / 1000.0))
                        If s <> tvResults.Nodes(1).Nodes(ix).Text Then tvResults.Nodes(1).Nodes(ix).Text = s
                        s = tvResults.Nodes(1).Nodes(ix).Nodes(0).Tag.ToString & String.Format("{0,8:F3} dBm : ", m.Y) _
                            & IIf(m.X < 100000, String.Format("{0,10:F3} usec", m.X), String.Format("{0,10:F3} msec", m.X / 1000.0))
                        If s <> tvResults.Nodes(1).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(0).Text = s
                        If s <> tvResults.Nodes(1).Nodes(ix).Text Then tvResults.Nodes(1).Nodes(ix).Text = s

                    End If

                    ' A normal marker has no delta readings, so children 1 and 2 show their labels
                    ' followed by Off.
                    s = tvResults.Nodes(1).Nodes(ix).Nodes(1).Tag.ToString & "Off"
                    If s <> tvResults.Nodes(1).Nodes(ix).Nodes(1).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(1).Text = s
                    s = tvResults.Nodes(1).Nodes(ix).Nodes(2).Tag.ToString & "Off"
                    If s <> tvResults.Nodes(1).Nodes(ix).Nodes(2).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(2).Text = s


                ElseIf gridMeasure.MarkerState(ix) = CGrid.Markers.MkrStates.DELTA Then
                    Dim m As System.Drawing.PointF = gridMeasure.MkrPos(ix)

                    If tvResults.Nodes(1).Nodes(ix).IsExpanded Then
                        s = tvResults.Nodes(1).Nodes(ix).Tag.ToString & ": Delta"
                        If s <> tvResults.Nodes(1).Nodes(ix).Text Then tvResults.Nodes(1).Nodes(ix).Text = s
                        s = tvResults.Nodes(1).Nodes(ix).Nodes(0).Tag.ToString & String.Format("{0,8:F3} dBm : ", m.Y) _
                            & IIf(m.X < 100000, String.Format("{0,10:F3} usec", m.X), String.Format("{0,10:F3} msec", m.X / 1000.0))
                        If s <> tvResults.Nodes(1).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(0).Text = s

                        ' The relative position's Y is shown in dB rather than dBm. Its X is shown
                        ' as a time and also as its reciprocal scaled to kHz, so an X of 500 usec
                        ' adds " (2.000 kHz)".
                        m = gridMeasure.DltaMkrRelPos(ix)

                        s = tvResults.Nodes(1).Nodes(ix).Nodes(1).Tag.ToString & String.Format("{0,8:F3} dB : ", m.Y) _
                            & IIf(m.X < 100000, String.Format("{0,10:F3} usec", m.X), String.Format("{0,10:F3} msec", m.X / 1000.0)) _
                            & String.Format(" ({0:F3} kHz)", (1.0 / m.X * 1000.0))
                        If s <> tvResults.Nodes(1).Nodes(ix).Nodes(1).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(1).Text = s

                        ' The absolute position is shown in dBm, like the main marker reading.
                        m = gridMeasure.DltaMkrAbsPos(ix)

                        s = tvResults.Nodes(1).Nodes(ix).Nodes(2).Tag.ToString & String.Format("{0,8:F3} dBm : ", m.Y) _
                            & IIf(m.X < 100000, String.Format("{0,10:F3} usec", m.X), String.Format("{0,10:F3} msec", m.X / 1000.0))

                        If s <> tvResults.Nodes(1).Nodes(ix).Nodes(2).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(2).Text = s

                    Else
                        m = gridMeasure.DltaMkrRelPos(ix)

                        s = tvResults.Nodes(1).Nodes(ix).Nodes(0).Tag.ToString & String.Format("{0,8:F3} dBm : ", m.Y) _
                            & IIf(m.X < 100000, String.Format("{0,10:F3} usec", m.X), String.Format("{0,10:F3} msec", m.X / 1000.0))
                        m = gridMeasure.DltaMkrRelPos(ix)
                        ' When the node is collapsed, child 1 and the header both get this
                        ' relative reading, and child 2 gets the absolute one.
                        s = tvResults.Nodes(1).Nodes(ix).Nodes(1).Tag.ToString & String.Format("{0,8:F3} dB : ", m.Y) _
                            & IIf(m.X < 100000, String.Format("{0,10:F3} usec", m.X), String.Format("{0,10:F3} msec", m.X / 1000.0)) _
                            & String.Format(" ({0:F3} kHz)", (1.0 / m.X * 1000.0))
                        If s <> tvResults.Nodes(1).Nodes(ix).Nodes(1).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(1).Text = s
                        If s <> tvResults.Nodes(1).Nodes(ix).Text Then tvResults.Nodes(1).Nodes(ix).Text = s
                        m = gridMeasure.DltaMkrAbsPos(ix)

                        s = tvResults.Nodes(1).Nodes(ix).Nodes(2).Tag.ToString & String.Format("{0,8:F3} dBm : ", m.Y) _
                            & IIf(m.X < 100000, String.Format("{0,10:F3} usec", m.X), String.Format("{0,10:F3} msec", m.X / 1000.0))
                        If s <> tvResults.Nodes(1).Nodes(ix).Nodes(2).Text Then tvResults.Nodes(1).Nodes(ix).Nodes(2).Text = s

                    End If
                End If

            Next


            ' Node 2 has one child per gate, indexed by ix. GetGateMeasurement and the toolbar
            ' boxes number gates from 1, hence ix + 1.
            For ix As Integer = FIRST_GATE_IDX To LAST_GATE_IDX  'For each Gate

                Dim result As Double = 0
                Dim measKind As MEAS = MEAS.OFF

                ' The same order as for markers applies: Off first, then hidden. Both cases reset
                ' the gate's children to their labels and skip the combined header at the end.
                If gridMeasure.GateState(ix) = CGrid.Gates.GATE_STATES.OFF Then          'If Off 
                    s = tvResults.Nodes(2).Nodes(ix).Tag.ToString & ": Off"
                    If s <> tvResults.Nodes(2).Nodes(ix).Text Then tvResults.Nodes(2).Nodes(ix).Text = s
                    s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString
                    If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                    s = tvResults.Nodes(2).Nodes(ix).Nodes(1).Tag.ToString
                    If s <> tvResults.Nodes(2).Nodes(ix).Nodes(1).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(1).Text = s
                    s = tvResults.Nodes(2).Nodes(ix).Nodes(2).Tag.ToString
                    If s <> tvResults.Nodes(2).Nodes(ix).Nodes(2).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(2).Text = s
                ElseIf gridMeasure.GateIsVisible(ix) = False Then
                    s = tvResults.Nodes(2).Nodes(ix).Tag.ToString & ": Not visible"
                    If s <> tvResults.Nodes(2).Nodes(ix).Text Then tvResults.Nodes(2).Nodes(ix).Text = s
                    s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString
                    If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                    s = tvResults.Nodes(2).Nodes(ix).Nodes(1).Tag.ToString
                    If s <> tvResults.Nodes(2).Nodes(ix).Nodes(1).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(1).Text = s
                    s = tvResults.Nodes(2).Nodes(ix).Nodes(2).Tag.ToString
                    If s <> tvResults.Nodes(2).Nodes(ix).Nodes(2).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(2).Text = s

                Else
                    ' Gate ix + 1 is passed along with result and measKind, which the rest of this
                    ' branch reads as the gate's value and kind of measurement. Both start at 0
                    ' and MEAS.OFF for each gate.
                    GetGateMeasurement(ix + 1, result, measKind)
                    Dim saveLo = gridMeasure.SidePos(ix, CGrid.GPCartGrid.GateSide.LEFT)
                    Dim saveHi = gridMeasure.SidePos(ix, CGrid.GPCartGrid.GateSide.RIGHT)
                    ' The sides are swapped when needed so the lower edge is shown first; left 300
                    ' and right 120 give 120 and then 300.
                    If saveLo > saveHi Then
                        Dim t As Double = saveLo
                        saveLo = saveHi
                        saveHi = t
                    End If

                    ' gateMeas turns the kind of measurement into the text shown after the gate's
                    ' label.
                    s = tvResults.Nodes(2).Nodes(ix).Tag.ToString & ": " & gateMeas(measKind)
                    If s <> tvResults.Nodes(2).Nodes(ix).Text Then tvResults.Nodes(2).Nodes(ix).Text = s

                    s = tvResults.Nodes(2).Nodes(ix).Nodes(1).Tag.ToString & IIf(saveLo < 100000, String.Format("{0,10:F3} usec", saveLo), String.Format("{0,10:F3} msec", saveLo / 1000.0))
                    If s <> tvResults.Nodes(2).Nodes(ix).Nodes(1).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(1).Text = s
                    s = tvResults.Nodes(2).Nodes(ix).Nodes(2).Tag.ToString & IIf(saveHi < 100000, String.Format("{0,10:F3} usec", saveHi), String.Format("{0,10:F3} msec", saveHi / 1000.0))
                    If s <> tvResults.Nodes(2).Nodes(ix).Nodes(2).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(2).Text = s


                    ' A NaN or infinite result shows as --.-- whatever the kind of measurement.
                    If Double.IsNaN(result) Or Double.IsInfinity(result) Then
                        s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString & " --.--"
                        If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s

                    Else
                        Select Case measKind
                            Case MEAS.OFF
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString & "not set"
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s

                            Case MEAS.RISE_TIME
                                ' Rise and fall times are shown without the child's Tag label. The
                                ' unit changes at 1 and at 1000, so 0.25 shows as 250.000 nsec, 12
                                ' as 12.000 usec and 2500 as 2.500 msec.
                                s = IIf(result < 1, String.Format("{0,8:F3} nsec", result * 1000.0),
                                    IIf(result < 1000, String.Format("{0,8:F3} usec", result), String.Format("{0,10:F3} msec", result / 1000.0)))

                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s

                            Case MEAS.FALL_TIME
                                s = IIf(result < 1, String.Format("{0,8:F3} nsec", result * 1000.0),
                                    IIf(result < 1000, String.Format("{0,8:F3} usec", result), String.Format("{0,10:F3} msec", result / 1000.0)))
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s

                            Case MEAS.PULSE_WIDTH
                                ' Pulse width and PRT switch to msec only at 100000, so 2500 stays
                                ' as 2500.000 usec.
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString() & _
                                    IIf(result < 100000, String.Format("{0,8:F3} usec", result), String.Format("{0,10:F3} msec", result / 1000.0))

                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                            Case MEAS.PRT
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString & _
                                    IIf(result < 100000, String.Format("{0,8:F3} usec", result), String.Format("{0,10:F3} msec", result / 1000.0))
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                            Case MEAS.FREQ
                                ' Frequencies under 100 stay in Hz, and larger ones are divided by
                                ' 1000, so 1500 shows as 1.500 kHz.
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString & _
                                    IIf(result < 100, String.Format("{0,8:F3} Hz", result), String.Format("{0,10:F3} kHz", result / 1000.0))

                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                            Case MEAS.CF
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString() _
                                    & String.Format("{0,8:F3} dB", result)
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                            Case MEAS.PLSPWR
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString & String.Format("{0,8:F3} dBm", result)
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                            Case MEAS.PKPWR
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString & String.Format("{0,8:F3} dBm", result)
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                            Case MEAS.DROOP
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString & String.Format("{0,8:F3} dB", result)
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                            Case MEAS.AVGPWR
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString & String.Format("{0,8:F3} dBm", result)
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s

                            Case MEAS.DUTYCYCLE
                                ' The duty cycle is scaled by 100 like TrDC, so 0.25 shows as
                                ' 25.000 %.
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString() & String.Format("{0,8:F3} %", result * 100.0)
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                            Case MEAS.OVERSHOOT
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString() & String.Format("{0,8:F3} dB", result)
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                            Case MEAS.INVALID
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString() & "  " & "INVALID MEAS"
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                            Case MEAS.NOT_SET
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString() & "  " & "Not Set"
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s

                            Case MEAS.REALLY_OFF
                                ' This resets the gate as the Off branch does, except that child 0
                                ' also gets the gate's label followed by ": Off".
                                s = tvResults.Nodes(2).Nodes(ix).Tag.ToString & ": Off"
                                If s <> tvResults.Nodes(2).Nodes(ix).Text Then tvResults.Nodes(2).Nodes(ix).Text = s
                                s = tvResults.Nodes(2).Nodes(ix).Tag.ToString & ": Off"
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(1).Tag.ToString
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(1).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(1).Text = s
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(2).Tag.ToString
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(2).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(2).Text = s

                            Case MEAS.POWER_SET
                                Dim pkpow = 0.0
                                Dim plspow = 0.0
                                Dim crf As Double = 0.0

                                'determine which gate and change its cool-label to MEAS.PKPWR
                                Dim measBox As ToolStripTextBox
                                ' The gate number picks its toolbar text box. For a number outside
                                ' 1 to 5, measBox stays Nothing, the next Tag assignment throws,
                                ' and the tick ends through the outer Catch.
                                Select Case ix + 1
                                    Case 1 : measBox = measA
                                    Case 2 : measBox = measB
                                    Case 3 : measBox = measC
                                    Case 4 : measBox = measD
                                    Case 5 : measBox = measE
                                End Select

                                ' Before each of the three reads, the box's Tag is set to the kind
                                ' being read. Afterwards it is set back to POWER_SET, so the box
                                ' is left holding the set's kind.
                                measBox.Tag = MEAS.PKPWR
                                GetGateMeasurement(ix + 1, pkpow, MEAS.PKPWR)

                                measBox.Tag = MEAS.PLSPWR
                                GetGateMeasurement(ix + 1, plspow, MEAS.PLSPWR)

                                measBox.Tag = MEAS.CF
                                GetGateMeasurement(ix + 1, crf, MEAS.CF)

                                measBox.Tag = MEAS.POWER_SET

                                ' The row lists pulse power (read into plspow), then peak power,
                                ' then crest factor.
                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString &
                                IIf(Double.IsNaN(plspow) Or Double.IsInfinity(plspow), "--.--, ", String.Format("{0:F3}dBm,", plspow)) &
                                IIf(Double.IsNaN(pkpow) Or Double.IsInfinity(pkpow), "--.--, ", String.Format("{0:F3}dBm,", pkpow)) &
                                IIf(Double.IsNaN(crf) Or Double.IsInfinity(crf), "--.--, ", String.Format("{0:F3}dB", crf))
                                ' A valid value prints with no space before its unit, and a bad
                                ' one prints "--.--, ". For pulse -3.2, peak 1.5 and a NaN crest
                                ' factor, the text after the label is "-3.200dBm,1.500dBm,--.--,
                                ' ".
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s

                            Case MEAS.TIME_FREQ_SET
                                Dim pw = 0.0
                                Dim prt = 0.0
                                Dim prf As Double = 0.0

                                Dim measBox As ToolStripTextBox
                                Select Case ix + 1
                                    Case 1 : measBox = measA
                                    Case 2 : measBox = measB
                                    Case 3 : measBox = measC
                                    Case 4 : measBox = measD
                                    Case 5 : measBox = measE
                                End Select

                                ' This follows the same Tag pattern as the power set. pw and prt
                                ' are printed in usec without scaling, and prf is divided by 1000,
                                ' so 2000 shows as 2.000 kHz.
                                measBox.Tag = MEAS.PULSE_WIDTH
                                GetGateMeasurement(ix + 1, pw, MEAS.PULSE_WIDTH)

                                measBox.Tag = MEAS.PRT
                                GetGateMeasurement(ix + 1, prt, MEAS.PRT)

                                measBox.Tag = MEAS.FREQ
                                GetGateMeasurement(ix + 1, prf, MEAS.FREQ)

                                measBox.Tag = MEAS.TIME_FREQ_SET

                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString &
                                IIf(Double.IsNaN(pw) Or Double.IsInfinity(pw), "--.--, ", String.Format("{0:F3} usec,", pw)) &
                                IIf(Double.IsNaN(prt) Or Double.IsInfinity(prt), "--.--, ", String.Format("{0:F3} usec,", prt)) &
                                IIf(Double.IsNaN(prf) Or Double.IsInfinity(prf), "--.--, ", String.Format("{0:F3} kHz", prf / 1000.0))
                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s

                            Case MEAS.MIXED_SET
                                Dim pkpow = 0.0
                                Dim crf = 0.0
                                Dim pw = 0.0
                                Dim prf As Double = 0.0

                                Dim measBox As ToolStripTextBox
                                Select Case ix + 1
                                    Case 1 : measBox = measA
                                    Case 2 : measBox = measB
                                    Case 3 : measBox = measC
                                    Case 4 : measBox = measD
                                    Case 5 : measBox = measE
                                End Select

                                ' Four reads are made, and the Tag is set back to MIXED_SET
                                ' afterwards. The string lists peak power, crest factor, pulse
                                ' width and frequency in that order.
                                measBox.Tag = MEAS.PKPWR
                                GetGateMeasurement(ix + 1, pkpow, MEAS.PKPWR)

                                measBox.Tag = MEAS.CF
                                GetGateMeasurement(ix + 1, crf, MEAS.CF)

                                measBox.Tag = MEAS.PULSE_WIDTH
                                ' The third value is the pulse width, read into pw and shown in
                                ' uSec.
                                GetGateMeasurement(ix + 1, pw, MEAS.PULSE_WIDTH)

                                measBox.Tag = MEAS.FREQ
                                GetGateMeasurement(ix + 1, prf, MEAS.FREQ)

                                measBox.Tag = MEAS.MIXED_SET

                                s = tvResults.Nodes(2).Nodes(ix).Nodes(0).Tag.ToString &
                                IIf(Double.IsNaN(pkpow) Or Double.IsInfinity(pkpow), "--.--, ", String.Format("{0:F3} dBm,", pkpow)) &
                                IIf(Double.IsNaN(crf) Or Double.IsInfinity(crf), "--.--, ", String.Format("{0:F3} dB,", crf)) &
                                IIf(Double.IsNaN(pw) Or Double.IsInfinity(pw), "--.--, ", String.Format("{0:F3} uSec,", pw)) &
                                IIf(Double.IsNaN(prf) Or Double.IsInfinity(prf), "--.--, ", String.Format("{0:F3} kHz", prf / 1000.0))

                                If s <> tvResults.Nodes(2).Nodes(ix).Nodes(0).Text Then tvResults.Nodes(2).Nodes(ix).Nodes(0).Text = s
                        End Select

                    End If

                    ' Only a collapsed gate node gets the combined header: its Tag without the
                    ' first five characters, then the kind's text, then child 0's current text.
                    ' This write is not guarded by a comparison, and a Tag shorter than five
                    ' characters makes Substring throw into the outer Catch.
                    If (tvResults.Nodes(2).Nodes(ix).IsExpanded = False) Then
                        tvResults.Nodes(2).Nodes(ix).Text = tvResults.Nodes(2).Nodes(ix).Tag.ToString.Substring(5) & ": " & gateMeas(measKind) & tvResults.Nodes(2).Nodes(ix).Nodes(0).Text
                    End If
                End If
            Next


            ' ResumeLayout pairs with the SuspendLayout above. paintingTrace is cleared only after
            ' a complete pass, and the mutex is released last, so the whole update runs while it
            ' is held.
            tvResults.ResumeLayout()

            paintingTrace = False

            gblSysMeasMtx.ReleaseMutex()

            Catch
                ' An exception anywhere in the tick gives the tree's layout and the mutex back
                ' before it goes on.
                tvResults.ResumeLayout()
                gblSysMeasMtx.ReleaseMutex()
                ' Throw without an argument rethrows the original exception. Early Exit Sub paths
                ' never reach this Catch, which is why they release the mutex themselves.
                Throw
            End Try
        End If

    End Sub

#End Region

End Class
