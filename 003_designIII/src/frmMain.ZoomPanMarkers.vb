' Handles the zoom, pan, marker and gate commands for the main form's trace views. A span choice
' or marker-centre command moves the window subTraceStart..subTraceStop over the pts sample
' record. The span handler draws that window as a highlight on gridPanorama, and both rebuild the
' sub-trace shown on gridMeasure and repaint. Peak commands read the active marker's position from
' gridMeasure, choose a peak from one of its peak lists, and write the result to both gridMeasure
' and gridPanorama so the grids stay in step. Handlers that move the window stop tmrMeas and
' tmrSingleSweep first and restore them afterwards. Marker and gate numbers are 1-based in menus,
' m_idxActiveMarker and m_idxActiveGate, but 0-based in every grid call.
Imports System.Threading
Imports System.Runtime.InteropServices


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "TOP level code stuff"


#End Region

#Region "Trace Display"


#End Region  ' Trace Display

#Region "Trace Zoom"

    ''' <summary>
    ''' Zooms to a fixed fraction of the whole record while keeping the current window's centre,
    ''' then clamps the window to the record and marks it on the panorama. Example with 1000 samples
    ''' (UBound 999), the full window 0..999 and a Tag of 10: smt becomes 500, newSpan is 100, and
    ''' the window becomes 450..550.
    ''' </summary>
    Private Sub mnuSpan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSpan1.Click, mnuSpan2.Click, mnuSpan5.Click, mnuSpan10.Click, mnuSpan15.Click, mnuSpan20.Click, mnuSpan25.Click, mnuSpan30.Click, _
            ToolStripMenuItem29.Click, ToolStripMenuItem30.Click, ToolStripMenuItem31.Click, ToolStripMenuItem32.Click, ToolStripMenuItem33.Click, ToolStripMenuItem34.Click, ToolStripMenuItem35.Click, ToolStripMenuItem36.Click

        ' Centre sample of the current window; the Double result is rounded on assignment, so
        ' 499.5 becomes 500.
        Dim smt As Long
        Dim rect As New RectangleF

        smt = subTraceStart + ((subTraceStop - subTraceStart) / 2)

        ' Tag holds the span as a percent of the full record. Reading it from the untyped sender
        ' is late-bound.
        Dim dwnSpanPct As Double = CType(sender.Tag, Double) / 100
        ' Uses the record length (UBound + 1), whereas the start below uses UBound, so the two can
        ' differ by a fraction of a sample before rounding.
        Dim newSpan As Long = CType((UBound(pts) + 1) * dwnSpanPct, Long)

        Dim rewindNeeded As Boolean


        '  If the measurement is in progress, halt it in preparation for manipulation of the measured data record
        rewindNeeded = tmrMeas.Enabled
        ' Both timers are stopped so neither tick runs while the window bounds are rewritten.
        ' Their state is restored at the end of the handler.
        tmrMeas.Enabled = False
        tmrSingleSweep.Enabled = False


        Dim h, w As Double
        Dim X_pos As Double
        Dim Y_pos As Double

        ' A window that would run past the last sample is centred just far enough in.
        If smt + newSpan * 0.5 > UBound(pts) Then smt = CType(UBound(pts) - newSpan * 0.5, Long)

        ' Starts half a span to the left of the centre. In the example, 500 - 999 * 0.1 * 0.5 =
        ' 450.05, which becomes 450.
        subTraceStart = CType(smt - (UBound(pts) * dwnSpanPct * 0.5), Integer)
        subTraceStop = subTraceStart + newSpan

        '  Add condition for if subtracestart < 0
        If subTraceStart < 0 Then
            ' Moves the stop by the same amount the start is raised, so the width is kept. A
            ' window of -20..80 becomes 0..100.
            subTraceStop = subTraceStop - subTraceStart
            subTraceStart = 0
        End If
        ' One that would end past the last sample is shifted left in the same way.
        ClampSubTrace()

        ' The highlight is laid out in panorama pixels: its width is the span fraction of the grid
        ' width, and its left edge is offset in proportion to subTraceStart / UBound. With a grid
        ' 800 px wide at x = 40, a 0.1 span and a start of 450 of 999, w = 80 and X ≈ 400.4.
        w = gridPanorama.GridDisplayCoordinatesPxl.Size.Width * dwnSpanPct
        X_pos = gridPanorama.GridDisplayCoordinatesPxl.Location.X + subTraceStart / UBound(pts) * gridPanorama.GridDisplayCoordinatesPxl.Size.Width
        Y_pos = gridPanorama.GridDisplayCoordinatesPxl.Top
        h = gridPanorama.GridDisplayCoordinatesPxl.Height

        rect.Width = w
        rect.X = X_pos
        rect.Y = Y_pos
        rect.Height = h

        gridPanorama.SetHighlightedRectangle(True, rect)

        ' The sub-trace is rebuilt from the new bounds before any repaint, so the paint uses the
        ' new window.
        CreateSubTrace()
        paintingTrace = False
        If Not contSweep Then
            PaintTheTrace()
        End If

        ' tmrMeas resumes only if it was running before. tmrSingleSweep is set to the opposite, so
        ' after this handler exactly one of the two timers is enabled.
        tmrMeas.Enabled = rewindNeeded
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled
    End Sub

    Private Sub tsmiGridOff_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiGridOff.Click
        SetGridOnOff()
    End Sub

    ''' <summary>
    ''' Cycles the pointer mode from highlight to markers, markers to gates, and gates back to
    ''' highlight, based on which mode item is checked. If none is checked, nothing changes.
    ''' </summary>
    Private Sub tsmiPtrSelect_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        If (mnuHiLite.Checked) Then
            SetPointerMode(PTR_MODE.MARKERS)
        ElseIf (mnuMkrs.Checked) Then
            SetPointerMode(PTR_MODE.GATES)
        ElseIf (mnuGates.Checked) Then
            SetPointerMode(PTR_MODE.HI_LITE)
        End If

    End Sub

    ''' <summary>
    ''' Picks the mode by comparing the sender's identity with each menu item. When markers or gates
    ''' are chosen with none active, the first one is switched on so the mode has something to act
    ''' on.
    ''' </summary>
    Private Sub mnuPointerMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHiLite.Click, mnuMkrs.Click, mnuGates.Click
        Dim mnu As DevComponents.DotNetBar.ButtonItem = DirectCast(sender, DevComponents.DotNetBar.ButtonItem)

        If ((mnu Is mnuHiLite) = True) Then
            SetPointerMode(PTR_MODE.HI_LITE)
        ElseIf ((mnu Is mnuMkrs) = True) Then
            SetPointerMode(PTR_MODE.MARKERS)
            If (m_idxActiveMarker = INVALID_MKR_IDX) Then
                mnuMkr1Nml.PerformClick()
            End If
        ElseIf ((mnu Is mnuGates) = True) Then
            SetPointerMode(PTR_MODE.GATES)
            If (m_idxActiveGate = INVALID_GAT_IDX) Then
                ' Gate A is lit on the menu and gate 1 is opened, making it the active gate.
                SetGateButtonOn(mnuGateA)
                TurnGateOn(1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the size dialog without blocking, giving it a reference back to this form.
    ''' </summary>
    Private Sub WindowSize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim dlg As New dlgSize
        dlg._frmMain = Me
        dlg.Show()
    End Sub


    Private Sub btnZoomIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnZoomIn.Click, tsBtnZoomIn.Click
        Zoom(ZOOM_DIR.ZOOM_IN)
    End Sub

    Private Sub btnZoomOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnZoomOut.Click, ToolStripButton9.Click
        Zoom(ZOOM_DIR.ZOOM_OUT)
    End Sub



    ''' <summary>
    ''' Panning repeats for as long as a pan button is held. The first step happens right away and
    ''' tmrNudge repeats it in the direction stored in nudgeDir. The global measurement mutex is
    ''' taken once per press.
    ''' </summary>
    Private Sub btnPan_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnPanLeft.MouseDown, btnPanRight.MouseDown
        Dim dbi As DevComponents.DotNetBar.ButtonItem = DirectCast(sender, DevComponents.DotNetBar.ButtonItem)
        If (m_hasMeasMutex = False) Then
            ' Waits up to 2000 ms. On a timeout the flag stays False, so MouseUp will not release
            ' a mutex this form does not hold.
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000, False)
        End If

        ' The button's Tag gives the pan direction and step passed to Pan.
        Pan(CType(dbi.Tag, Long))
        nudgeDir = CType(dbi.Tag, Long)
        tmrNudge.Enabled = True
    End Sub

    ''' <summary>
    ''' Stops the repeat and releases the mutex only if it was acquired. Both handlers run on the UI
    ''' thread, which a Mutex requires, since only the owning thread may release it.
    ''' </summary>
    Private Sub btnPan_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnPanLeft.MouseUp, btnPanRight.MouseUp
        tmrNudge.Enabled = False
        nudgeDir = 0
        If (m_hasMeasMutex = True) Then
            gblSysMeasMtx.ReleaseMutex()
            m_hasMeasMutex = False
        End If
    End Sub


    ''' <summary>
    ''' Repeats the held pan direction and repaints. MouseUp disables the timer before it zeroes
    ''' nudgeDir.
    ''' </summary>
    Private Sub tmrNudge_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrNudge.Tick
        Pan(nudgeDir)
        PaintTheTrace()
    End Sub

    ''' <summary>
    ''' Makes marker idx (1 to 5) the active one. idx must be in that range; otherwise btn stays
    ''' Nothing and the Tag access fails. m_idxActiveMarker is taken from the button's Tag, so each
    ''' Tag must hold its 1-based marker number. The grid receives idx - 1.
    ''' </summary>
    Private Sub ActivateMarker(ByVal idx As Long)

        Dim btn As ToolStripDropDownButton
        ClearMnuMkrNText()
        Select Case idx
            Case 1
                btn = mnuMkr1
            Case 2
                btn = mnuMkr2
            Case 3
                btn = mnuMkr3
            Case 4
                btn = mnuMkr4
            Case 5
                btn = mnuMkr5
        End Select

        gridMeasure.ActiveMkr = idx - 1
        m_idxActiveMarker = CType(btn.Tag, Long)
        ' The indicator prefix on the button text is also what MarkerIsOn checks.
        btn.Text = ACTIVE_MKR_IND & btn.Tag.ToString()
        SetPointerMode(PTR_MODE.MARKERS)

    End Sub

    ''' <summary>
    ''' Removes the active indicator from marker idx, then hands activity to the lowest-numbered
    ''' marker that is still on. If none is on, m_idxActiveMarker keeps its previous value.
    ''' </summary>
    Private Sub InactivateMarker(ByVal idx As Long)

        Dim btn As ToolStripDropDownButton
        ClearMnuMkrNText()
        Select Case idx
            Case 1
                btn = mnuMkr1
            Case 2
                btn = mnuMkr2
            Case 3
                btn = mnuMkr3
            Case 4
                btn = mnuMkr4
            Case 5
                btn = mnuMkr5
        End Select

        btn.Text = btn.Tag.ToString()


        ' Stops at the first marker found on, so marker 1 has priority over marker 5.
        For i As Integer = 1 To MAX_MARKERS
            If (MarkerIsOn(i)) Then
                m_idxActiveMarker = i
                ActivateMarker(i)
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' A marker counts as on if its button text starts with the active indicator or its normal or
    ''' delta item is checked. Any idx outside 1 to 5 gives False.
    ''' </summary>
    Private Function MarkerIsOn(ByVal idx As Long) As Boolean
        Select Case idx
            Case 1
                ' Only the first character of the button text is compared with ACTIVE_MKR_IND.
                If Strings.Left(mnuMkr1.Text, 1) = ACTIVE_MKR_IND Then
                    Return (True)
                ElseIf (mnuMkr1Nml.Checked) Then
                    Return (True)
                ElseIf (mnuMkr1Dlt.Checked) Then
                    Return (True)
                End If
            Case 2
                If Strings.Left(mnuMkr2.Text, 1) = ACTIVE_MKR_IND Then
                    Return (True)
                ElseIf (mnuMkr2Nml.Checked) Then
                    Return (True)
                ElseIf (mnuMkr2Dlt.Checked) Then
                    Return (True)
                End If
            Case 3
                If Strings.Left(mnuMkr3.Text, 1) = ACTIVE_MKR_IND Then
                    Return (True)
                ElseIf (mnuMkr3Nml.Checked) Then
                    Return (True)
                ElseIf (mnuMkr3Dlt.Checked) Then
                    Return (True)
                End If
            Case 4
                If Strings.Left(mnuMkr4.Text, 1) = ACTIVE_MKR_IND Then
                    Return (True)
                ElseIf (mnuMkr4Nml.Checked) Then
                    Return (True)
                ElseIf (mnuMkr4Dlt.Checked) Then
                    Return (True)
                End If
            Case 5
                If Strings.Left(mnuMkr5.Text, 1) = ACTIVE_MKR_IND Then
                    Return (True)
                ElseIf (mnuMkr5Nml.Checked) Then
                    Return (True)
                ElseIf (mnuMkr5Dlt.Checked) Then
                    Return (True)
                End If
        End Select
        Return (False)
    End Function

    ''' <summary>
    ''' Reads the normal item's check for marker idx. An idx outside 1 to 5 reaches the end without
    ''' a Return and so yields the default, False.
    ''' </summary>
    Private Function MarkerIsNormal(ByVal idx As Long) As Boolean
        Select Case idx
            Case 1
                If (mnuMkr1Nml.Checked) Then
                    Return (True)
                Else
                    Return (False)
                End If
            Case 2
                If (mnuMkr2Nml.Checked) Then
                    Return (True)
                Else
                    Return (False)
                End If
            Case 3
                If (mnuMkr3Nml.Checked) Then
                    Return (True)
                Else
                    Return (False)
                End If
            Case 4
                If (mnuMkr4Nml.Checked) Then
                    Return (True)
                Else
                    Return (False)
                End If
            Case 5
                If (mnuMkr5Nml.Checked) Then
                    Return (True)
                Else
                    Return (False)
                End If
        End Select
    End Function

    ''' <summary>
    ''' Same as MarkerIsNormal, but for the delta item. Out-of-range idx also yields False.
    ''' </summary>
    Private Function MarkerIsDelta(ByVal idx As Long) As Boolean
        Select Case idx
            Case 1
                If (mnuMkr1Dlt.Checked) Then
                    Return (True)
                Else
                    Return (False)
                End If
            Case 2
                If (mnuMkr2Dlt.Checked) Then
                    Return (True)
                Else
                    Return (False)
                End If
            Case 3
                If (mnuMkr3Dlt.Checked) Then
                    Return (True)
                Else
                    Return (False)
                End If
            Case 4
                If (mnuMkr4Dlt.Checked) Then
                    Return (True)
                Else
                    Return (False)
                End If
            Case 5
                If (mnuMkr5Dlt.Checked) Then
                    Return (True)
                Else
                    Return (False)
                End If
        End Select
    End Function

    ''' <summary>
    ''' Moves the active marker to the first entry of AllPeaks. Unlike the other peak commands, this
    ''' one ignores thresholdstate. An empty list leaves the marker where it is.
    ''' </summary>
    Private Sub mnuMkr2Pk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMkr2Pk.Click, tsmiMkrHighest.Click

        If (m_idxActiveMarker = INVALID_MKR_IDX) Then
            Exit Sub
        End If

        Dim pks() As PointF
        pks = gridMeasure.AllPeaks()

        If (pks.Length > 0) Then

            ' The marker's state decides which position is written: a Location marker gets MkrPos
            ' and a Delta marker gets DltaMkrAbsPos. Both grids are written so the panorama shows
            ' the same marker. Any other state writes nothing but still refreshes.
            If (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Location) Then
                gridMeasure.MkrPos(m_idxActiveMarker - 1) = pks(0)
                gridPanorama.MkrPos(m_idxActiveMarker - 1) = pks(0)
            ElseIf (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Delta) Then
                gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(0)
                gridPanorama.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(0)
            End If
            UpdateHighlightAndActiveMarkerNotation()
            RefreshGrids()
        End If

    End Sub

    ''' <summary>
    ''' Moves the active marker to the first entry of the ascending peak list, filtered by threshold
    ''' when thresholdstate is set.
    ''' </summary>
    Private Sub mnuMkr2Min_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMkr2Min.Click, tsmiMkrLowest.Click

        If (m_idxActiveMarker = INVALID_MKR_IDX) Then
            Exit Sub
        End If

        Dim pks() As PointF

        If (thresholdstate) Then
            pks = gridMeasure.AllPeaksAscendingThreshold(threshold)
        Else
            pks = gridMeasure.AllPeaksAscending()
        End If

        If (pks.Length > 0) Then

            If (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Location) Then
                gridMeasure.MkrPos(m_idxActiveMarker - 1) = pks(0)
                gridPanorama.MkrPos(m_idxActiveMarker - 1) = pks(0)
            ElseIf (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Delta) Then
                gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(0)
                gridPanorama.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(0)
            End If
            UpdateHighlightAndActiveMarkerNotation()
            RefreshGrids()
        End If

    End Sub

    ''' <summary>
    ''' Finds the first peak in the ascending list whose Y is above the marker's. With the marker at
    ''' Y = -40 and peaks at -60, -45, -30, -20, it picks -30. If no peak is higher, nothing
    ''' changes. A marker in any state other than Location or Delta ends the handler early.
    ''' </summary>
    Private Sub mnuNxtPkHigher_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNxtPkHigher.Click, tsmiMkrNxtHighest.Click
        If (m_idxActiveMarker = INVALID_MKR_IDX) Then
            Exit Sub
        End If

        Dim pks() As PointF

        Dim curMrkPt As PointF

        If (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Location) Then
            curMrkPt = gridMeasure.MkrPos(m_idxActiveMarker - 1)
        ElseIf (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Delta) Then
            curMrkPt = gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1)
        Else
            Exit Sub
        End If


        If (thresholdstate) Then
            pks = gridMeasure.AllPeaksAscendingThreshold(threshold)
        Else
            pks = gridMeasure.AllPeaksAscending()
        End If

        If (pks.Length > 0) Then
            Dim idxPks As Long = -1
            For i As Long = 0 To UBound(pks)
                If (pks(i).Y > curMrkPt.Y) Then
                    idxPks = i
                    Exit For
                End If
            Next

            If (idxPks >= 0) Then

                If (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Location) Then
                    gridMeasure.MkrPos(m_idxActiveMarker - 1) = pks(idxPks)
                    gridPanorama.MkrPos(m_idxActiveMarker - 1) = pks(idxPks)
                ElseIf (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Delta) Then
                    gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(idxPks)
                    gridPanorama.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(idxPks)
                End If
                UpdateHighlightAndActiveMarkerNotation()
                RefreshGrids()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Walks AllPeaks, or its threshold variant, in the order returned and takes the first peak
    ''' with Y below the marker's. With peaks -20, -30, -45 and the marker at -30, it picks -45.
    ''' </summary>
    Private Sub mnuNxtPkLower_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNxtPkLower.Click, tsmiMkrNxtLowest.Click
        If (m_idxActiveMarker = INVALID_MKR_IDX) Then
            Exit Sub
        End If

        Dim pks() As PointF

        Dim curMrkPt As PointF

        If (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Location) Then
            curMrkPt = gridMeasure.MkrPos(m_idxActiveMarker - 1)
        ElseIf (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Delta) Then
            curMrkPt = gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1)
        Else
            Exit Sub
        End If

        If (thresholdstate = False) Then
            pks = gridMeasure.AllPeaks()
        Else
            pks = gridMeasure.AllPeaksThreshold(threshold)
        End If

        If (pks.Length > 0) Then
            Dim idxPks As Long = -1
            For i As Long = 0 To UBound(pks)
                If (pks(i).Y < curMrkPt.Y) Then
                    idxPks = i
                    Exit For
                End If
            Next

            If (idxPks >= 0) Then

                If (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Location) Then
                    gridMeasure.MkrPos(m_idxActiveMarker - 1) = pks(idxPks)
                    gridPanorama.MkrPos(m_idxActiveMarker - 1) = pks(idxPks)
                ElseIf (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Delta) Then
                    gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(idxPks)
                    gridPanorama.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(idxPks)
                End If
                UpdateHighlightAndActiveMarkerNotation()
                RefreshGrids()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Re-centres the window on the active marker while keeping its width. Example: a window
    ''' 450..550 with the marker at sub-trace index 70 gives record sample 520 and a new window
    ''' 470..570. If the new window would fall outside the record, the window is left unchanged.
    ''' </summary>
    Private Sub mnuMkr2Cntr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMkr2Cntr.Click, tsmiMrkrCntr.Click

        If (m_idxActiveMarker = INVALID_MKR_IDX) Then
            Exit Sub
        End If

        Dim samplesInView As Long
        Dim start As Long, stop_ As Long

        Dim rewindNeeded As Boolean
        rewindNeeded = tmrMeas.Enabled

        samplesInView = subTraceStop - subTraceStart

        tmrMeas.Enabled = False
        tmrSingleSweep.Enabled = False

        ' A window of zero width, or an inverted one, is left alone, but the timers are still
        ' restored.
        If (samplesInView > 0) Then

            Dim curMrkPt As PointF


            If (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Location) Then
                curMrkPt = gridMeasure.MkrPos(m_idxActiveMarker - 1)
            ElseIf (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Delta) Then
                curMrkPt = gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1)
            End If


            Dim i As Long
            ' Matches on exact equality of X, so the marker must sit on one of the trace's own X
            ' values. The index found is relative to the sub-trace, which is why subTraceStart is
            ' added below.
            For i = LBound(gridMeasure.Trace) To UBound(gridMeasure.Trace)
                If (curMrkPt.X = gridMeasure.Trace(i).X) Then
                    Exit For
                End If
            Next

            start = CType(i + subTraceStart - (samplesInView / 2), Long)
            stop_ = CType(i + subTraceStart + (samplesInView / 2), Long)

            ' The stop must be strictly below UBound(pts), so a window ending on the last sample
            ' is not accepted here.
            If ((start >= 0) And (stop_ < UBound(pts))) Then
                subTraceStart = CType(start, Integer)
                subTraceStop = CType(stop_, Integer)
                UpdateHighlightAndActiveMarkerNotation()
            End If
        End If
        tmrMeas.Enabled = rewindNeeded
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled

    End Sub

    ''' <summary>
    ''' Takes the first peak, in the order AllPeakTimeInverseSort returns them, whose X lies left of
    ''' the marker. With peaks at X 9, 6, 3 and the marker at 7, it picks 6.
    ''' </summary>
    Private Sub mnuMkrNearestPkLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMkrNearestPkLeft.Click, tsmiMkrNxtLeft.Click
        If (m_idxActiveMarker = INVALID_MKR_IDX) Then
            Exit Sub
        End If

        Dim pks() As PointF

        Dim curMrkPt As PointF

        If (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Location) Then
            curMrkPt = gridMeasure.MkrPos(m_idxActiveMarker - 1)
        ElseIf (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Delta) Then
            curMrkPt = gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1)
        Else
            Exit Sub
        End If

        If (thresholdstate) Then
            pks = gridMeasure.AllPeakTimeInverseSortThreshold(threshold)
        Else
            pks = gridMeasure.AllPeakTimeInverseSort()
        End If


        If (pks.Length > 0) Then
            Dim idxPks As Long = -1
            For i As Long = 0 To UBound(pks)
                If (curMrkPt.X > pks(i).X) Then
                    idxPks = i
                    Exit For
                End If
            Next

            If (idxPks >= 0) Then

                If (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Location) Then
                    gridMeasure.MkrPos(m_idxActiveMarker - 1) = pks(idxPks)
                    gridPanorama.MkrPos(m_idxActiveMarker - 1) = pks(idxPks)
                ElseIf (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Delta) Then
                    gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(idxPks)
                    gridPanorama.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(idxPks)
                End If
                UpdateHighlightAndActiveMarkerNotation()
                RefreshGrids()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes the first peak, in the order AllPeakTimeSort returns them, whose X lies right of the
    ''' marker. With peaks at X 3, 6, 9 and the marker at 7, it picks 9.
    ''' </summary>
    Private Sub mnuMkrNearestPkRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMkrNearestPkRight.Click, tsmiMkrNxtRight.Click
        If (m_idxActiveMarker = INVALID_MKR_IDX) Then
            Exit Sub
        End If

        Dim pks() As PointF

        Dim curMrkPt As PointF

        If (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Location) Then
            curMrkPt = gridMeasure.MkrPos(m_idxActiveMarker - 1)
        ElseIf (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Delta) Then
            curMrkPt = gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1)
        End If

        If (thresholdstate) Then
            pks = gridMeasure.AllPeakTimeSortThreshold(threshold)
        Else
            pks = gridMeasure.AllPeakTimeSort()
        End If


        If (pks.Length > 0) Then
            Dim idxPks As Long = -1
            For i As Long = 0 To UBound(pks)
                If (curMrkPt.X < pks(i).X) Then
                    idxPks = i
                    Exit For
                End If
            Next

            If (idxPks >= 0) Then

                If (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Location) Then
                    gridMeasure.MkrPos(m_idxActiveMarker - 1) = pks(idxPks)
                    gridPanorama.MkrPos(m_idxActiveMarker - 1) = pks(idxPks)
                ElseIf (gridMeasure.MarkerState(m_idxActiveMarker - 1) = CGrid.Markers.MkrStates.Delta) Then
                    gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(idxPks)
                    gridPanorama.DltaMkrAbsPos(m_idxActiveMarker - 1) = pks(idxPks)
                End If
                UpdateHighlightAndActiveMarkerNotation()
                RefreshGrids()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Redraws the panorama highlight for the current window in scaled units and rewrites the axis
    ''' labels on both grids. When no sweep is running, it also rebuilds and repaints the trace. The
    ''' rectangle spans the X values of the window's end samples and a height of 100 ending at
    ''' Current_Ref_Level, so a reference of 0 gives Y = -100.
    ''' </summary>
    Private Sub UpdateHighlightAndActiveMarkerNotation()
        Dim rect As New RectangleF

        rect.X = pts(subTraceStart).X
        rect.X = pts(subTraceStart).X
        rect.Width = pts(subTraceStop).X - pts(subTraceStart).X
        rect.Y = -100 + Current_Ref_Level
        rect.Height = 100

        ' A window covering the whole record hides the highlight instead of drawing it.
        If ((subTraceStart = 0) And (subTraceStop = UBound(pts))) Then
            gridPanorama.HighlightedScaledRect(False, rect)
        Else
            gridPanorama.HighlightedScaledRect(True, rect)
        End If

        ' Label cells are addressed by (row, column). The per-division label is shown only when
        ' there is more than one division.
        gridPanorama.NotationVisibility(2, 4) = (gridPanorama.VerticalDivisions > 1)
        gridPanorama.NotationPrefix(2, 4) = " "
        gridPanorama.NotationSuffix(2, 4) = " dB/Div"
        ' The values at index 0 and 2 of GridDefinitionTmAmp become the two end labels, rounded to
        ' three decimals.
        gridPanorama.NotationText(4, 1) = (System.Math.Round(gridPanorama.GridDefinitionTmAmp(0) * 1.0F, 3)).ToString()
        gridPanorama.NotationSuffix(4, 1) = " usec"
        gridPanorama.NotationText(4, 3) = (System.Math.Round(gridPanorama.GridDefinitionTmAmp(2) * 1.0F, 3)).ToString()
        gridPanorama.NotationSuffix(4, 3) = " usec"
        gridPanorama.NotationVisibility(4, 2) = (gridPanorama.HorizontalDivisions > 1)
        ' Per-division time is (index 2 - index 0) / HorizontalDivisions. For 0 and 10 with 10
        ' divisions, it reads "1 usec/Div".
        gridPanorama.NotationText(4, 2) = (System.Math.Round((CType(gridPanorama.GridDefinitionTmAmp(2) - gridPanorama.GridDefinitionTmAmp(0), Double) / (gridPanorama.HorizontalDivisions) * 1.0F), 3)).ToString()
        gridPanorama.NotationSuffix(4, 2) = " usec/Div"

        ' The same labels are written to gridMeasure from its own grid definition.
        gridMeasure.NotationVisibility(2, 4) = (gridMeasure.VerticalDivisions > 1)
        gridMeasure.NotationPrefix(2, 4) = " "
        gridMeasure.NotationSuffix(2, 4) = " dB/Div"
        gridMeasure.NotationText(4, 1) = (System.Math.Round(gridMeasure.GridDefinitionTmAmp(0) * 1.0F, 3)).ToString()
        gridMeasure.NotationSuffix(4, 1) = " usec"
        gridMeasure.NotationText(4, 3) = (System.Math.Round(gridMeasure.GridDefinitionTmAmp(2) * 1.0F, 3)).ToString()
        gridMeasure.NotationSuffix(4, 3) = " usec"
        gridMeasure.NotationVisibility(4, 2) = (gridMeasure.HorizontalDivisions > 1)
        gridMeasure.NotationText(4, 2) = (System.Math.Round((CType(gridMeasure.GridDefinitionTmAmp(2) - gridMeasure.GridDefinitionTmAmp(0), Double) / (gridMeasure.HorizontalDivisions) * 1.0F), 3)).ToString()
        gridMeasure.NotationSuffix(4, 2) = " usec/Div"

        ' The flag is set whether or not contSweep is on; only the immediate rebuild and repaint
        ' depend on it.
        TraceDataChangedSinceLastPaint = True
        If Not contSweep Then
            CreateSubTrace()
            PaintTheTrace()
            paintingTrace = False
        End If
    End Sub


    ''' <summary>
    ''' Clicks each marker's Off item so its own handler runs, then refreshes once at the end.
    ''' </summary>
    Private Sub btnAllMarkersOff_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAllMarkersOff.Click
        mnuMkr1Off.PerformClick()
        mnuMkr2Off.PerformClick()
        mnuMkr3Off.PerformClick()
        mnuMkr4Off.PerformClick()
        mnuMkr5Off.PerformClick()
        UpdateHighlightAndActiveMarkerNotation()
    End Sub

    ''' <summary>
    ''' Switches off gates A to E through their menu items, then refreshes once.
    ''' </summary>
    Private Sub btnAllGatesOff_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAllGatesOff.Click
        mnuReallyOffA.PerformClick()
        mnuReallyOffB.PerformClick()
        mnuReallyOffC.PerformClick()
        mnuReallyOffD.PerformClick()
        mnuReallyOffE.PerformClick()
        UpdateHighlightAndActiveMarkerNotation()
    End Sub

    ''' <summary>
    ''' Opens gate gateIdx (1 to MAX_GATES) and makes it active. An index outside that range changes
    ''' nothing.
    ''' </summary>
    Private Sub TurnGateOn(ByVal gateIdx As Long)

        Dim sides(1) As Single

        If (gateIdx > 0) And (gateIdx <= CGrid.Gates.MAX_GATES) Then
            mode = PTR_MODE.GATES

            ' Both sides start at the midpoint of gridMeasure's range, so a new gate opens with
            ' zero width at the centre. For 0 and 10, both sides are 5.
            sides(0) = gridMeasure.GridDefinitionTmAmp(0) + ((gridMeasure.GridDefinitionTmAmp(2) - gridMeasure.GridDefinitionTmAmp(0)) / 2)
            sides(1) = gridMeasure.GridDefinitionTmAmp(0) + ((gridMeasure.GridDefinitionTmAmp(2) - gridMeasure.GridDefinitionTmAmp(0)) / 2)

            m_idxActiveGate = gateIdx
            gridMeasure.ActiveGate = m_idxActiveGate - 1
            gridMeasure.GateOn(m_idxActiveGate - 1, sides)
            SetPointerMode(PTR_MODE.GATES)

        End If
    End Sub

    ''' <summary>
    ''' Closes the gate only for a valid index, but clears the active gate whenever the index
    ''' matches it. After that, choosing gates mode turns gate A on again.
    ''' </summary>
    Private Sub TurnGateOff(ByVal gateIdx As Long)

        If (gateIdx > 0) And (gateIdx <= CGrid.Gates.MAX_GATES) Then
            gridMeasure.GateOff(gateIdx - 1)
        End If

        If (gateIdx = m_idxActiveGate) Then
            m_idxActiveGate = INVALID_GAT_IDX
        End If

    End Sub
#End Region

End Class
