Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Five markers, 0 to MAX_MARKERS - 1 in the grids and 1 to MAX_MARKERS on the buttons.
    ''' </summary>
    Private Const MAX_MARKERS As Integer = 5

    ''' <summary>
    ''' Hosts gridMeasure.
    ''' </summary>
    Friend WithEvents pnlChart As System.Windows.Forms.Panel

#Region "Form Handlers"

    ''' <summary>
    ''' Order matters: the mutex and the grids come first because every tick and the preset use
    ''' them; the registers are filled from the grids and stateOut; the device is chosen and
    ''' initialized before the acquisition thread reads Addr.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim dlgSel As New SelectDevice
        Dim iniFile As String = IniFilePath()

        ' frmMain_FormClosed takes this form out of pmForms again.
        If pmForms Is Nothing Then
            ReDim pmForms(0)
        Else
            ReDim Preserve pmForms(pmForms.Length)
        End If
        pmForms(UBound(pmForms)) = Me

        gblSysMeasMtx = New System.Threading.Mutex(False)

        ' SetSweepTime gives pts its time axis and both grids their definitions and traces.
        cboSwpTime.SelectedIndex = stateOut.SwpTimeIdx
        SetSweepTime()
        InitializeGridNotation()
        SetPointerMode(PTR_MODE.HI_LITE)

        ' With one sensor the dialog closes by itself.
        dlgSel.ShowDialog()
        If dlgSel.DialogResult <> System.Windows.Forms.DialogResult.OK Or dlgSel.SelectedDeviceAddress < 0 Then
            End
        End If
        Addr = dlgSel.SelectedDeviceAddress
        SN = dlgSel.SelectedDeviceSN
        MN = dlgSel.SelectedDeviceModelNumber
        Utilities.InitializeDevice(Me, Addr, SN, MN)
        currDevNet.DeviceIndex = 0
        currDevNet.DeviceAddress = Addr
        currDevNet.SerialNumber = SN
        currDevNet.ModelNumber = MN
        If MN = GblNotation.MODEL_NUMBER.LB680A Then
            threshold = DEFAULT_THRESHOLD_LB680A
        End If

        tsbtnThreshold.Text = String.Format(tsbtnThreshold.Tag.ToString + "{0,8:F3} dBm", threshold)
        tsmiPulseCrit.Text = String.Format(tsmiPulseCrit.Tag.ToString + "{0:F2} dB", PULSE_RF_CRIT)
        mnuResponse.Text = mnuResponse.Tag.ToString() + "Off"
        lblCDFRunCount.Text = lblCDFRunCount.Tag.ToString & CDF_CCDF_PDF_Cntr.ToString
        tsBtnHideMenus.Text = MENUS_OFF

        ' Every register starts as the state just set up; what the INI file holds replaces it.
        For i As Integer = FIRST_STATE To UBound(SRState)
            WriteCurrentStateToReg(i)
            ReadStateFromIni(iniFile, i, SRState(i))
        Next

        m_Meas = New CMeas(Me, m_measTrg, m_exitMeas)
        m_threadMeas = New System.Threading.Thread(AddressOf m_Meas.Run)
        m_threadMeas.IsBackground = True
        m_threadMeas.Start()
    End Sub

    ''' <summary>
    ''' m_exitMeas is what ends the acquisition thread; it gets a moment to return.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        m_exitMeas.Set()
        If m_threadMeas IsNot Nothing Then
            m_threadMeas.Join(2000)
        End If
    End Sub

    ''' <summary>
    ''' The first paint puts the toolbars where they were saved; later paints redraw the grids
    ''' when the trace has changed since PaintTheTrace last ran.
    ''' </summary>
    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Not ToolBarInitPosSet Then
            If My.Settings.tsInfoSaved Then
                tsMain.Location = My.Settings.tsMain_Loc
                tsTriggering.Location = My.Settings.tsTriggering_Loc
                tsAveraging.Location = My.Settings.tsAveraging_Loc
                tsMarkers.Location = My.Settings.tsMarkers_Loc
                tsGateA.Location = My.Settings.tsGateA_Loc
            End If
            ToolBarInitPosSet = True
        ElseIf TraceDataChangedSinceLastPaint And Not paintingTrace Then
            paintingTrace = True
            RefreshGrids()
            paintingTrace = False
        End If
    End Sub

#End Region

#Region "Trace Display"

    ''' <summary>
    ''' Only an ApplicationException from a grid is swallowed, as in PaintTheTrace.
    ''' </summary>
    Private Sub RefreshGrids()
        Try
            gridPanorama.Refresh()
        Catch ae As ApplicationException

        End Try
        Try
            gridMeasure.Refresh()
        Catch ae As ApplicationException

        End Try
    End Sub

    ''' <summary>
    ''' Keeps subTraceStart to subTraceStop inside pts and at least MIN_SPAN points apart. A window
    ''' that runs past either end is moved back, not shrunk.
    ''' </summary>
    Private Sub ClampSubTrace()
        Dim span As Integer = Math.Min(Math.Max(subTraceStop - subTraceStart, MIN_SPAN), UBound(pts))

        If subTraceStart < 0 Then subTraceStart = 0
        If subTraceStart + span > UBound(pts) Then subTraceStart = UBound(pts) - span
        subTraceStop = subTraceStart + span
    End Sub

    ''' <summary>
    ''' Gives gridMeasure the points subTraceStart to subTraceStop of pts, on a time axis from the
    ''' first to the last of them and the REF_LEVEL to NOISE_FLOOR scale.
    ''' </summary>
    Private Sub CreateSubTrace()
        Dim gridDef(3) As Single

        ClampSubTrace()
        gridDef(0) = pts(subTraceStart).X
        gridDef(1) = CSng(REF_LEVEL)
        gridDef(2) = pts(subTraceStop).X
        gridDef(3) = CSng(NOISE_FLOOR)
        gridMeasure.GridDefinitionTmAmp = gridDef

        If subTraceStart = 0 And subTraceStop = UBound(pts) Then
            gridMeasure.Trace = pts
        Else
            Dim subTrace(subTraceStop - subTraceStart) As PointF
            Array.Copy(pts, subTraceStart, subTrace, 0, subTrace.Length)
            gridMeasure.Trace = subTrace
        End If
    End Sub

    ''' <summary>
    ''' Sends the sweep time chosen in cboSwpTime to the sensor and gives pts that sweep's points,
    ''' X = i * sweep time / traceBins in usec, keeping the Y values. The view goes back to the
    ''' whole trace only when the number of points changes. Runs on every failed capture too, so
    ''' the timers are left as they were found.
    ''' </summary>
    Private Sub SetSweepTime()
        Dim idx As Integer = cboSwpTime.SelectedIndex
        Dim gridDef(3) As Single
        Dim rewindMeas As Boolean = tmrMeas.Enabled
        Dim rewindSingle As Boolean = tmrSingleSweep.Enabled

        tmrMeas.Enabled = False
        tmrSingleSweep.Enabled = False
        Try
            rwlStateOut.AcquireWriterLock(2000)
            stateOut.SwpTime = sweepTime(idx)
            stateOut.SwpTimeIdx = idx
            rwlStateOut.ReleaseWriterLock()
        Catch ex As ApplicationException
            ' The next tick sees the old sweep time in stateIn and asks again.
        End Try

        If UBound(pts) <> traceBins(idx) Then
            ReDim Preserve pts(CInt(traceBins(idx)))
            subTraceStart = 0
            subTraceStop = UBound(pts)
        End If
        For i As Integer = 0 To UBound(pts)
            pts(i).X = CSng(i * sweepTime(idx) / traceBins(idx))
        Next

        gridDef(0) = 0
        gridDef(1) = CSng(Current_Ref_Level)
        gridDef(2) = CSng(sweepTime(idx))
        gridDef(3) = CSng(Current_Ref_Level - 100)
        gridPanorama.GridDefinitionTmAmp = gridDef
        gridPanorama.Trace = pts
        CreateSubTrace()
        ' The highlight is kept in usec, so it follows the new time axis.
        UpdateHighlightAndActiveMarkerNotation()

        tmrMeas.Enabled = rewindMeas
        tmrSingleSweep.Enabled = rewindSingle
    End Sub

    ''' <summary>
    ''' Called on every tick that brings no new trace, so it does nothing until no trace has been
    ''' painted for traceTimeOut seconds. Then the trace and the trace readings are blanked, and in
    ''' auto reset mode the sensor is asked to restart its averages; this repeats every time-out.
    ''' </summary>
    Private Sub ClearResetAverages()
        Static lastStamp As Long = 0
        Static lastTrace As Date = Now

        If lastEventStamp <> lastStamp Then
            lastStamp = lastEventStamp
            lastTrace = Now
        ElseIf Now.Subtract(lastTrace).TotalSeconds >= traceTimeOut Then
            lastTrace = Now
            For i As Integer = 0 To UBound(pts)
                pts(i).Y = CSng(Current_Ref_Level - 100)
            Next
            gridPanorama.Trace = pts
            tvResults.Nodes(0).Nodes(0).Text = "Peak = --.--"
            tvResults.Nodes(0).Nodes(1).Text = "Pulse = --.--"
            tvResults.Nodes(0).Nodes(2).Text = "CrF = --.--"
            tvResults.Nodes(0).Nodes(3).Text = "Avg = --.--"
            tvResults.Nodes(0).Nodes(4).Text = "DC = --.--"
            gridPanorama.NotationText(0, 1) = Nothing
            gridPanorama.NotationText(1, 1) = Nothing

            If stateOut.AvgMode = AVG_MODE.AUTO_RESET Then
                Try
                    rwlStateOut.AcquireWriterLock(2000)
                    stateOut.AvgReset = True
                    rwlStateOut.ReleaseWriterLock()
                Catch ex As ApplicationException
                End Try
            End If
            PaintTheTrace()
        End If
    End Sub

    ''' <summary>
    ''' Adds the Y values of data to the samples gathered since the run started, and shows their
    ''' CDF, CCDF or PDF as rbCDF_CheckedChanged does. The counter is left to the caller, so the
    ''' label shows the runs left after this one.
    ''' </summary>
    Private Sub AddCDFData(ByVal data() As PointF)
        Dim scaleFactor As Single = 0.0
        Dim resFctr As Single = CSng(DEFAULT_PDF_RES)
        Dim strngLim As Single = -40
        Dim endLim As Single = 20
        Dim tr() As PointF = Nothing
        Dim oldLen As Integer = 0

        If cdfPts Is Nothing Then
            ReDim cdfPts(data.Length - 1)
        Else
            oldLen = cdfPts.Length
            ReDim Preserve cdfPts(oldLen + data.Length - 1)
        End If
        Array.Copy(data, 0, cdfPts, oldLen, data.Length)

        If IsNumeric(cboMinPower.Text) Then strngLim = CSng(cboMinPower.Text)
        If IsNumeric(cboMaxPower.Text) Then endLim = CSng(cboMaxPower.Text)
        If IsNumeric(cboPDFRes.Text) Then resFctr = CSng(cboPDFRes.Text)

        If rbCCDF.Checked Then
            ReDim tr(LENGTH_OF_CDF_TRACE)
            CDF.TraceCreator.CCDF(tr, cdfPts, strngLim, endLim, scaleFactor)
            CdfDisplay1.DisplayMode = CDF.CDFDisplay.DISPLAY_MODE.CUMMULATIVE
        ElseIf rbCDF.Checked Then
            ReDim tr(LENGTH_OF_CDF_TRACE)
            CDF.TraceCreator.CDF(tr, cdfPts, strngLim, endLim, scaleFactor)
            CdfDisplay1.DisplayMode = CDF.CDFDisplay.DISPLAY_MODE.CUMMULATIVE
        ElseIf rbPDF.Checked Then
            ReDim tr(LENGTH_OF_PDF_TRACE)
            CDF.TraceCreator.PDF(tr, cdfPts, strngLim, endLim, resFctr, scaleFactor)
            CdfDisplay1.DisplayMode = CDF.CDFDisplay.DISPLAY_MODE.PDF
        End If

        CdfDisplay1.MinPower = strngLim
        CdfDisplay1.MaxPower = endLim
        CdfDisplay1.Trace = tr
        CdfDisplay1.Refresh()
        lblCDFRunCount.Text = lblCDFRunCount.Tag.ToString & Math.Max(CDF_CCDF_PDF_Cntr - 1, 0).ToString
    End Sub

    ''' <summary>
    ''' Moves the view by delta percent of its width, right for a positive delta (at least one
    ''' point), and stops at either end of the trace.
    ''' </summary>
    Private Sub Pan(ByVal delta As Long)
        Dim stepPts As Long = delta * (subTraceStop - subTraceStart) \ 100

        If stepPts = 0 Then stepPts = Math.Sign(delta)
        subTraceStart = CInt(subTraceStart + stepPts)
        subTraceStop = CInt(subTraceStop + stepPts)
        ClampSubTrace()
        UpdateHighlightAndActiveMarkerNotation()
    End Sub

    ''' <summary>
    ''' Halves (in) or doubles (out) the view about its centre, within MIN_SPAN and the trace.
    ''' </summary>
    Private Sub Zoom(ByVal dir As ZOOM_DIR)
        Dim centre As Integer = (subTraceStart + subTraceStop) \ 2
        Dim halfSpan As Integer = (subTraceStop - subTraceStart) \ 2
        Dim rewindNeeded As Boolean = tmrMeas.Enabled

        tmrMeas.Enabled = False
        tmrSingleSweep.Enabled = False

        If dir = ZOOM_DIR.ZOOM_IN Then
            halfSpan = halfSpan \ 2
        Else
            halfSpan = halfSpan * 2
        End If
        subTraceStart = centre - halfSpan
        subTraceStop = centre + halfSpan
        ClampSubTrace()
        UpdateHighlightAndActiveMarkerNotation()

        tmrMeas.Enabled = rewindNeeded
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled
    End Sub

    ''' <summary>
    ''' Checks the button of mode m on both toolbars without clicking it. The grid's interactive
    ''' modes share the values of PTR_MODE, HI_LITE being NONE.
    ''' </summary>
    Private Sub SetPointerMode(ByVal m As PTR_MODE)
        mode = m
        ptrMode = m
        mnuHiLite.Checked = (m = PTR_MODE.HI_LITE)
        mnuMkrs.Checked = (m = PTR_MODE.MARKERS)
        mnuGates.Checked = (m = PTR_MODE.GATES)
        tsBtnHiLite.Checked = mnuHiLite.Checked
        tsBtnMkrs.Checked = mnuMkrs.Checked
        tsBtnGates.Checked = mnuGates.Checked
        gridMeasure.InteractiveMode = CType(m, CGrid.GPCartGrid.IMODE)
    End Sub

    ''' <summary>
    ''' The notation cells both grids always show: the readings the ticks write into (0, 1) and
    ''' (1, 1), dB and time per division, start and stop time.
    ''' </summary>
    Private Sub InitializeGridNotation()
        For Each grid As CGrid.GPCartGrid In New CGrid.GPCartGrid() {gridPanorama, gridMeasure}
            grid.NotationVisibility(0, 1) = True
            grid.NotationVisibility(1, 1) = True
            grid.NotationVisibility(4, 1) = True
            grid.NotationVisibility(4, 3) = True
            grid.NotationVisibility(2, 4) = (grid.VerticalDivisions > 1)
            grid.NotationPrefix(2, 4) = " "
            grid.NotationText(2, 4) = (Math.Abs(grid.GridDefinitionTmAmp(1) - grid.GridDefinitionTmAmp(3)) / grid.VerticalDivisions).ToString
            grid.NotationSuffix(2, 4) = " dB/Div"
            grid.NotationText(4, 1) = (Math.Round(grid.GridDefinitionTmAmp(0), 3)).ToString
            grid.NotationSuffix(4, 1) = " usec"
            grid.NotationText(4, 3) = (Math.Round(grid.GridDefinitionTmAmp(2), 3)).ToString
            grid.NotationSuffix(4, 3) = " usec"
            grid.NotationVisibility(4, 2) = (grid.HorizontalDivisions > 1)
            grid.NotationText(4, 2) = (Math.Round((grid.GridDefinitionTmAmp(2) - grid.GridDefinitionTmAmp(0)) / grid.HorizontalDivisions, 3)).ToString
            grid.NotationSuffix(4, 2) = " usec/Div"
        Next
    End Sub

    ''' <summary>
    ''' The measure grid runs from refLvl down rangeDb dB; the panorama keeps Current_Ref_Level.
    ''' </summary>
    Private Sub SetRefLevel(ByVal refLvl As Double, ByVal rangeDb As Double)
        Dim gridDef() As Single = CType(gridMeasure.GridDefinitionTmAmp.Clone, Single())

        REF_LEVEL = refLvl
        NOISE_FLOOR = refLvl - rangeDb
        gridDef(1) = CSng(REF_LEVEL)
        gridDef(3) = CSng(NOISE_FLOOR)
        gridMeasure.GridDefinitionTmAmp = gridDef
        InitializeGridNotation()
        TraceDataChangedSinceLastPaint = True
    End Sub

#End Region

#Region "Menus and Buttons"

    Private Sub UncheckChildMenus(ByVal parent As ToolStripDropDownItem)
        For Each item As ToolStripItem In parent.DropDownItems
            If TypeOf item Is ToolStripMenuItem Then CType(item, ToolStripMenuItem).Checked = False
        Next
    End Sub

    Private Sub UncheckChildMenus(ByVal parent As ToolStrip)
        For Each item As ToolStripItem In parent.Items
            If TypeOf item Is ToolStripMenuItem Then CType(item, ToolStripMenuItem).Checked = False
        Next
    End Sub

    Private Sub SetGateButtonOn(ByVal btn As ToolStripButton)
        btn.Checked = True
        btn.Image = imgToolBar.Images(TB_ICONS.GATE_ON)
    End Sub

    Private Sub SetGateButtonInactive(ByVal btn As ToolStripButton)
        btn.Checked = False
        btn.Image = imgToolBar.Images(TB_ICONS.GATES)
    End Sub

    Private Sub SetMkrButtonNormal(ByVal btn As ToolStripDropDownButton)
        SetMkrButton(btn, CGrid.Markers.MkrStates.NORMAL, TB_ICONS.NML_MKR)
    End Sub

    Private Sub SetMkrButtonDelta(ByVal btn As ToolStripDropDownButton)
        SetMkrButton(btn, CGrid.Markers.MkrStates.DELTA, TB_ICONS.DLT_MKR)
    End Sub

    Private Sub SetMkrButtonInactive(ByVal btn As ToolStripDropDownButton)
        SetMkrButton(btn, CGrid.Markers.MkrStates.OFF, TB_ICONS.NO_MKR)
    End Sub

    ''' <summary>
    ''' Checks the Off, Nml or Dlt item of marker button btn (Tag 1 to 5), shows its icon, and puts
    ''' the marker in the measure grid in that state.
    ''' </summary>
    Private Sub SetMkrButton(ByVal btn As ToolStripDropDownButton, ByVal state As CGrid.Markers.MkrStates, ByVal icon As TB_ICONS)
        Dim items() As ToolStripMenuItem = Nothing

        Select Case CInt(btn.Tag)
            Case 1
                items = New ToolStripMenuItem() {mnuMkr1Off, mnuMkr1Nml, mnuMkr1Dlt}
            Case 2
                items = New ToolStripMenuItem() {mnuMkr2Off, mnuMkr2Nml, mnuMkr2Dlt}
            Case 3
                items = New ToolStripMenuItem() {mnuMkr3Off, mnuMkr3Nml, mnuMkr3Dlt}
            Case 4
                items = New ToolStripMenuItem() {mnuMkr4Off, mnuMkr4Nml, mnuMkr4Dlt}
            Case 5
                items = New ToolStripMenuItem() {mnuMkr5Off, mnuMkr5Nml, mnuMkr5Dlt}
        End Select
        items(0).Checked = (state = CGrid.Markers.MkrStates.OFF)
        items(1).Checked = (state = CGrid.Markers.MkrStates.NORMAL)
        items(2).Checked = (state = CGrid.Markers.MkrStates.DELTA)
        btn.Image = imgToolBar.Images(icon)
        gridMeasure.MarkerState(CInt(btn.Tag) - 1) = state
    End Sub

    ''' <summary>
    ''' Drops the ACTIVE_MKR_IND mark from every marker button.
    ''' </summary>
    Private Sub ClearMnuMkrNText()
        For Each btn As ToolStripDropDownButton In New ToolStripDropDownButton() {mnuMkr1, mnuMkr2, mnuMkr3, mnuMkr4, mnuMkr5}
            btn.Text = btn.Tag.ToString
        Next
    End Sub

    ''' <summary>
    ''' The marker (1 to 5) whose button carries ACTIVE_MKR_IND, or INVALID_MKR_IDX.
    ''' </summary>
    Private Function ActiveMkrIdx() As Integer
        Dim btns() As ToolStripDropDownButton = {mnuMkr1, mnuMkr2, mnuMkr3, mnuMkr4, mnuMkr5}

        For i As Integer = 0 To MAX_MARKERS - 1
            If btns(i).Text.StartsWith(ACTIVE_MKR_IND) Then Return i + 1
        Next
        Return INVALID_MKR_IDX
    End Function

    ''' <summary>
    ''' The gate (1 to 5) last made active, or INVALID_GAT_IDX once TurnGateOff has cleared it.
    ''' </summary>
    Private Function ActiveGateIdx() As Integer
        If m_idxActiveGate >= 1 And m_idxActiveGate <= CGrid.Gates.MAX_GATES Then Return m_idxActiveGate
        Return INVALID_GAT_IDX
    End Function

#End Region

#Region "Notation"

    ''' <summary>
    ''' As the results tree shows a marker: dBm, then usec or, from 100000 up, msec.
    ''' </summary>
    Private Function FmtMkrLoc(ByVal idx As Integer, ByVal pos As PointF) As String
        Return "Mkr" & idx & ": " & String.Format("{0,8:F3} dBm : ", pos.Y) & _
            IIf(pos.X < 100000, String.Format("{0,10:F3} usec", pos.X), String.Format("{0,10:F3} msec", pos.X / 1000))
    End Function

    ''' <summary>
    ''' A delta marker relative to its reference: dB, time and the matching frequency in kHz.
    ''' </summary>
    Private Function FmtDltMkrLoc(ByVal idx As Integer, ByVal rel As PointF) As String
        Return "Dlt" & idx & ": " & String.Format("{0,8:F3} dB : ", rel.Y) & _
            IIf(rel.X < 100000, String.Format("{0,10:F3} usec", rel.X), String.Format("{0,10:F3} msec", rel.X / 1000)) & _
            String.Format(" ({0:F3} kHz)", 1 / rel.X * 1000)
    End Function

    Private Function MarkersOffText() As String
        Return "Markers Off"
    End Function

    Private Function GatesOffText() As String
        Return "Gates Off"
    End Function

    ''' <summary>
    ''' Each gate's reading into its toolbar box measA to measE, in the units of the notation.
    ''' </summary>
    Private Sub UpdateGateMeasurements()
        Dim boxes() As ToolStripTextBox = {measA, measB, measC, measD, measE}
        Dim v As Double
        Dim kind As MEAS

        For i As Integer = 1 To CGrid.Gates.MAX_GATES
            v = 0.0
            GetGateMeasurement(i, v, kind)
            Select Case kind
                Case MEAS.OFF
                    boxes(i - 1).Text = gateMeas(MEAS.REALLY_OFF)
                Case MEAS.NOT_SET
                    ' A gate that is on with no measurement chosen reads "---".
                    boxes(i - 1).Text = gateMeas(If(CInt(boxes(i - 1).Tag) = MEAS.OFF, MEAS.OFF, MEAS.NOT_SET))
                Case MEAS.INVALID, MEAS.POWER_SET, MEAS.TIME_FREQ_SET, MEAS.MIXED_SET
                    boxes(i - 1).Text = gateMeas(kind)
                Case Else
                    If Double.IsNaN(v) Or Double.IsInfinity(v) Then
                        boxes(i - 1).Text = "--.--"
                    Else
                        Select Case kind
                            Case MEAS.RISE_TIME, MEAS.FALL_TIME
                                boxes(i - 1).Text = IIf(v < 1, String.Format("{0:F3} nsec", v * 1000), IIf(v < 1000, String.Format("{0:F3} usec", v), String.Format("{0:F3} msec", v / 1000)))
                            Case MEAS.PULSE_WIDTH, MEAS.PRT
                                boxes(i - 1).Text = IIf(v < 100000, String.Format("{0:F3} usec", v), String.Format("{0:F3} msec", v / 1000))
                            Case MEAS.FREQ
                                boxes(i - 1).Text = IIf(v < 100, String.Format("{0:F3} Hz", v), String.Format("{0:F3} kHz", v / 1000))
                            Case MEAS.PLSPWR, MEAS.PKPWR, MEAS.AVGPWR
                                boxes(i - 1).Text = String.Format("{0:F3} dBm", v)
                            Case MEAS.DUTYCYCLE
                                boxes(i - 1).Text = String.Format("{0:F3} %", v * 100)
                            Case Else
                                boxes(i - 1).Text = String.Format("{0:F3} dB", v)
                        End Select
                    End If
            End Select
        Next
    End Sub

#End Region

#Region "Gate Measurements"

    ' The pulse measurements of GetGateMeasurement, on the whole trace between two times in usec
    ' with the pulse edges PULSE_RF_CRIT dB below the peak.

    Private Function RiseTime(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.RiseTime(pts, lt, rt, PULSE_RF_CRIT)
    End Function

    Private Function FallTime(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.FallTime(pts, lt, rt, PULSE_RF_CRIT)
    End Function

    Private Function PulseWidth(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.PulseWidth(pts, lt, rt, PULSE_RF_CRIT)
    End Function

    Private Function PRT(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.PRT(pts, lt, rt, PULSE_RF_CRIT)
    End Function

    Private Function Freq(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.Freq(pts, lt, rt, PULSE_RF_CRIT)
    End Function

    Private Function CrestFactor(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.CrestFactor(pts, lt, rt, PULSE_RF_CRIT)
    End Function

    Private Function PulsePower(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.PulsePower(pts, lt, rt, PULSE_RF_CRIT)
    End Function

    Private Function PeakPower(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.PeakPower(pts, lt, rt, PULSE_RF_CRIT)
    End Function

    Private Function Droop(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.Droop(pts, lt, rt, PULSE_RF_CRIT)
    End Function

    Private Function AveragePower(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.AveragePower(pts, lt, rt, PULSE_RF_CRIT)
    End Function

    Private Function DutyCycle(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.DutyCycle(pts, lt, rt, PULSE_RF_CRIT)
    End Function

    Private Function OverShoot(ByVal lt As Double, ByVal rt As Double) As Double
        Return PwrMeasHiLvl.PWR_MEAS.OverShoot(pts, lt, rt, PULSE_RF_CRIT)
    End Function

#End Region

#Region "State Registers"

    ''' <summary>
    ''' The register file beside the program.
    ''' </summary>
    Private Function IniFilePath() As String
        Return System.IO.Path.GetDirectoryName(Application.ExecutablePath) & LB_480_INI_FILE_NAME
    End Function

    ''' <summary>
    ''' Loads register reg from iniFile (the register file when Nothing) and applies it to the
    ''' sensor settings and their controls. A key the file lacks keeps the register's value.
    ''' CURR_STATE_REGISTER, the state the program closed with, is read from the register file at
    ''' Load and filled by tsiInstReset before it asks for it, so here it is read only from a named
    ''' state file. Markers, gates, the highlight and the reference level follow in
    ''' FinishRecallReg, once the sensor has delivered a few sweeps with the new settings.
    ''' </summary>
    Private Sub ReadCurrentStateFromReg(ByVal reg As Integer, Optional ByVal iniFile As String = Nothing)
        If iniFile Is Nothing And reg <> CURR_STATE_REGISTER Then iniFile = IniFilePath()
        ' CURR_STATE_REGISTER has the last slot of SRState.
        REG_INDEX = Math.Min(reg, UBound(SRState))
        If iniFile IsNot Nothing Then ReadStateFromIni(iniFile, reg, SRState(REG_INDEX))

        With SRState(REG_INDEX)
            Dim resp(UBound(.ReponseFreq)) As DLL_Ifc.ResponsePoints
            For i As Integer = 0 To UBound(resp)
                resp(i).Freq = .ReponseFreq(i)
                resp(i).Amp = .ResponseAmp(i)
            Next

            ' contSweep comes first: the filter and pole handlers below restart the timers by it.
            contSweep = (.TrgMode = TRG_MODE.CONT)
            m_offsetEnabled = .OffsetState
            m_offsetValue = .OffsetVal
            m_delayEnabled = CBool(.DlyState)
            m_delayValue = CLng(.DlyVal)
            threshold = .ThrshldVal
            thresholdstate = CBool(.ThrshldState)

            rwlStateOut.AcquireWriterLock(2000)
            stateOut.Freq = .Freq
            stateOut.OffsetEnabled = m_offsetEnabled
            stateOut.OffsetVal = m_offsetValue
            stateOut.TrgSrc = If(.TrgSrc = TRG_SRC.EXT_TTL, DLL_Ifc.TRIGGER_SOURCE.EXTERNAL, DLL_Ifc.TRIGGER_SOURCE.INTERNAL)
            stateOut.TrgAuto = (.TrgSrc = TRG_SRC.INT_AUTO)
            stateOut.TrgLvl = .TrgLvl
            stateOut.TrgEdge = .TrgEdge
            stateOut.DlyEnabled = m_delayEnabled
            stateOut.DlyVal = m_delayValue
            stateOut.AvgMode = CInt(.AvgMode)
            stateOut.Averages = CInt(.Averages)
            stateOut.AvgReset = True
            stateOut.Filter = CInt(.Filter)
            stateOut.Poles = CInt(.Poles)
            stateOut.ResponseEnabled = CBool(.ResponseEnabled)
            stateOut.ResponseUsed = CBool(.ResponseUsed)
            stateOut.Response = resp
            stateOut.TriggerOutEnabled = CBool(.TriggerOutEnabled)
            stateOut.TriggerOutInverted = CBool(.TriggerOutInverted)
            rwlStateOut.ReleaseWriterLock()

            btnFreq.Text = String.Format("Freq: {0:F3} GHz", .Freq / 1000000000.0)
            mnuOffset.Checked = m_offsetEnabled
            mnuOffset.Text = If(m_offsetEnabled, String.Format("Offset: {0:F2} dB", m_offsetValue), "Offset: Off")
            mnuDelay.Checked = m_delayEnabled
            mnuDelay.Text = If(m_delayEnabled, String.Format("Delay: {0} usec", m_delayValue), "Delay: Off")
            If thresholdstate Then
                tsbtnThreshold.Text = String.Format(tsbtnThreshold.Tag.ToString + "{0,8:F3} dBm", threshold)
            Else
                tsbtnThreshold.Text = tsbtnThreshold.Tag.ToString + "Off"
            End If

            mnuTrgSrc.Text = trgSrcTxt(.TrgSrc)
            mnuTrgIntAuto.Checked = (.TrgSrc = TRG_SRC.INT_AUTO)
            mnuTrgIntMnl.Checked = (.TrgSrc = TRG_SRC.INT_MNL)
            mnuTrgExtTTL.Checked = (.TrgSrc = TRG_SRC.EXT_TTL)
            mnuTrgIntAuto_Meas.Checked = mnuTrgIntAuto.Checked
            mnuTrgIntManual_Meas.Checked = mnuTrgIntMnl.Checked
            mnuTrgExtTTL_Meas.Checked = mnuTrgExtTTL.Checked
            btnTrgLvl.Text = trgLvlBtnText & String.Format("{0:F1} dBm", .TrgLvl)
            mnuTrgEdgePos.Checked = (.TrgEdge = DLL_Ifc.TRIGGER_EDGE.POSITIVE)
            mnuTrgEdgeNeg.Checked = Not mnuTrgEdgePos.Checked
            mnuTrgEdge.Image = imgToolBar.Images(If(mnuTrgEdgePos.Checked, TB_ICONS.TRG_POS, TB_ICONS.TRG_NEG))
            mnuTrgMode.Text = trgModeTxt(.TrgMode)
            mnuTrgModeCont.Checked = contSweep
            mnuTrgModeSngl.Checked = Not contSweep
            If Not contSweep Then SingleSweepUpdates = 0

            mnuAvg.Text = avgModeTxt(.AvgMode)
            mnuAvgOff.Checked = (.AvgMode = AVG_MODE.OFF)
            mnuAvgAutoReset.Checked = (.AvgMode = AVG_MODE.AUTO_RESET)
            mnuAvgMnlReset.Checked = (.AvgMode = AVG_MODE.MANL_RESET)
            ' cboAverages lists the counts in AVG_IDX order, each entry named for its count.
            For Each avgIdx As AVG_IDX In [Enum].GetValues(GetType(AVG_IDX))
                If avgIdx.ToString = "AVG_" & .Averages Then cboAverages.SelectedIndex = avgIdx
            Next

            mnuResponse.Text = mnuResponse.Tag.ToString() + IIf(stateOut.ResponseEnabled, "On", "Off")
            tsmiTriggerOutEnabled.Checked = stateOut.TriggerOutEnabled
            tsmiTriggerOutInverted.Checked = stateOut.TriggerOutInverted

            cboSwpTime.SelectedIndex = CInt(.SwpIdx)
            UncheckChildMenus(SweepTimeToolStripMenuItem)
            CType(SweepTimeToolStripMenuItem.DropDownItems(CInt(.SwpIdx)), ToolStripMenuItem).Checked = True
            SetSweepTime()
            cboFilter.SelectedIndex = CInt(.Filter)
            cboPoles.SelectedIndex = CInt(.Poles)
        End With

        RECALL_IN_PROGRESS = True
        MEAS_SINCE_RECALL = 0
    End Sub

    ''' <summary>
    ''' Takes the current state into SRState(reg): the sensor settings from stateOut, the rest from
    ''' the form and the measure grid.
    ''' </summary>
    Private Sub WriteCurrentStateToReg(ByVal reg As Integer)
        Dim boxes() As ToolStripTextBox = {measA, measB, measC, measD, measE}
        Dim gatePos() As Single

        ReDim SRState(reg).Mkr(MAX_MARKERS - 1)
        ReDim SRState(reg).Gat(CGrid.Gates.MAX_GATES - 1)
        ReDim SRState(reg).ReponseFreq(UBound(stateOut.Response))
        ReDim SRState(reg).ResponseAmp(UBound(stateOut.Response))
        With SRState(reg)
            .Freq = stateOut.Freq
            .SwpTime = stateOut.SwpTime
            .SwpIdx = stateOut.SwpTimeIdx
            .OffsetState = stateOut.OffsetEnabled
            .OffsetVal = stateOut.OffsetVal
            If stateOut.TrgSrc = DLL_Ifc.TRIGGER_SOURCE.EXTERNAL Then
                .TrgSrc = TRG_SRC.EXT_TTL
            ElseIf stateOut.TrgAuto Then
                .TrgSrc = TRG_SRC.INT_AUTO
            Else
                .TrgSrc = TRG_SRC.INT_MNL
            End If
            .TrgLvl = stateOut.TrgLvl
            .TrgEdge = stateOut.TrgEdge
            .TrgMode = If(contSweep, TRG_MODE.CONT, TRG_MODE.SNGL)
            .DlyState = If(stateOut.DlyEnabled, 1, 0)
            .DlyVal = stateOut.DlyVal
            .ThrshldState = If(thresholdstate, 1, 0)
            .ThrshldVal = threshold
            .RefLvl = REF_LEVEL
            .RefLvlRngRes = NOISE_FLOOR
            .StartHighLight = subTraceStart
            .StopHighLight = subTraceStop
            .AvgMode = stateOut.AvgMode
            .Averages = stateOut.Averages
            For i As Integer = 0 To MAX_MARKERS - 1
                .Mkr(i).MkrState = gridMeasure.MarkerState(i)
                .Mkr(i).NmlPos = gridMeasure.MkrPos(i).X
                .Mkr(i).DltPos = gridMeasure.DltaMkrAbsPos(i).X
            Next
            For i As Integer = 0 To CGrid.Gates.MAX_GATES - 1
                gatePos = gridMeasure.GatePosition(i)
                .Gat(i).GatState = gridMeasure.GateState(i)
                .Gat(i).GatMeas = CInt(boxes(i).Tag)
                .Gat(i).GatLeft = gatePos(0)
                .Gat(i).GatRight = gatePos(1)
            Next
            .ResponseEnabled = If(stateOut.ResponseEnabled, 1, 0)
            .ResponseUsed = If(stateOut.ResponseUsed, 1, 0)
            For i As Integer = 0 To UBound(stateOut.Response)
                .ReponseFreq(i) = stateOut.Response(i).Freq
                .ResponseAmp(i) = stateOut.Response(i).Amp
            Next
            .Filter = stateOut.Filter
            .Poles = stateOut.Poles
            .TriggerOutEnabled = If(stateOut.TriggerOutEnabled, 1, 0)
            .TriggerOutInverted = If(stateOut.TriggerOutInverted, 1, 0)
        End With
    End Sub

    Private Sub WriteAllStates()
        Dim iniFile As String = IniFilePath()

        For i As Integer = FIRST_STATE To LAST_STATE
            WriteStateToIni(iniFile, i, SRState(i))
        Next
    End Sub

    Private Sub Create_INI_If_It_Does_Not_Exist()
        If Not System.IO.File.Exists(IniFilePath()) Then WriteAllStates()
    End Sub

    ''' <summary>
    ''' One display update from stateIn outside the timers: the latest trace into pts and the
    ''' panorama, when it has as many points.
    ''' </summary>
    Private Sub tmrMeasUpdate()
        Try
            rwlStateIn.AcquireReaderLock(2000)
        Catch ex As ApplicationException
            Exit Sub
        End Try
        Try
            stateIn.CopyState(m_copyOfStateIn)
        Finally
            rwlStateIn.ReleaseReaderLock()
        End Try

        If m_copyOfStateIn.Success AndAlso UBound(m_copyOfStateIn.tr) = UBound(pts) Then
            For i As Integer = 0 To UBound(pts)
                pts(i).Y = CSng(m_copyOfStateIn.tr(i))
            Next
            gridPanorama.Trace = pts
        End If
    End Sub

    ''' <summary>
    ''' The values of a register in SRKeys order; Booleans are kept as -1 and 0. The Mkr to
    ''' GatRight keys and the response table are not single values and read 0 here.
    ''' </summary>
    Private Function RegisterValues(ByVal st As SR_State) As Double()
        With st
            Return New Double() {.Freq, .SwpTime, .SwpIdx, CDbl(.OffsetState), .OffsetVal, .TrgSrc, .TrgLvl, .TrgEdge, .TrgMode, _
                                 .DlyState, .DlyVal, .ThrshldState, .ThrshldVal, .RefLvl, .RefLvlRngRes, .StartHighLight, .StopHighLight, _
                                 .AvgMode, .Averages, 0, 0, 0, 0, 0, 0, 0, 0, 0, _
                                 .MeasUnits, .ResponseEnabled, .ResponseUsed, 0, 0, .Filter, .Poles, .TriggerOutEnabled, .TriggerOutInverted}
        End With
    End Function

    ''' <summary>
    ''' Section INI_FILE_SECTION_PREFIX &amp; reg of iniFile holds register st: one SRKeys key a
    ''' value, one key a marker or gate field ("Mkr1NmlPos", "Gat1GatLeft") and the response table
    ''' as comma lists under RespFreq and RespAmp. Numbers are written culture-invariant.
    ''' </summary>
    Private Sub WriteStateToIni(ByVal iniFile As String, ByVal reg As Integer, ByVal st As SR_State)
        Dim sect As String = INI_FILE_SECTION_PREFIX & reg
        Dim vals() As Double = RegisterValues(st)
        Dim inv As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
        Dim mkr As String
        Dim gat As String

        For k As Integer = 0 To UBound(SRKeys)
            If k < SRKeyEnums.Mkr Or k > SRKeyEnums.GatRight Then
                WritePrivateProfileString(sect, SRKeys(k), vals(k).ToString(inv), iniFile)
            End If
        Next
        With st
            For i As Integer = 0 To UBound(.Mkr)
                mkr = SRKeys(SRKeyEnums.Mkr) & (i + 1)
                WritePrivateProfileString(sect, mkr & SRKeys(SRKeyEnums.MkrState), CInt(.Mkr(i).MkrState).ToString, iniFile)
                WritePrivateProfileString(sect, mkr & SRKeys(SRKeyEnums.NmlPos), .Mkr(i).NmlPos.ToString(inv), iniFile)
                WritePrivateProfileString(sect, mkr & SRKeys(SRKeyEnums.DltPos), .Mkr(i).DltPos.ToString(inv), iniFile)
            Next
            For i As Integer = 0 To UBound(.Gat)
                gat = SRKeys(SRKeyEnums.Gat) & (i + 1)
                WritePrivateProfileString(sect, gat & SRKeys(SRKeyEnums.GatState), CInt(.Gat(i).GatState).ToString, iniFile)
                WritePrivateProfileString(sect, gat & SRKeys(SRKeyEnums.GatMeas), CInt(.Gat(i).GatMeas).ToString, iniFile)
                WritePrivateProfileString(sect, gat & SRKeys(SRKeyEnums.GatLeft), .Gat(i).GatLeft.ToString(inv), iniFile)
                WritePrivateProfileString(sect, gat & SRKeys(SRKeyEnums.GatRight), .Gat(i).GatRight.ToString(inv), iniFile)
            Next
            WritePrivateProfileString(sect, "RespFreq", String.Join(",", Array.ConvertAll(.ReponseFreq, Function(x) x.ToString(inv))), iniFile)
            WritePrivateProfileString(sect, "RespAmp", String.Join(",", Array.ConvertAll(.ResponseAmp, Function(x) x.ToString(inv))), iniFile)
        End With
    End Sub

    ''' <summary>
    ''' Reads register reg of iniFile, laid out as WriteStateToIni writes it, into st; a key the
    ''' file lacks leaves its field as it was.
    ''' </summary>
    Private Sub ReadStateFromIni(ByVal iniFile As String, ByVal reg As Integer, ByRef st As SR_State)
        Dim sect As String = INI_FILE_SECTION_PREFIX & reg
        Dim vals() As Double = RegisterValues(st)
        Dim mkr As String
        Dim gat As String
        Dim list As String

        For k As Integer = 0 To UBound(SRKeys)
            vals(k) = IniReadValue(iniFile, sect, SRKeys(k), vals(k))
        Next
        With st
            .Freq = vals(SRKeyEnums.Freq)
            .SwpTime = vals(SRKeyEnums.SwpTime)
            .SwpIdx = vals(SRKeyEnums.SwpIdx)
            .OffsetState = vals(SRKeyEnums.OffsetState)
            .OffsetVal = vals(SRKeyEnums.OffsetVal)
            .TrgSrc = vals(SRKeyEnums.TrgSrc)
            .TrgLvl = vals(SRKeyEnums.TrgLvl)
            .TrgEdge = vals(SRKeyEnums.TrgEdge)
            .TrgMode = vals(SRKeyEnums.TrgMode)
            .DlyState = vals(SRKeyEnums.DlyState)
            .DlyVal = vals(SRKeyEnums.DlyVal)
            .ThrshldState = vals(SRKeyEnums.ThrshldState)
            .ThrshldVal = vals(SRKeyEnums.ThrshldVal)
            .RefLvl = vals(SRKeyEnums.RefLvl)
            .RefLvlRngRes = vals(SRKeyEnums.RefLvlRngRes)
            .StartHighLight = vals(SRKeyEnums.StartHighLight)
            .StopHighLight = vals(SRKeyEnums.StopHighLight)
            .AvgMode = vals(SRKeyEnums.AvgMode)
            .Averages = vals(SRKeyEnums.Averages)
            ' The keys after GatRight, in SRKeys order.
            .MeasUnits = vals(SRKeyEnums.GatRight + 1)
            .ResponseEnabled = vals(SRKeyEnums.GatRight + 2)
            .ResponseUsed = vals(SRKeyEnums.GatRight + 3)
            .Filter = vals(SRKeyEnums.GatRight + 6)
            .Poles = vals(SRKeyEnums.GatRight + 7)
            .TriggerOutEnabled = vals(SRKeyEnums.GatRight + 8)
            .TriggerOutInverted = vals(SRKeyEnums.GatRight + 9)

            For i As Integer = 0 To UBound(.Mkr)
                mkr = SRKeys(SRKeyEnums.Mkr) & (i + 1)
                .Mkr(i).MkrState = IniReadValue(iniFile, sect, mkr & SRKeys(SRKeyEnums.MkrState), .Mkr(i).MkrState)
                .Mkr(i).NmlPos = IniReadValue(iniFile, sect, mkr & SRKeys(SRKeyEnums.NmlPos), .Mkr(i).NmlPos)
                .Mkr(i).DltPos = IniReadValue(iniFile, sect, mkr & SRKeys(SRKeyEnums.DltPos), .Mkr(i).DltPos)
            Next
            For i As Integer = 0 To UBound(.Gat)
                gat = SRKeys(SRKeyEnums.Gat) & (i + 1)
                .Gat(i).GatState = IniReadValue(iniFile, sect, gat & SRKeys(SRKeyEnums.GatState), .Gat(i).GatState)
                .Gat(i).GatMeas = IniReadValue(iniFile, sect, gat & SRKeys(SRKeyEnums.GatMeas), .Gat(i).GatMeas)
                .Gat(i).GatLeft = IniReadValue(iniFile, sect, gat & SRKeys(SRKeyEnums.GatLeft), .Gat(i).GatLeft)
                .Gat(i).GatRight = IniReadValue(iniFile, sect, gat & SRKeys(SRKeyEnums.GatRight), .Gat(i).GatRight)
            Next

            list = IniReadText(iniFile, sect, "RespFreq", 16384)
            If list.Length > 0 Then .ReponseFreq = Array.ConvertAll(list.Split(","c), Function(s) Val(s))
            list = IniReadText(iniFile, sect, "RespAmp", 16384)
            If list.Length > 0 Then .ResponseAmp = Array.ConvertAll(list.Split(","c), Function(s) Val(s))
        End With
    End Sub

    ''' <summary>
    ''' The value of key, or "" when the section or key is missing. Text longer than size - 1 is
    ''' cut off.
    ''' </summary>
    Private Function IniReadText(ByVal iniFile As String, ByVal sect As String, ByVal key As String, ByVal size As Integer) As String
        Dim buf As String = New String(" "c, size)
        Dim n As Integer = GetPrivateProfileString(sect, key, "", buf, size, iniFile)

        Return buf.Substring(0, n)
    End Function

    Private Function IniReadValue(ByVal iniFile As String, ByVal sect As String, ByVal key As String, ByVal dflt As Double) As Double
        Dim text As String = IniReadText(iniFile, sect, key, 64)

        If text.Length = 0 Then Return dflt
        Return Val(text)
    End Function

#End Region

End Class
