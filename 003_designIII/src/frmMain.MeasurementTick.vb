Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO
Imports CGrid

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On each tick, takes a snapshot of the card state and paints a successful new trace with its
    ''' trace, marker and gate readings. A failed or unchanged reading instead clears the averages.
    ''' In both cases the next capture is re-armed. In continuous mode it is re-armed every time; in
    ''' single-sweep mode only while makeOneSweep is set.
    ''' </summary>
    Private Sub tmrMeas_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMeas.Tick
        Dim HaveMutex As Boolean

        ' WaitOne with a zero timeout only tests the mutex and returns at once, so a tick that
        ' finds it held does nothing and waits for the next tick. The mutex belongs to the thread
        ' that took it, and a Windows Forms timer ticks on the UI thread. Every exit after a
        ' successful wait must therefore call ReleaseMutex from this same handler, as the early
        ' exits below do.
        HaveMutex = gblSysMeasMtx.WaitOne(0, False) ' Discover if I have the system message mutex

        Static Repeating As Boolean = False         ' Repeating = the trigger source has not caused a new measurement from the card since we last measured
        Dim setSystemSweepTime As Boolean

        If HaveMutex Then ' Handle the measurement only if I have opened the system message mutex so as to block all other threads from managing the measurement control code
            Try

            ShowTriggerError = False
            Repeating = True
            setSystemSweepTime = False
            Try
                ' AcquireReaderLock throws if the writer still holds the lock after 2000 ms. The
                ' catch then gives up the mutex and skips this tick, leaving the snapshot from the
                ' previous tick in place.
                rwlStateIn.AcquireReaderLock(2000)
            Catch ex As Exception
                Repeating = False
                gblSysMeasMtx.ReleaseMutex()    ' Give up the system mutex
                Exit Sub
            End Try
            Try
                ' Everything after this line reads m_copyOfStateIn and not stateIn. A writer that
                ' updates stateIn during painting then cannot change the trace or readings halfway
                ' through a tick.
                stateIn.CopyState(m_copyOfStateIn)
            Finally
                ' Releasing in Finally frees the reader lock even if CopyState throws. Without it,
                ' the writer would be blocked for good.
                rwlStateIn.ReleaseReaderLock()
            End Try

            ' Check if allowed to make a measurement -- this disables the timer in single sweep mode.
            ' While a recall is in progress it runs on and arms a sweep at each tick, so that the
            ' recall finishes as it does in continuous sweep.
            If Not contSweep Then tmrMeas.Enabled = RECALL_IN_PROGRESS
            If Not contSweep And RECALL_IN_PROGRESS Then m_measTrg.Set()

            ' Check whether we are restarting and should skip the measurement

            If m_copyOfStateIn.Stamp = 0 Then
                ' A zero stamp means no capture has been copied in yet. The trigger is re-armed
                ' without painting, and the mutex is released before leaving.
                m_measTrg.Set()     ' Fire the trigger again - in silent mode
                Repeating = False
                gblSysMeasMtx.ReleaseMutex()    ' Give up the system mutex
                Exit Sub
            End If

            ' Leaves while a paint is still running so that pts is not rewritten under it. The
            ' mutex is released on this path as well.
            If paintingTrace Then
                ' If the last trace has not finished painting, do not paint until complete -- set new timer and hope for a new trace
                Repeating = False
                gblSysMeasMtx.ReleaseMutex()    ' Give up the system mutex
                Exit Sub
            End If


            ' Check the sweep time on the incoming data to see if it is the same as selected
            If cboSwpTime.SelectedIndex >= 0 Then
                ' This test will happen in case the user is changing code and has never reset
                If m_copyOfStateIn.SwpTime <> sweepTime(cboSwpTime.SelectedIndex) Then
                    ' This only raises the flag. SetSweepTime runs later, in whichever branch
                    ' below handles this tick.
                    ChangeSweepTime = True
                End If
            End If

            ' Check if the state of the card has changed -- if the last state is "" then NO measurements have occurred
            ' yet and we don't want to use the current measurement, but get another
            If ((lastEventStamp <> m_copyOfStateIn.Stamp) Or makeOneSweep) And m_copyOfStateIn.Success Then
                ' We have a new event from the card in each reading -- paint the trace -- Was: (worst, now COOL)
                ' Check that the path to all our variable data arrays is properly setup
                lastEventStamp = m_copyOfStateIn.Stamp

                ' Get an array of data the size of the screen display
                If traceBins(m_copyOfStateIn.SwpTimeIdx) <> UBound(pts) Then
                    ' ReDim without Preserve gives a new array of zeroed points. The copy loop
                    ' below reads tr at every index of pts, so tr must hold at least as many
                    ' entries as pts.
                    ReDim pts(UBound(m_copyOfStateIn.tr))
                End If

                ' Average the pts array with the current measured data. This is what allows
                ' us to keep a history of has occurred on the screen. --- Good, Bad, Ugly

                For Lp As Long = LBound(pts) To UBound(pts)
                    ' Only Y is written, so X (the time axis) keeps whatever values pts already
                    ' held.
                    pts(Lp).Y = m_copyOfStateIn.tr(Lp)  ' The old code applied an exponential to the incoming data, Just as simply use the data without EXP Average
                Next

                ' Check the sweep time on the incoming data to see if it is the same as selected

                If ChangeSweepTime Then         ' This test will happen in case the user is changing the code and has never reset
                    ' Runs after pts holds the new Y values and before the recall check and the
                    ' paint.
                    SetSweepTime()
                    ChangeSweepTime = False
                End If

                ' IMPORTANT need to handle recall here. When we have completed a recall then the system is in a stable state. If it
                ' is different from the registers then we need to go back to the registers rather than complete with the current
                ' measured state
                If RECALL_IN_PROGRESS Then MEAS_SINCE_RECALL += 1

                ' Wait for two complete sweep after a recall to be sure that the state is stable and we can add to the registers
                If MEAS_SINCE_RECALL > 2 Then
                    ' This test runs even when no recall is in progress. Setting the counter back
                    ' to -1 keeps it from passing 2 again until a new recall starts counting.
                    FinishRecallReg(REG_INDEX)      ' This code puts the desired register value into the state variable register - do this here
                    MEAS_SINCE_RECALL = -1
                    RECALL_IN_PROGRESS = False
                End If

                ' Painting the panaroma diagram
                gridPanorama.Trace = pts         ' Just update the panaroma trace

                PaintTheTrace()

                ' Continuous mode always re-arms. Single-sweep mode re-arms once for a requested
                ' sweep and clears makeOneSweep, so the next tick does not arm another capture.
                If contSweep Then
                    m_measTrg.Set()
                ElseIf makeOneSweep Then
                    makeOneSweep = False
                    m_measTrg.Set()
                Else
                    ' Do not trigger sweep - this is single sweep mode
                End If

                If setSystemSweepTime Then
                    Dim vdx(3), vdy(3) As Single

                    vdx(0) = 0
                    vdx(1) = CSng(Current_Ref_Level)
                    vdx(2) = CSng(sweepTime(cboSwpTime.SelectedIndex))
                    vdx(3) = CSng(Current_Ref_Level - 100)

                    gridPanorama.GridDefinitionTmAmp = vdx
                    gridPanorama.Trace = pts         ' Just update the panaroma trace

                    ' If we are using the full display then do not set up the measTrace
                    If (subTraceStop - subTraceStart + 1) = pts.Length Then
                        vdy = CType(vdx.Clone, Single())
                        vdy(1) = CSng(REF_LEVEL)
                        vdy(3) = CSng(NOISE_FLOOR)
                        gridMeasure.GridDefinitionTmAmp = vdy
                        gridMeasure.Trace = pts
                    Else
                        Dim k, j As Long
                        Dim tmpArray(subTraceStop - subTraceStart) As PointF
                        k = subTraceStart
                        If tmpArray.Length > pts.Length Then ReDim tmpArray(pts.GetUpperBound(0))
                        For j = 0 To tmpArray.GetUpperBound(0)
                            tmpArray(j) = pts(k)
                            k += 1
                        Next j

                        vdy = gridMeasure.GridDefinitionTmAmp
                        vdy(0) = pts(subTraceStart).X
                        vdy(1) = CSng(REF_LEVEL)
                        vdy(2) = pts(subTraceStop).X
                        vdy(3) = CSng(NOISE_FLOOR)

                        gridMeasure.GridDefinitionTmAmp = vdy
                        gridMeasure.Trace = tmpArray          ' Just update the panaroma trace
                    End If
                    PaintTheTrace()
                End If

                ' Adding the measured drawing points to the Cumulative Pdf Ccdf array
                If (CDF_CCDF_PDF_Cntr > 0) AndAlso (cdfDataSource <> CDF_DATA_SOURCE.NONE) Then    ' Cannot just add to end of file as we have no way to remove the file in the middle

                    ' Add the measured data to the CDF -- we have required data 

                    ' If gate A then only use Gate A Points to Cumulative Pdf Ccdf array
                    ' If gate B then only use Gate B Points to Cumulative Pdf Ccdf array
                    ' If the trace is to be added then use all points in the Cumulative Pdf Ccdf array

                    Dim PtsRead As Long

                    ' Takes a snapshot of the counter before AddCDFData runs. If the counter is
                    ' the same afterwards, this tick takes one off it. Example: 5 becomes 4. It
                    ' still counts down on a tick where a gate was not NORMAL and no data was
                    ' added.
                    PtsRead = CDF_CCDF_PDF_Cntr
                    Select Case cdfDataSource

                        Case CDF_DATA_SOURCE.PANORAMA_TRACE
                            AddCDFData(pts)

                        Case CDF_DATA_SOURCE.MEASURE_TRACE
                            AddCDFData(gridMeasure.Trace)

                        Case CDF_DATA_SOURCE.GATE_A
                            ' GateState and SidePos take a zero-based gate index: 0 for GATE_A
                            ' through 4 for GATE_E.
                            If gridMeasure.GateState(0) <> CGrid.Gates.GATE_STATES.NORMAL Then
                                ' Do not add data

                            Else
                                Dim Temp, StrtG, EndG As Double
                                ' We have a gate to use
                                StrtG = gridMeasure.SidePos(0, CGrid.GPCartGrid.GateSide.LEFT)
                                EndG = gridMeasure.SidePos(0, CGrid.GPCartGrid.GateSide.RIGHT)

                                ' Check the ordering of the gates (i.e. is gate A to the right of gate B?) and swap if necessary
                                If StrtG > EndG Then
                                    Temp = StrtG
                                    StrtG = EndG                ' Swap so start index is before end index
                                    EndG = Temp
                                End If

                                Dim bA, bB As Long                                ' Offset to start of data to be copied to buffer measPts
                                ' Maps a gate time to a trace index on the assumption that X
                                ' starts at zero and rises evenly to the last point. Example:
                                ' UBound 999, last X 2000 usec and gate edge 500 usec give 999 *
                                ' 0.25 = 249.75, and CLng rounds that to 250.
                                bA = CLng(UBound(pts) * (StrtG / pts(UBound(pts)).X))
                                bB = CLng(UBound(pts) * (EndG / pts(UBound(pts)).X))

                                ' VB gives an upper bound here, so measPts holds the bB - bA + 1
                                ' points from bA through bB.
                                ReDim measPts(bB - bA)       ' Set the length of the measPts array to be the amount we wish to copy
                                Array.Copy(pts, bA, measPts, 0, measPts.Length)

                                AddCDFData(measPts)
                            End If

                        Case CDF_DATA_SOURCE.GATE_B
                            If gridMeasure.GateState(1) <> CGrid.Gates.GATE_STATES.NORMAL Then
                                ' Do not add data

                            Else
                                Dim Temp, StrtG, EndG As Double
                                ' We have a gate to use
                                StrtG = gridMeasure.SidePos(1, CGrid.GPCartGrid.GateSide.LEFT)
                                EndG = gridMeasure.SidePos(1, CGrid.GPCartGrid.GateSide.RIGHT)

                                ' Check the ordering of the gates (i.e. is gate A to the right of gate B?) and swap if necessary
                                If StrtG > EndG Then
                                    Temp = StrtG
                                    StrtG = EndG                ' Swap so start index is before end index
                                    EndG = Temp
                                End If

                                Dim bA, bB As Long
                                ' Same time-to-index mapping as for gate A, using gate index 1.
                                bA = CLng(UBound(pts) * (StrtG / pts(UBound(pts)).X))
                                bB = CLng(UBound(pts) * (EndG / pts(UBound(pts)).X))

                                ReDim measPts(bB - bA)

                                Array.Copy(pts, bA, measPts, 0, measPts.Length)

                                AddCDFData(measPts)
                            End If

                        Case CDF_DATA_SOURCE.GATE_C
                            If gridMeasure.GateState(2) <> CGrid.Gates.GATE_STATES.NORMAL Then
                                ' Do not add data

                            Else
                                Dim Temp, StrtG, EndG As Double
                                ' We have a gate to use
                                StrtG = gridMeasure.SidePos(2, CGrid.GPCartGrid.GateSide.LEFT)
                                EndG = gridMeasure.SidePos(2, CGrid.GPCartGrid.GateSide.RIGHT)

                                ' Check the ordering of the gates (i.e. is gate A to the right of gate B?) and swap if necessary
                                If StrtG > EndG Then
                                    Temp = StrtG
                                    StrtG = EndG                ' Swap so start index is before end index
                                    EndG = Temp
                                End If

                                Dim bA, bB As Long
                                ' Same time-to-index mapping as for gate A, using gate index 2.
                                bA = CLng(UBound(pts) * (StrtG / pts(UBound(pts)).X))
                                bB = CLng(UBound(pts) * (EndG / pts(UBound(pts)).X))

                                ReDim measPts(bB - bA)

                                Array.Copy(pts, bA, measPts, 0, measPts.Length)

                                AddCDFData(measPts)
                            End If

                        Case CDF_DATA_SOURCE.GATE_D
                            If gridMeasure.GateState(3) <> CGrid.Gates.GATE_STATES.NORMAL Then
                                ' Do not add data

                            Else
                                Dim Temp, StrtG, EndG As Double
                                ' We have a gate to use
                                StrtG = gridMeasure.SidePos(3, CGrid.GPCartGrid.GateSide.LEFT)
                                EndG = gridMeasure.SidePos(3, CGrid.GPCartGrid.GateSide.RIGHT)

                                ' Check the ordering of the gates (i.e. is gate A to the right of gate B?) and swap if necessary
                                If StrtG > EndG Then
                                    Temp = StrtG
                                    StrtG = EndG                ' Swap so start index is before end index
                                    EndG = Temp
                                End If

                                Dim bA, bB As Long
                                ' Same time-to-index mapping as for gate A, using gate index 3.
                                bA = CLng(UBound(pts) * (StrtG / pts(UBound(pts)).X))
                                bB = CLng(UBound(pts) * (EndG / pts(UBound(pts)).X))

                                ReDim measPts(bB - bA)
                                Array.Copy(pts, bA, measPts, 0, measPts.Length)

                                AddCDFData(measPts)
                            End If

                        Case CDF_DATA_SOURCE.GATE_E
                            If gridMeasure.GateState(4) <> CGrid.Gates.GATE_STATES.NORMAL Then
                                ' Do not add data

                            Else
                                Dim Temp, StrtG, EndG As Double
                                ' We have a gate to use
                                StrtG = gridMeasure.SidePos(4, CGrid.GPCartGrid.GateSide.LEFT)
                                EndG = gridMeasure.SidePos(4, CGrid.GPCartGrid.GateSide.RIGHT)

                                ' Check the ordering of the gates (i.e. is gate A to the right of gate B?) and swap if necessary
                                If StrtG > EndG Then
                                    Temp = StrtG
                                    StrtG = EndG                ' Swap so start index is before end index
                                    EndG = Temp
                                End If

                                Dim bA, bB As Long
                                ' Same time-to-index mapping as for gate A, using gate index 4.
                                bA = CLng(UBound(pts) * (StrtG / pts(UBound(pts)).X))
                                bB = CLng(UBound(pts) * (EndG / pts(UBound(pts)).X))

                                ReDim measPts(bB - bA)
                                Array.Copy(pts, bA, measPts, 0, measPts.Length)

                                AddCDFData(measPts)
                            End If

                        Case CDF_DATA_SOURCE.NONE
                    End Select

                    ' Decrement the CDF points until the CDF_CCDF_PDF_Cntr is zero
                    If PtsRead = CDF_CCDF_PDF_Cntr Then          ' This avoid the problem of not re-acquiring the trace if the value is zero
                        ' Clamped at zero, so a counter that reaches zero stops new CDF data until
                        ' something sets it again.
                        CDF_CCDF_PDF_Cntr = CDF_CCDF_PDF_Cntr - 1
                        If CDF_CCDF_PDF_Cntr < 0 Then
                            CDF_CCDF_PDF_Cntr = 0
                        End If
                    End If
                End If

                ' Painting the measure panels

                ' Start by displaying the Trace Chart information

                tvResults.Nodes.Item(0).Nodes(0).Text = String.Format("Peak = {0,8:F3} dBm", m_copyOfStateIn.TrPkPwr)
                tvResults.Nodes.Item(0).Nodes(1).Text = String.Format("Pulse = {0,8:F3} dBm", m_copyOfStateIn.TrPlsPwr)
                tvResults.Nodes.Item(0).Nodes(2).Text = String.Format("CrF = {0,8:F3} dB", m_copyOfStateIn.TrCrF)
                tvResults.Nodes.Item(0).Nodes(3).Text = String.Format("Avg = {0,8:F3} dBm", m_copyOfStateIn.TrAvg)
                ' TrDC is a fraction, shown as a percentage. Example: 0.125 shows as 12.500 %.
                tvResults.Nodes.Item(0).Nodes(4).Text = String.Format("DC = {0,8:F3} %", m_copyOfStateIn.TrDC * 100)

                If blnShowMeasNotation Then
                    gridPanorama.NotationText(0, 1) = String.Format("Pk {0,8:F3}  ", m_copyOfStateIn.TrPkPwr) & String.Format("Pls {0,8:F3}", m_copyOfStateIn.TrPlsPwr)
                    gridPanorama.NotationText(1, 1) = String.Format("CrF {0,8:F3}  ", m_copyOfStateIn.TrCrF) & String.Format("Avg {0,8:F3}" & vbCrLf, m_copyOfStateIn.TrAvg) & String.Format("DC {0,8:F3} %", m_copyOfStateIn.TrDC * 100.0)
                Else
                    gridPanorama.NotationText(0, 1) = Nothing
                    gridPanorama.NotationText(1, 1) = Nothing
                End If

                ' Display the marker values currently set

                Dim idx As Integer

                ' Markers 0 to 4 are the five child nodes under Nodes(1). Each has three children:
                ' absolute reading, delta relative reading and delta absolute reading.
                For idx = FIRST_MARKER_IDX To LAST_MARKER_IDX
                    ' Note: The length of the tag records is determined at initialization 
                    ' and may only change at initialize. This code assumes a tag length of 7 implied by the use
                    ' of 7 in Marker: Normal:
                    ' If processing a change in this portion of the code also make sure that the initialization has not 
                    ' changed.

                    ' Sort out the problems associated with a marker being turned off
                    If gridMeasure.MarkerState(idx) = Markers.MkrStates.NOT_A_MARKER Then
                        tvResults.Nodes(1).Nodes(idx).Text = tvResults.Nodes(1).Nodes(idx).Tag.ToString & ": Off"
                        tvResults.Nodes(1).Nodes(idx).Nodes(0).Text = tvResults.Nodes(1).Nodes(idx).Nodes(0).Tag.ToString
                        tvResults.Nodes(1).Nodes(idx).Nodes(1).Text = tvResults.Nodes(1).Nodes(idx).Nodes(1).Tag.ToString
                        tvResults.Nodes(1).Nodes(idx).Nodes(2).Text = tvResults.Nodes(1).Nodes(idx).Nodes(2).Tag.ToString

                        ' Sorting out the problem associated with a marker being outside of the display range. If a marker is out of the current 
                        ' gridPanorama display range then we do not want to display its state in gridMeasure
                    ElseIf Not (gridMeasure.MarkerIsVisible(idx)) Then
                        tvResults.Nodes(1).Nodes(idx).Text = tvResults.Nodes(1).Nodes(idx).Tag.ToString & ": Not visible"
                        tvResults.Nodes(1).Nodes(idx).Nodes(0).Text = tvResults.Nodes(1).Nodes(idx).Nodes(0).Tag.ToString
                        tvResults.Nodes(1).Nodes(idx).Nodes(1).Text = tvResults.Nodes(1).Nodes(idx).Nodes(1).Tag.ToString
                        tvResults.Nodes(1).Nodes(idx).Nodes(2).Text = tvResults.Nodes(1).Nodes(idx).Nodes(2).Tag.ToString

                    ElseIf gridMeasure.MarkerState(idx) = Markers.MkrStates.NORMAL Then
                        Dim pt1 As PointF
                        pt1 = gridMeasure.MkrPos(idx)

                        ' An expanded node shows only the marker state in its header. A collapsed
                        ' node shows the reading in the header so it can be seen without
                        ' expanding.
                        If tvResults.Nodes(1).Nodes(idx).IsExpanded Then
                            tvResults.Nodes(1).Nodes(idx).Text = tvResults.Nodes(1).Nodes(idx).Tag.ToString & ": Normal"
                        Else
                            ' this is needed here so that the user can get a view of the measurement without expanding the node
                            tvResults.Nodes(1).Nodes(idx).Text = tvResults.Nodes(1).Nodes(idx).Tag.ToString.Substring(7) & ": " & String.Format("{0,8:F3} dBm : ", pt1.Y) & IIf(pt1.X < 100000, String.Format("{0,10:F3} usec", pt1.X), String.Format("{0,10:F3} msec", pt1.X / 1000))
                        End If

                        ' X is in usec and is shown in msec from 100000 up. Example: 250000 shows
                        ' as 250.000 msec.
                        tvResults.Nodes(1).Nodes(idx).Nodes(0).Text = tvResults.Nodes(1).Nodes(idx).Nodes(0).Tag.ToString & String.Format("{0,8:F3} dBm : ", pt1.Y) & IIf(pt1.X < 100000, String.Format("{0,10:F3} usec", pt1.X), String.Format("{0,10:F3} msec", pt1.X / 1000))
                        tvResults.Nodes(1).Nodes(idx).Nodes(1).Text = tvResults.Nodes(1).Nodes(idx).Nodes(1).Tag.ToString & "Off"
                        tvResults.Nodes(1).Nodes(idx).Nodes(2).Text = tvResults.Nodes(1).Nodes(idx).Nodes(2).Tag.ToString & "Off"
                    ElseIf gridMeasure.MarkerState(idx) = Markers.MkrStates.DLTA Then
                        Dim pt1 As PointF

                        pt1 = gridMeasure.MkrPos(idx)

                        If tvResults.Nodes(1).Nodes(idx).IsExpanded Then
                            tvResults.Nodes(1).Nodes(idx).Text = tvResults.Nodes(1).Nodes(idx).Tag.ToString & ": Delta"
                        Else
                            ' this is if the user has not chosen to expand the node
                            pt1 = gridMeasure.DltaMkrRelPos(idx)

                            ' X is in usec, so 1 / X * 1000 gives kHz. Example: 200 usec gives
                            ' 5.000 kHz. In Double arithmetic an X of zero gives Infinity instead
                            ' of throwing.
                            tvResults.Nodes(1).Nodes(idx).Text = tvResults.Nodes(1).Nodes(idx).Tag.ToString.Substring(7) & ": " & String.Format("{0,8:F3} dB : ", pt1.Y) & IIf(pt1.X < 100000, String.Format("{0,10:F3} usec", pt1.X), String.Format("{0,10:F3} msec", pt1.X / 1000)) & String.Format(" ({0:F3} kHz)", 1 / pt1.X * 1000)
                            ' Puts pt1 back to the absolute marker position, so the next line
                            ' shows MkrPos whether the node is expanded or not.
                            pt1 = gridMeasure.MkrPos(idx)
                        End If
                        tvResults.Nodes(1).Nodes(idx).Nodes(0).Text = tvResults.Nodes(1).Nodes(idx).Nodes(0).Tag.ToString & String.Format("{0,8:F3} dBm : ", pt1.Y) & IIf(pt1.X < 100000, String.Format("{0,10:F3} usec", pt1.X), String.Format("{0,10:F3} msec", pt1.X / 1000))

                        pt1 = gridMeasure.DltaMkrRelPos(idx)
                        tvResults.Nodes(1).Nodes(idx).Nodes(1).Text = tvResults.Nodes(1).Nodes(idx).Nodes(1).Tag.ToString & String.Format("{0,8:F3} dB : ", pt1.Y) & IIf(pt1.X < 100000, String.Format("{0,10:F3} usec", pt1.X), String.Format("{0,10:F3} msec", pt1.X / 1000)) & String.Format(" ({0:F3} kHz)", 1 / pt1.X * 1000)

                        pt1 = gridMeasure.DltaMkrAbsPos(idx)
                        tvResults.Nodes(1).Nodes(idx).Nodes(2).Text = tvResults.Nodes(1).Nodes(idx).Nodes(2).Tag.ToString & String.Format("{0,8:F3} dBm : ", pt1.Y) & IIf(pt1.X < 100000, String.Format("{0,10:F3} usec", pt1.X), String.Format("{0,10:F3} msec", pt1.X / 1000))
                    End If

                    ' Sort out the problems associated with changing the active marker
                    If m_idxActiveMarker - 1 = idx Then
                        ' Set the currently displayed value to the active marker
                        If gridMeasure.MarkerState(m_idxActiveMarker - 1) = Markers.MkrStates.NORMAL Then
                            gridMeasure.NotationText(0, 1) = tvResults.Nodes(1).Nodes(idx).Nodes(0).Text
                        ElseIf gridMeasure.MarkerState(m_idxActiveMarker - 1) = Markers.MkrStates.DLTA Then
                            gridMeasure.NotationText(0, 1) = tvResults.Nodes(1).Nodes(idx).Nodes(1).Text
                        End If
                    End If
                Next

                ' Display the Gate measurement information assumes no gates have been set 
                ' i.e. three lines long for each gate = the base measurement, 
                ' the start and length measurement of the stage, Frequency, Period
                Dim IdxG As Integer

                ' Gates 0 to 4 are the five child nodes under Nodes(2). Child 0 holds the reading,
                ' child 1 the start and child 2 the end.
                For IdxG = FIRST_GATE_IDX To LAST_GATE_IDX
                    Dim Measx As Double = 0.0
                    Dim aMeas As MEAS = MEAS.OFF
                    ' Sort out the problems associated with a gate being turned off
                    If gridMeasure.GateState(IdxG) = Gates.GATE_STATES.NOT_A_GATE Then
                        tvResults.Nodes(2).Nodes(IdxG).Text = tvResults.Nodes(2).Nodes(IdxG).Tag.ToString & ": Off"
                        tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString
                        tvResults.Nodes(2).Nodes(IdxG).Nodes(1).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(1).Tag.ToString
                        tvResults.Nodes(2).Nodes(IdxG).Nodes(2).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(2).Tag.ToString
                    ElseIf Not (gridMeasure.GateIsVisible(IdxG)) Then
                        tvResults.Nodes(2).Nodes(IdxG).Text = tvResults.Nodes(2).Nodes(IdxG).Tag.ToString & ": Not visible"
                        tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString
                        tvResults.Nodes(2).Nodes(IdxG).Nodes(1).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(1).Tag.ToString
                        tvResults.Nodes(2).Nodes(IdxG).Nodes(2).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(2).Tag.ToString

                    Else
                        ' GetGateMeasurement takes a 1-based gate number, unlike GateState and
                        ' SidePos.
                        GetGateMeasurement((IdxG + 1), Measx, aMeas)

                        ' Set up the positions depending on the order of the Gates. All gates must be in sequence.

                        Dim low, high As Object
                        low = gridMeasure.SidePos(IdxG, CGrid.GPCartGrid.GateSide.LEFT)
                        high = gridMeasure.SidePos(IdxG, CGrid.GPCartGrid.GateSide.RIGHT)
                        ' The swap makes the start node always show the earlier edge, whichever
                        ' way round the gate sides were dragged.
                        If low > high Then
                            Dim temp As Double
                            temp = low
                            low = high
                            high = temp
                        End If

                        If Me.tvResults.Nodes(2).Nodes(IdxG).IsExpanded Then
                            tvResults.Nodes(2).Nodes(IdxG).Text = tvResults.Nodes(2).Nodes(IdxG).Tag.ToString & ": " & gateMeas(aMeas)
                        End If

                        tvResults.Nodes(2).Nodes(IdxG).Nodes(1).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(1).Tag.ToString & IIf(low < 100000, String.Format("{0,10:F3} usec", low), String.Format("{0,10:F3} msec", low / 1000))
                        tvResults.Nodes(2).Nodes(IdxG).Nodes(2).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(2).Tag.ToString & IIf(high < 100000, String.Format("{0,10:F3} usec", high), String.Format("{0,10:F3} msec", high / 1000))
                        ' A NaN or infinite result shows as "--.--" instead of a formatted number.
                        If Double.IsNaN(Measx) Or Double.IsInfinity(Measx) Then
                            tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & " --.--"
                        Else
                            Select Case aMeas

                                Case MEAS.OFF
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & "not set"
                                    ' Find out the Rise Time qty and Fall Time qty. Will we only have on a Pulsed Gate then?

                                Case MEAS.RISE_TIME
                                    ' Measx is in usec and shows as nsec below 1 and as msec from
                                    ' 1000 up. Example: 0.25 shows as 250.000 nsec.
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = IIf(Measx < 1, String.Format("{0,8:F3} nsec", Measx * 1000), IIf(Measx < 1000, String.Format("{0,8:F3} usec", Measx), String.Format("{0,10:F3} msec", Measx / 1000)))

                                Case MEAS.FALL_TIME
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = IIf(Measx < 1, String.Format("{0,8:F3} nsec", Measx * 1000), IIf(Measx < 1000, String.Format("{0,8:F3} usec", Measx), String.Format("{0,10:F3} msec", Measx / 1000)))

                                Case MEAS.PULSE_WIDTH
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & IIf(Measx < 100000, String.Format("{0,8:F3} usec", Measx), String.Format("{0,10:F3} msec", Measx / 1000))

                                Case MEAS.PRT
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & IIf(Measx < 100000, String.Format("{0,8:F3} usec", Measx), String.Format("{0,10:F3} msec", Measx / 1000))

                                Case MEAS.FREQ
                                    ' Values below 100 show in Hz; higher ones show in kHz.
                                    ' Example: 2500 shows as 2.500 kHz.
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & IIf(Measx < 100, String.Format("{0,8:F3} Hz", Measx), String.Format("{0,10:F3} kHz", Measx / 1000))

                                Case MEAS.CF
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & (String.Format("{0,8:F3} dB", Measx))

                                Case MEAS.PLSPWR
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & (String.Format("{0,8:F3} dBm", Measx))

                                Case MEAS.PKPWR
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & (String.Format("{0,8:F3} dBm", Measx))

                                Case MEAS.DROOP
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & (String.Format("{0,8:F3} dB", Measx))

                                Case MEAS.AVGPWR
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & (String.Format("{0,8:F3} dBm", Measx))

                                Case MEAS.DUTYCYCLE
                                    ' Measx is a fraction and is shown as a percentage.
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & (String.Format("{0,8:F3} %", Measx * 100))

                                Case MEAS.OVERSHOOT
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & (String.Format("{0,8:F3} dB", Measx))

                                Case MEAS.INVALID
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & ("  INVALID MEAS")

                                Case MEAS.NOT_SET
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & ("  Not Set")

                                Case MEAS.REALLY_OFF
                                    tvResults.Nodes(2).Nodes(IdxG).Text = tvResults.Nodes(2).Nodes(IdxG).Tag.ToString & ": Off"
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(1).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(1).Tag.ToString
                                    tvResults.Nodes(2).Nodes(IdxG).Nodes(2).Text = tvResults.Nodes(2).Nodes(IdxG).Nodes(2).Tag.ToString

                                Case MEAS.POWER_SET
                                    Dim tmpS As String
                                    Dim aPk As Object = 0.0
                                    Dim aPls As Object = 0.0
                                    Dim aCf As Double = 0.0
                                    Dim olbl As System.Windows.Forms.ToolStripTextBox

                                    ' IdxG runs from 0 to 4, so IdxG + 1 is always 1 to 5 and
                                    ' every value sets olbl.
                                    Select Case IdxG + 1
                                        Case 1
                                            olbl = Me.measA
                                        Case 2
                                            olbl = Me.measB
                                        Case 3
                                            olbl = Me.measC
                                        Case 4
                                            olbl = Me.measD
                                        Case 5
                                            olbl = Me.measE
                                    End Select

                                    ' The toolbar box tag is switched to each single measurement
                                    ' before its call and set back to POWER_SET afterwards. The
                                    ' box therefore ends the tick holding the combined type.
                                    olbl.Tag = MEAS.PKPWR
                                    GetGateMeasurement((IdxG + 1), aPk, MEAS.PKPWR)
                                    olbl.Tag = MEAS.PLSPWR
                                    GetGateMeasurement((IdxG + 1), aPls, MEAS.PLSPWR)
                                    olbl.Tag = MEAS.CF
                                    GetGateMeasurement((IdxG + 1), aCf, MEAS.CF)
                                    olbl.Tag = MEAS.POWER_SET

                                    ' Order is pulse power, peak power, then crest factor.
                                    tmpS = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & _
                                           IIf(Double.IsNaN(aPls) Or Double.IsInfinity(aPls), "--.--, ", String.Format("{0,8:F3}dBm,", aPls)) & _
                                           IIf(Double.IsNaN(aPk) Or Double.IsInfinity(aPk), "--.--, ", String.Format("{0,8:F3}dBm,", aPk)) & _
                                           IIf(Double.IsNaN(aCf) Or Double.IsInfinity(aCf), "--.--, ", String.Format("{0,8:F3}db", aCf))

                                    ' The node text is only assigned when the string has changed,
                                    ' so an unchanged reading does not rewrite the node on every
                                    ' tick.
                                    If tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text <> tmpS Then tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tmpS

                                Case MEAS.TIME_FREQ_SET
                                    Dim tmpS As String
                                    Dim aw As Object = 0.0
                                    Dim apr As Object = 0.0
                                    Dim Frd As Double = 0.0
                                    Dim olbl As System.Windows.Forms.ToolStripTextBox
                                    Select Case IdxG + 1
                                        Case 1
                                            olbl = Me.measA
                                        Case 2
                                            olbl = Me.measB
                                        Case 3
                                            olbl = Me.measC
                                        Case 4
                                            olbl = Me.measD
                                        Case 5
                                            olbl = Me.measE
                                    End Select
                                    ' Same tag switching as the power set, ending on
                                    ' TIME_FREQ_SET.
                                    olbl.Tag = MEAS.PULSE_WIDTH
                                    GetGateMeasurement((IdxG + 1), aw, MEAS.PULSE_WIDTH)
                                    olbl.Tag = MEAS.PRT
                                    GetGateMeasurement((IdxG + 1), apr, MEAS.PRT)
                                    olbl.Tag = MEAS.FREQ
                                    GetGateMeasurement((IdxG + 1), Frd, MEAS.FREQ)
                                    olbl.Tag = MEAS.TIME_FREQ_SET


                                    ' Order is pulse width, PRT, then frequency; frequency is
                                    ' divided by 1000 for kHz.
                                    tmpS = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & _
                                           IIf(Double.IsNaN(aw) Or Double.IsInfinity(aw), "--.--, ", String.Format("{0:F3} usec,", aw)) & _
                                           IIf(Double.IsNaN(apr) Or Double.IsInfinity(apr), "--.--, ", String.Format("{0:F3} usec,", apr)) & _
                                           IIf(Double.IsNaN(Frd) Or Double.IsInfinity(Frd), "--.--, ", String.Format("{0:F3} kHz", Frd / 1000))

                                    ' The node text is only assigned when the string has changed.
                                    If tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text <> tmpS Then tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tmpS

                                Case MEAS.MIXED_SET
                                    Dim tmpS As String
                                    Dim aPk As Object = 0.0
                                    Dim aCf As Object = 0.0
                                    Dim aw As Object = 0.0
                                    Dim Frd As Double = 0.0

                                    Dim olbl As System.Windows.Forms.ToolStripTextBox
                                    Select Case IdxG + 1
                                        Case 1
                                            olbl = Me.measA
                                        Case 2
                                            olbl = Me.measB
                                        Case 3
                                            olbl = Me.measC
                                        Case 4
                                            olbl = Me.measD
                                        Case 5
                                            olbl = Me.measE
                                    End Select

                                    ' Same tag switching as the power set, ending on MIXED_SET.
                                    olbl.Tag = MEAS.PKPWR
                                    GetGateMeasurement((IdxG + 1), aPk, MEAS.PKPWR)
                                    olbl.Tag = MEAS.CF
                                    GetGateMeasurement((IdxG + 1), aCf, MEAS.CF)
                                    olbl.Tag = MEAS.PULSE_WIDTH
                                    GetGateMeasurement((IdxG + 1), aw, MEAS.PULSE_WIDTH)
                                    olbl.Tag = MEAS.FREQ
                                    GetGateMeasurement((IdxG + 1), Frd, MEAS.FREQ)
                                    olbl.Tag = MEAS.MIXED_SET

                                    tmpS = tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Tag.ToString & _
                                               IIf(Double.IsNaN(aPk) Or Double.IsInfinity(aPk), "--.--, ", String.Format("{0:F3} dBm,", aPk)) & _
                                               IIf(Double.IsNaN(aCf) Or Double.IsInfinity(aCf), "--.--, ", String.Format("{0:F3} dB,", aCf)) & _
                                               IIf(Double.IsNaN(aw) Or Double.IsInfinity(aw), "--.--, ", String.Format("{0:F3} usec,", aw)) & _
                                               IIf(Double.IsNaN(Frd) Or Double.IsInfinity(Frd), "--.--, ", String.Format("{0:F3} kHz", Frd / 1000))

                                    ' The node text is only assigned when the string has changed.
                                    If tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text <> tmpS Then tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text = tmpS
                            End Select
                        End If
                        If Not tvResults.Nodes(2).Nodes(IdxG).IsExpanded Then
                            '     Not Expanded so we have to see something in the Gate line. Measx contains the calculated gate value
                            '     and the aMeas contains the measurement type that corresponds to the value.
                            tvResults.Nodes(2).Nodes(IdxG).Text = tvResults.Nodes(2).Nodes(IdxG).Tag.ToString.Substring(5) & ": " & gateMeas(aMeas) & ": " & Trim(tvResults.Nodes(2).Nodes(IdxG).Nodes(0).Text)
                        End If
                    End If
                Next IdxG

            ElseIf (((lastEventStamp <> m_copyOfStateIn.Stamp) Or makeOneSweep) And (Not m_copyOfStateIn.Success)) And _
                   (m_copyOfStateIn.TrgSrc = DLL_Ifc.TRIGGER_SOURCE.EXTERNAL) Then

                ' A new stamp or a forced sweep with no data, on an external trigger, shows the
                ' trigger error.
                ShowTriggerError = True

                ' The flag is forced on here, so a failed capture always resends the sweep time.
                ChangeSweepTime = True
                If ChangeSweepTime Then         ' This test will happen in case the user is changing code and has never reset
                    SetSweepTime()
                    ChangeSweepTime = False
                    setSystemSweepTime = False
                End If

                ' Check if we want to make another measurement when no measurement succeeded in getting data. 
                ' The flag - contSweep tells us what to do

                If contSweep Then
                    m_measTrg.Set()
                    ClearResetAverages()
                ElseIf makeOneSweep Then
                    makeOneSweep = False
                    m_measTrg.Set()
                    ClearResetAverages()
                Else
                    ' Do not trigger sweep - this is single sweep mode
                End If

                ClearResetAverages()

                ' Force the next paint

                ' Show the empty the trace on return to the next timer tick - this function only shows the minimum, maximum and average of the data painted
                ' and needs to be reset on a trace that paints no data - the graph is erased
                ' if the measurement repeats
                If contSweep Then
                    ' The single-sweep timer is stopped in both modes. Only continuous mode resets
                    ' SingleSweepUpdates.
                    tmrSingleSweep.Enabled = False
                    SingleSweepUpdates = 0
                    m_measTrg.Set()        ' Fire the trigger again - in silent mode
                Else
                    tmrSingleSweep.Enabled = False
                    If makeOneSweep Then
                        makeOneSweep = False
                        m_measTrg.Set()     ' Fire the trigger again - in silent mode
                    End If
                End If
                ' Repaints so that the cleared averages show on screen.
                PaintTheTrace()
            ElseIf (((lastEventStamp <> m_copyOfStateIn.Stamp) Or makeOneSweep) And (Not m_copyOfStateIn.Success)) And _
                   (m_copyOfStateIn.TrgSrc = DLL_Ifc.TRIGGER_SOURCE.INTERNAL) Then

                ' Same handling as the external-trigger failure, for the internal trigger source.
                ShowTriggerError = True

                ' The flag is forced on here, so a failed capture always resends the sweep time.
                ChangeSweepTime = True
                If ChangeSweepTime Then         ' This test will happen in case the user is changing code and has never reset
                    SetSweepTime()
                    ChangeSweepTime = False
                    setSystemSweepTime = False
                End If

                ' Check if we want to make another measurement when no measurement succeeded in getting data. 
                ' The flag - contSweep tells us what to do

                If contSweep Then
                    m_measTrg.Set()
                    ClearResetAverages()
                ElseIf makeOneSweep Then
                    makeOneSweep = False
                    m_measTrg.Set()
                    ClearResetAverages()
                Else
                    ' Do not trigger sweep - this is single sweep mode
                End If

                ClearResetAverages()

                ' Force the next paint

                ' Show the empty the trace on return to the next timer tick - this function only shows the minimum, maximum and average of the data painted
                ' and needs to be reset on a trace that paints no data - the graph is erased
                ' if the measurement repeats
                If contSweep Then
                    ' The single-sweep timer is stopped in both modes. Only continuous mode resets
                    ' SingleSweepUpdates.
                    tmrSingleSweep.Enabled = False
                    SingleSweepUpdates = 0
                    m_measTrg.Set()        ' Fire the trigger again - in silent mode
                Else
                    tmrSingleSweep.Enabled = False
                    If makeOneSweep Then
                        makeOneSweep = False
                        m_measTrg.Set()     ' Fire the trigger again - in silent mode
                    End If
                End If
                ' Repaints so that the cleared averages show on screen.
                PaintTheTrace()
            Else
                ' Reset show the trigger error flag
                ShowTriggerError = True

                ' Check the sweep time on the incoming data to see if it is the same as selected
                If ChangeSweepTime Then         ' This test will happen in case the user is changing code and has never reset
                    ' Reached when the stamp is unchanged and no sweep was forced, or on a failure
                    ' with some other trigger source. A pending sweep-time change is still applied
                    ' here.
                    SetSweepTime()
                    ChangeSweepTime = False
                    setSystemSweepTime = False
                End If

                ' Check if we want to make another measurement when no measurement succeeded in getting data. 

                If contSweep Then
                    ' Continuous mode re-arms here even though no new capture arrived.
                    m_measTrg.Set()
                    ClearResetAverages()
                ElseIf makeOneSweep Then
                    makeOneSweep = False
                    m_measTrg.Set()
                    ClearResetAverages()
                Else
                    ' Do not trigger sweep - this is single sweep mode
                End If

                ClearResetAverages()       ' In a no repeat trace this function will display the empty the trace on the first call after a timeout -- assuming 10 secs has passed both the maximum, minimum and average
                ' display will be blanked out. In normal operation this function resets the call count on the first tick.

                ' Force the next paint

                ' Show the empty the trace on return to the next timer tick - this function only shows the minimum, maximum and average of the data painted
                ' and needs to be reset on a trace that paints no data - the graph is erased
                ' if the measurement repeats

                If contSweep Then
                    ' The single-sweep timer is stopped in both modes. Only continuous mode resets
                    ' SingleSweepUpdates.
                    tmrSingleSweep.Enabled = False
                    SingleSweepUpdates = 0
                    m_measTrg.Set()        ' Fire the trigger again - in silent mode
                Else
                    tmrSingleSweep.Enabled = False
                    If makeOneSweep Then
                        makeOneSweep = False
                        m_measTrg.Set()     ' Fire the trigger again - in silent mode
                    End If
                End If
            End If
            ' Cleared on every path that reaches here, before the mutex is released.
            paintingTrace = False

            ' Released on the same UI thread that acquired the mutex at the top of the tick.
            gblSysMeasMtx.ReleaseMutex()    ' Give up the system mutex
            Catch
                ' An exception anywhere in the tick gives the mutex back before it goes on.
                gblSysMeasMtx.ReleaseMutex()
                Throw
            End Try
        End If

    End Sub


End Class
