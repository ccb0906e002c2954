Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Markers"

    ''' <summary>
    ''' The Off, Normal and Delta items of the marker drop-downs mnuMkr1 to 5, which the marker
    ''' context menu, the pointer mode and All Markers Off click as well. A marker turned on from off
    ''' starts at the centre of the measure window, and a delta marker starts on its reference.
    ''' Normal and Delta make the marker the active one; turning the active marker off hands that on
    ''' to the lowest marker still on. The panorama keeps the same markers as the measure grid.
    ''' </summary>
    Private Sub mnuMkrState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            mnuMkr1Off.Click, mnuMkr1Nml.Click, mnuMkr1Dlt.Click, mnuMkr2Off.Click, mnuMkr2Nml.Click, mnuMkr2Dlt.Click, _
            mnuMkr3Off.Click, mnuMkr3Nml.Click, mnuMkr3Dlt.Click, mnuMkr4Off.Click, mnuMkr4Nml.Click, mnuMkr4Dlt.Click, _
            mnuMkr5Off.Click, mnuMkr5Nml.Click, mnuMkr5Dlt.Click
        Dim btns() As ToolStripDropDownButton = {mnuMkr1, mnuMkr2, mnuMkr3, mnuMkr4, mnuMkr5}
        Dim offItems() As ToolStripMenuItem = {mnuMkr1Off, mnuMkr2Off, mnuMkr3Off, mnuMkr4Off, mnuMkr5Off}
        Dim dltItems() As ToolStripMenuItem = {mnuMkr1Dlt, mnuMkr2Dlt, mnuMkr3Dlt, mnuMkr4Dlt, mnuMkr5Dlt}
        Dim i As Integer = Array.IndexOf(btns, CType(sender, ToolStripMenuItem).OwnerItem)
        Dim tr() As PointF

        If Array.IndexOf(offItems, sender) >= 0 Then
            Dim wasActive As Boolean = (ActiveMkrIdx() = i + 1)

            SetMkrButtonInactive(btns(i))
            gridPanorama.MarkerState(i) = CGrid.Markers.MkrStates.OFF
            If wasActive Then InactivateMarker(i + 1)
            If ActiveMkrIdx() = INVALID_MKR_IDX Then m_idxActiveMarker = INVALID_MKR_IDX
        Else
            If gridMeasure.MarkerState(i) = CGrid.Markers.MkrStates.OFF Then
                tr = gridMeasure.Trace
                gridMeasure.MkrPos(i) = tr(UBound(tr) \ 2)
            End If
            If Array.IndexOf(dltItems, sender) >= 0 Then
                SetMkrButtonDelta(btns(i))
            Else
                SetMkrButtonNormal(btns(i))
            End If
            gridPanorama.MkrPos(i) = gridMeasure.MkrPos(i)
            gridPanorama.MarkerState(i) = gridMeasure.MarkerState(i)
            gridPanorama.DltaMkrAbsPos(i) = gridMeasure.DltaMkrAbsPos(i)
            ActivateMarker(i + 1)
        End If
        UpdateHighlightAndActiveMarkerNotation()
    End Sub

    ''' <summary>
    ''' Pressing the button of a marker that is on makes it the active marker.
    ''' </summary>
    Private Sub mnuMkr_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles _
            mnuMkr1.MouseDown, mnuMkr2.MouseDown, mnuMkr3.MouseDown, mnuMkr4.MouseDown, mnuMkr5.MouseDown
        Dim idx As Integer = CInt(CType(sender, ToolStripDropDownButton).Tag)

        If MarkerIsOn(idx) Then
            ActivateMarker(idx)
            UpdateHighlightAndActiveMarkerNotation()
        End If
    End Sub

    ''' <summary>
    ''' Set Position of drop-downs mnuMkr1 to 5, and of the marker context menu for the active
    ''' marker: the time is typed in usec, offering where the marker is or, from the context menu of
    ''' the measure grid, the time that was right-clicked. A marker that is off is turned on first.
    ''' A delta marker moves its delta end.
    ''' </summary>
    Private Sub mnuSetMkrPos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            mnuSetMkrPos1.Click, mnuSetMkrPos2.Click, mnuSetMkrPos3.Click, mnuSetMkrPos4.Click, mnuSetMkrPos5.Click, mnuCtxSetMkrPosition.Click
        Dim posItems() As ToolStripMenuItem = {mnuSetMkrPos1, mnuSetMkrPos2, mnuSetMkrPos3, mnuSetMkrPos4, mnuSetMkrPos5}
        Dim nmlItems() As ToolStripMenuItem = {mnuMkr1Nml, mnuMkr2Nml, mnuMkr3Nml, mnuMkr4Nml, mnuMkr5Nml}
        Dim idx As Integer = Array.IndexOf(posItems, sender) + 1
        Dim lo As Single = pts(0).X
        Dim hi As Single = pts(UBound(pts)).X
        Dim offered As Single
        Dim text As String

        ' mnuCtxSetMkrPosition is in none of the drop-downs.
        If idx = 0 Then idx = ActiveMkrIdx()
        If idx = INVALID_MKR_IDX Then Exit Sub

        If MarkerIsDelta(idx) Then
            offered = gridMeasure.DltaMkrAbsPos(idx - 1).X
        Else
            offered = gridMeasure.MkrPos(idx - 1).X
        End If
        ' lastLoc is the point right-clicked on the measure grid, which opens the context menu there.
        If sender Is mnuCtxSetMkrPosition AndAlso Not lastLoc.IsEmpty Then
            offered = gridMeasure.Device2WorldCoordinates(New PointF(lastLoc.X, lastLoc.Y)).X
        End If
        lastLoc = Point.Empty

        text = InputBox("Marker " & idx & " position (usec, " & lo & " to " & hi & "):", Me.Text, offered.ToString)
        If text.Length = 0 Then Exit Sub
        If Not IsNumeric(text) OrElse CDbl(text) < lo OrElse CDbl(text) > hi Then
            MsgBox("Marker " & idx & ": """ & text & """ is not a time from " & lo & " to " & hi & " usec.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If

        If Not MarkerIsOn(idx) Then nmlItems(idx - 1).PerformClick()
        MoveMarkerTo(idx, CSng(text))
        ActivateMarker(idx)
        UpdateHighlightAndActiveMarkerNotation()
    End Sub

    ''' <summary>
    ''' Puts marker idx (1 to 5), or the delta end of a delta marker, on the point of the trace
    ''' nearest time t (usec), on both grids.
    ''' </summary>
    Private Sub MoveMarkerTo(ByVal idx As Integer, ByVal t As Single)
        Dim pt As PointF = pts(IndexOfTime(t))

        If gridMeasure.MarkerState(idx - 1) = CGrid.Markers.MkrStates.DELTA Then
            gridMeasure.DltaMkrAbsPos(idx - 1) = pt
            gridPanorama.DltaMkrAbsPos(idx - 1) = pt
        Else
            gridMeasure.MkrPos(idx - 1) = pt
            gridPanorama.MkrPos(idx - 1) = pt
        End If
    End Sub

    ''' <summary>
    ''' The index of the point of pts nearest time t (usec); the points are evenly spaced.
    ''' </summary>
    Private Function IndexOfTime(ByVal t As Double) As Integer
        Dim idx As Integer = CInt((t - pts(0).X) / (pts(UBound(pts)).X - pts(0).X) * UBound(pts))

        Return Math.Min(Math.Max(idx, 0), UBound(pts))
    End Function

#End Region

#Region "Pointer Mode"

    ''' <summary>
    ''' The ToolStrip twins of mnuHiLite, mnuMkrs and mnuGates do what mnuPointerMode_Click does for
    ''' their twin.
    ''' </summary>
    Private Sub tsBtnPointerMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            tsBtnHiLite.Click, tsBtnMkrs.Click, tsBtnGates.Click
        mnuPointerMode_Click(If(sender Is tsBtnMkrs, mnuMkrs, If(sender Is tsBtnGates, mnuGates, mnuHiLite)), e)
    End Sub

    ''' <summary>
    ''' Left button, by pointer mode: Highlight starts a rubber band, Markers puts the active marker
    ''' at the pointer, Gates takes the side of the active gate nearest the pointer and moves it
    ''' there; the measurement waits (mutex held, timers stopped) until the button is released. The
    ''' right button shows the markers or gates context menu and keeps the point for its Set
    ''' Position item.
    ''' </summary>
    Private Sub gridMeasure_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridMeasure.MouseDown
        Dim gridRect As Rectangle = gridMeasure.GridDisplayCoordinatesPxl
        Dim x As Integer = Math.Min(Math.Max(e.X, gridRect.Left), gridRect.Right)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            If mode = PTR_MODE.MARKERS Then
                lastLoc = e.Location
                Dim st As CGrid.Markers.MkrStates = gridMeasure.MarkerState(m_idxActiveMarker - 1)
                tsmiMrkrOff.Checked = (st = CGrid.Markers.MkrStates.OFF)
                tsmiMrkrNormal.Checked = (st = CGrid.Markers.MkrStates.NORMAL)
                tsmiMrkrDelta.Checked = (st = CGrid.Markers.MkrStates.DELTA)
                cntxMnuMarkers.Show(gridMeasure, e.Location)
            ElseIf mode = PTR_MODE.GATES Then
                If m_idxActiveGate <> INVALID_GAT_IDX Then
                    Dim boxes() As ToolStripTextBox = {measA, measB, measC, measD, measE}
                    For Each item As ToolStripItem In cntxMnuGates.Items
                        If TypeOf item Is ToolStripMenuItem Then
                            CType(item, ToolStripMenuItem).Checked = (CInt(item.Tag) = CInt(boxes(m_idxActiveGate - 1).Tag))
                        End If
                    Next
                End If
                cntxMnuGates.Show(gridMeasure, e.Location)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            If Not m_hasMeasMutex Then
                m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000, False)
            End If
            tmrMeas.Enabled = False
            tmrSingleSweep.Enabled = False
            If mode = PTR_MODE.HI_LITE Then
                rbrMeas.SetRef(x, gridRect.Y)
            Else
                If mode = PTR_MODE.GATES And m_idxActiveGate <> INVALID_GAT_IDX Then
                    Dim t As Single = gridMeasure.Device2WorldCoordinates(New PointF(x, e.Y)).X
                    Dim g As Integer = m_idxActiveGate - 1
                    If Math.Abs(gridMeasure.SidePos(g, CGrid.GPCartGrid.GateSide.LEFT) - t) <= Math.Abs(gridMeasure.SidePos(g, CGrid.GPCartGrid.GateSide.RIGHT) - t) Then
                        gridMeasure.ActiveSide(g) = CGrid.GPCartGrid.GateSide.LEFT
                    Else
                        gridMeasure.ActiveSide(g) = CGrid.GPCartGrid.GateSide.RIGHT
                    End If
                End If
                MoveToPointer(x, e.Y)
            End If
        End If
    End Sub

    Private Sub gridMeasure_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridMeasure.MouseMove
        Dim gridRect As Rectangle = gridMeasure.GridDisplayCoordinatesPxl
        Dim x As Integer = Math.Min(Math.Max(e.X, gridRect.Left), gridRect.Right)

        If rbrMeas.RefSet Then
            rbrMeas.DrawNewBox(gridMeasure, x, gridRect.Bottom)
        ElseIf e.Button = Windows.Forms.MouseButtons.Left And mode <> PTR_MODE.HI_LITE Then
            MoveToPointer(x, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' A rubber band drawn in Highlight mode becomes the measured window (at least MIN_SPAN
    ''' points); then the measurement goes on.
    ''' </summary>
    Private Sub gridMeasure_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridMeasure.MouseUp
        Dim rect As Rectangle = rbrMeas.LastRectangle

        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        If rbrMeas.RefSet And rect.Width > 0 Then
            subTraceStart = IndexOfTime(gridMeasure.Device2WorldCoordinates(New PointF(rect.Left, rect.Top)).X)
            subTraceStop = IndexOfTime(gridMeasure.Device2WorldCoordinates(New PointF(rect.Right, rect.Top)).X)
            ClampSubTrace()
            UpdateHighlightAndActiveMarkerNotation()
            ' UpdateHighlightAndActiveMarkerNotation paints only in single sweep.
            If contSweep Then PaintTheTrace()
        End If
        rbrMeas.Reset()
        EndPointerDrag()
    End Sub

    ''' <summary>
    ''' Markers mode: the active marker to the time at pixel (x, y) of the measure grid. Gates
    ''' mode: the active side of the active gate there.
    ''' </summary>
    Private Sub MoveToPointer(ByVal x As Integer, ByVal y As Integer)
        Dim t As Single = gridMeasure.Device2WorldCoordinates(New PointF(x, y)).X

        If mode = PTR_MODE.MARKERS And m_idxActiveMarker <> INVALID_MKR_IDX Then
            MoveMarkerTo(m_idxActiveMarker, t)
            PaintTheTrace()
        ElseIf mode = PTR_MODE.GATES And m_idxActiveGate <> INVALID_GAT_IDX Then
            gridMeasure.ActiveSidePos(m_idxActiveGate - 1) = pts(IndexOfTime(t)).X
            PaintTheTrace()
        End If
    End Sub

    ''' <summary>
    ''' Ends a mouse drag on either grid: the mutex is given back if it was taken, and the
    ''' measurement goes on in the trigger mode chosen.
    ''' </summary>
    Private Sub EndPointerDrag()
        If m_hasMeasMutex Then
            gblSysMeasMtx.ReleaseMutex()
            m_hasMeasMutex = False
        End If
        tmrMeas.Enabled = contSweep
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled
    End Sub

#End Region

#Region "Pan / Zoom"

    ''' <summary>
    ''' Ends the drag begun in gridPanorama_MouseDown: the rubber band becomes the measured window
    ''' (at least MIN_SPAN points) and the measure grid shows it at once.
    ''' </summary>
    Private Sub gridPanorama_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridPanorama.MouseUp
        Dim panRect As Rectangle = gridPanorama.GridDisplayCoordinatesPxl
        Dim rectSelect As Rectangle = rbrPan.LastRectangle

        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        If rbrPan.RefSet And rectSelect.Width > 0 Then
            ' The conversion of gridPanorama_MouseMove.
            subTraceStart = CInt((rectSelect.X - panRect.X) / panRect.Width * pts.Length)
            subTraceStop = CInt(subTraceStart + rectSelect.Width / panRect.Width * pts.Length)
            ClampSubTrace()
            UpdateHighlightAndActiveMarkerNotation()
            If contSweep Then PaintTheTrace()
        End If
        rbrPan.Reset()
        EndPointerDrag()
    End Sub

    ''' <summary>
    ''' The whole trace in view again and the reference level back at its default.
    ''' </summary>
    Private Sub btnPanZoomRefLevelReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            btnPanZoomRefLevelReset.Click, tsBtnPanZoomRefLevelReset.Click
        Dim rewindNeeded As Boolean = tmrMeas.Enabled

        tmrMeas.Enabled = False
        tmrSingleSweep.Enabled = False

        subTraceStart = 0
        subTraceStop = UBound(pts)
        tbPan.Value = 0
        Current_Ref_Level = DEFAULT_REF_LEVEL
        SetRefLevel(DEFAULT_REF_LEVEL, DEFAULT_REF_LEVEL - DEFAULT_NOISE_FLOOR)
        UpdateHighlightAndActiveMarkerNotation()

        tmrMeas.Enabled = rewindNeeded
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled
    End Sub

    ''' <summary>
    ''' The measured window, keeping its width, starts at the active marker (at its delta end for a
    ''' delta marker), or ends at the trace's end when it would run past it.
    ''' </summary>
    Private Sub mnuSetStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            mnuSetStart.Click, SetStartToolStripMenuItem.Click
        Dim rewindNeeded As Boolean = tmrMeas.Enabled
        Dim span As Integer = subTraceStop - subTraceStart
        Dim mkrX As Single

        Select Case gridMeasure.MarkerState(m_idxActiveMarker - 1)
            Case CGrid.Markers.MkrStates.NORMAL
                mkrX = gridMeasure.MkrPos(m_idxActiveMarker - 1).X
            Case CGrid.Markers.MkrStates.DELTA
                mkrX = gridMeasure.DltaMkrAbsPos(m_idxActiveMarker - 1).X
            Case Else
                Exit Sub
        End Select

        tmrMeas.Enabled = False
        tmrSingleSweep.Enabled = False

        subTraceStart = IndexOfTime(mkrX)
        subTraceStop = subTraceStart + span
        ClampSubTrace()
        UpdateHighlightAndActiveMarkerNotation()

        tmrMeas.Enabled = rewindNeeded
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled
    End Sub

#End Region

End Class
