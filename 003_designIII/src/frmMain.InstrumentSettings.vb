Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Seconds without a new trace before ClearResetAverages blanks the display; tsBtnSetTimeOut
    ''' sets it.
    ''' </summary>
    Private traceTimeOut As Integer = 10

#Region "Instrument Settings"

    ''' <summary>
    ''' Makes change to stateOut under its writer lock with both timers stopped, then restarts the
    ''' timer of the sweep mode. CMeas hands the change to the sensor on the next acquisition.
    ''' </summary>
    Private Sub ChangeSensorSetting(ByVal change As Action)
        tmrMeas.Enabled = False
        tmrSingleSweep.Enabled = False

        rwlStateOut.AcquireWriterLock(5000)
        Try
            change()
        Finally
            rwlStateOut.ReleaseWriterLock()
        End Try

        tmrMeas.Enabled = contSweep
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled
    End Sub

    ''' <summary>
    ''' Asks for a number, offering current. False when the user cancels or types no number; a typed
    ''' text that is not a number is refused with a message.
    ''' </summary>
    Private Function AskSettingValue(ByVal prompt As String, ByVal title As String, ByVal current As Double, ByRef value As Double) As Boolean
        Dim text As String = InputBox(prompt, title, current.ToString)

        If text.Trim = "" Then Return False
        If Not IsNumeric(text) Then
            MsgBox("""" & text & """ is not a number.", MsgBoxStyle.Exclamation, title)
            Return False
        End If
        value = CDbl(text)
        Return True
    End Function

    Private Sub btnFreq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFreq.Click, mnuFrequency.Click
        Dim ghz As Double

        If AskSettingValue("Frequency in GHz:", "Frequency", stateOut.Freq / 1000000000.0, ghz) Then
            If Not SetFrequency(ghz * 1000000000.0) Then
                MsgBox(String.Format("The frequency must lie between {0:F3} and {1:F3} GHz.", MIN_FREQ / 1000000000.0, MAX_FREQ / 1000000000.0), _
                       MsgBoxStyle.Exclamation, "Frequency")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends freq (Hz) to the sensor and shows it on btnFreq; one outside MIN_FREQ to MAX_FREQ is
    ''' refused (False).
    ''' </summary>
    Private Function SetFrequency(ByVal freq As Double) As Boolean
        If freq < MIN_FREQ Or freq > MAX_FREQ Then Return False
        ChangeSensorSetting(Sub() stateOut.Freq = freq)
        btnFreq.Text = String.Format("Freq: {0:F3} GHz", freq / 1000000000.0)
        Return True
    End Function

    ''' <summary>
    ''' The top of the measure grid; its range in dB stays as it is.
    ''' </summary>
    Private Sub mnuRefLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefLevel.Click, mnuMeasRefLevel.Click
        Dim refLvl As Double

        If AskSettingValue("Reference level in dBm:", "Reference Level", REF_LEVEL, refLvl) Then
            SetRefLevel(refLvl, REF_LEVEL - NOISE_FLOOR)
            If Not contSweep Then PaintTheTrace()
        End If
    End Sub

    ''' <summary>
    ''' An offset of 0 dB turns the offset off.
    ''' </summary>
    Private Sub mnuOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOffset.Click
        Dim offset As Double

        If AskSettingValue("Offset in dB (0 for none):", "Offset", m_offsetValue, offset) Then
            m_offsetValue = offset
            m_offsetEnabled = (offset <> 0)
            ChangeSensorSetting(Sub()
                                    stateOut.OffsetEnabled = m_offsetEnabled
                                    stateOut.OffsetVal = m_offsetValue
                                End Sub)
            mnuOffset.Checked = m_offsetEnabled
            mnuOffset.Text = If(m_offsetEnabled, String.Format("Offset: {0:F2} dB", m_offsetValue), "Offset: Off")
            If Not contSweep Then PaintTheTrace()
        End If
    End Sub

    ''' <summary>
    ''' The trigger delay in whole usec; 0 turns it off.
    ''' </summary>
    Private Sub mnuDelay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelay.Click
        Dim dly As Double

        If AskSettingValue("Trigger delay in usec (0 for none):", "Delay", m_delayValue, dly) Then
            m_delayValue = CLng(dly)
            m_delayEnabled = (m_delayValue <> 0)
            ChangeSensorSetting(Sub()
                                    stateOut.DlyEnabled = m_delayEnabled
                                    stateOut.DlyVal = m_delayValue
                                End Sub)
            mnuDelay.Checked = m_delayEnabled
            mnuDelay.Text = If(m_delayEnabled, String.Format("Delay: {0} usec", m_delayValue), "Delay: Off")
        End If
    End Sub

    ''' <summary>
    ''' The st items stand in the Sweep Time menu in cboSwpTime's order, so an item's place there
    ''' is its SWP_TIME_IDX.
    ''' </summary>
    Private Sub stSweepTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            st10usec.Click, st20usec.Click, st50usec.Click, st100usec.Click, st200usec.Click, st500usec.Click, _
            st1msec.Click, st2msec.Click, st5msec.Click, st10msec.Click, st20msec.Click, st50msec.Click, _
            st100msec.Click, st200msec.Click, st500msec.Click, st1sec.Click
        Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        UncheckChildMenus(SweepTimeToolStripMenuItem)
        item.Checked = True
        cboSwpTime.SelectedIndex = SweepTimeToolStripMenuItem.DropDownItems.IndexOf(item)
        SetSweepTime()
        If Not contSweep Then PaintTheTrace()
    End Sub

#End Region

#Region "Triggering"

    ''' <summary>
    ''' Both trigger source menus; the sensor knows an internal and an external source, and Int
    ''' Auto free-runs when no trigger comes.
    ''' </summary>
    Private Sub mnuTrgSrc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            mnuTrgIntAuto.Click, mnuTrgIntMnl.Click, mnuTrgExtTTL.Click, _
            mnuTrgIntAuto_Meas.Click, mnuTrgIntManual_Meas.Click, mnuTrgExtTTL_Meas.Click
        Dim src As TRG_SRC = TRG_SRC.INT_AUTO

        If sender Is mnuTrgIntMnl Or sender Is mnuTrgIntManual_Meas Then
            src = TRG_SRC.INT_MNL
        ElseIf sender Is mnuTrgExtTTL Or sender Is mnuTrgExtTTL_Meas Then
            src = TRG_SRC.EXT_TTL
        End If
        ChangeSensorSetting(Sub()
                                stateOut.TrgSrc = If(src = TRG_SRC.EXT_TTL, DLL_Ifc.TRIGGER_SOURCE.EXTERNAL, DLL_Ifc.TRIGGER_SOURCE.INTERNAL)
                                stateOut.TrgAuto = (src = TRG_SRC.INT_AUTO)
                            End Sub)

        mnuTrgSrc.Text = trgSrcTxt(src)
        mnuTrgIntAuto.Checked = (src = TRG_SRC.INT_AUTO)
        mnuTrgIntMnl.Checked = (src = TRG_SRC.INT_MNL)
        mnuTrgExtTTL.Checked = (src = TRG_SRC.EXT_TTL)
        mnuTrgIntAuto_Meas.Checked = mnuTrgIntAuto.Checked
        mnuTrgIntManual_Meas.Checked = mnuTrgIntMnl.Checked
        mnuTrgExtTTL_Meas.Checked = mnuTrgExtTTL.Checked
    End Sub

    Private Sub btnTrgLvl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrgLvl.Click, mnuTrgLvl.Click
        Dim lvl As Double

        If AskSettingValue("Trigger level in dBm:", "Trigger Level", stateOut.TrgLvl, lvl) Then
            ChangeSensorSetting(Sub() stateOut.TrgLvl = lvl)
            btnTrgLvl.Text = trgLvlBtnText & String.Format("{0:F1} dBm", lvl)
        End If
    End Sub

    Private Sub mnuTrgEdgePos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrgEdgePos.Click, mnuTrgEdgeNeg.Click
        Dim edge As DLL_Ifc.TRIGGER_EDGE = If(sender Is mnuTrgEdgeNeg, DLL_Ifc.TRIGGER_EDGE.NEGATIVE, DLL_Ifc.TRIGGER_EDGE.POSITIVE)

        ChangeSensorSetting(Sub() stateOut.TrgEdge = edge)
        UncheckChildMenus(mnuTrgEdge)
        CType(sender, ToolStripMenuItem).Checked = True
        mnuTrgEdge.Image = imgToolBar.Images(If(edge = DLL_Ifc.TRIGGER_EDGE.POSITIVE, TB_ICONS.TRG_POS, TB_ICONS.TRG_NEG))
    End Sub

    Private Sub mnuTrgEdge_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrgEdge.DoubleClick
        If mnuTrgEdgePos.Checked Then
            mnuTrgEdgeNeg.PerformClick()
        Else
            mnuTrgEdgePos.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Continuous sweep runs tmrMeas, which re-arms the sensor on every tick; single sweep runs
    ''' tmrSingleSweep, which only shows what has arrived.
    ''' </summary>
    Private Sub mnuTrgMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrgModeCont.Click, mnuTrgModeSngl.Click
        Dim trgMode As TRG_MODE = If(sender Is mnuTrgModeSngl, TRG_MODE.SNGL, TRG_MODE.CONT)

        contSweep = (trgMode = TRG_MODE.CONT)
        mnuTrgMode.Text = trgModeTxt(trgMode)
        UncheckChildMenus(mnuTrgMode)
        CType(sender, ToolStripMenuItem).Checked = True
        If Not contSweep Then SingleSweepUpdates = 0

        tmrMeas.Enabled = contSweep
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled
    End Sub

    Private Sub mnuTrgMode_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrgMode.DoubleClick
        If contSweep Then
            mnuTrgModeSngl.PerformClick()
        Else
            mnuTrgModeCont.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' One tick of tmrMeas, run at once, arms one acquisition. tmrSingleSweep shows the trace in
    ''' its next three updates; restarted here, it leaves the acquisition a timer interval first.
    ''' </summary>
    Private Sub btnSngSweep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSngSweep.Click
        makeOneSweep = True
        SingleSweepUpdates = 0
        tmrSingleSweep.Enabled = False
        tmrMeas_Tick(tmrMeas, EventArgs.Empty)
        tmrSingleSweep.Enabled = Not contSweep
    End Sub

    Private Sub tsmiTriggerOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiTriggerOutEnabled.Click, tsmiTriggerOutInverted.Click
        Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        item.Checked = Not item.Checked
        ChangeSensorSetting(Sub()
                                stateOut.TriggerOutEnabled = tsmiTriggerOutEnabled.Checked
                                stateOut.TriggerOutInverted = tsmiTriggerOutInverted.Checked
                            End Sub)
    End Sub

    ''' <summary>
    ''' How long the last trace stays shown when no new one comes (ClearResetAverages), at least a
    ''' second.
    ''' </summary>
    Private Sub tsBtnSetTimeOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSetTimeOut.Click
        Dim secs As Double

        If AskSettingValue("Seconds without a new trace before the display is cleared:", "Time Out", traceTimeOut, secs) Then
            If secs < 1 Then
                MsgBox("The time-out must be at least 1 second.", MsgBoxStyle.Exclamation, "Time Out")
            Else
                traceTimeOut = CInt(secs)
                tsBtnSetTimeOut.Text = String.Format("Time Out: {0} s", traceTimeOut)
            End If
        End If
    End Sub

#End Region

#Region "Averaging"

    Private Sub mnuAvgMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAvgOff.Click, mnuAvgAutoReset.Click, mnuAvgMnlReset.Click
        Dim avgMode As AVG_MODE = AVG_MODE.OFF

        If sender Is mnuAvgAutoReset Then
            avgMode = AVG_MODE.AUTO_RESET
        ElseIf sender Is mnuAvgMnlReset Then
            avgMode = AVG_MODE.MANL_RESET
        End If
        ChangeSensorSetting(Sub() stateOut.AvgMode = avgMode)
        mnuAvg.Text = avgModeTxt(avgMode)
        UncheckChildMenus(mnuAvg)
        CType(sender, ToolStripMenuItem).Checked = True
    End Sub

    ''' <summary>
    ''' Off, auto reset, manual reset, and round again.
    ''' </summary>
    Private Sub mnuAvg_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAvg.DoubleClick
        Dim items() As ToolStripMenuItem = {mnuAvgOff, mnuAvgAutoReset, mnuAvgMnlReset}

        items((stateOut.AvgMode + 1) Mod items.Length).PerformClick()
    End Sub

    ''' <summary>
    ''' The entries are the AVG_IDX counts as text.
    ''' </summary>
    Private Sub cboAverages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAverages.SelectedIndexChanged
        ChangeSensorSetting(Sub() stateOut.Averages = CInt(cboAverages.SelectedItem))
    End Sub

    Private Sub btnAvgReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvgReset.Click
        ChangeSensorSetting(Sub() stateOut.AvgReset = True)
    End Sub

    ''' <summary>
    ''' The Tag of each Update Rate item is the tmrMeas interval in ms.
    ''' </summary>
    Private Sub mnuUpdateRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            mnuVerySlowUpdateRate.Click, mnuSlowUpdateRate.Click, mnuMediumUpdateRate.Click, mnuFastUpdateRate.Click, mnuFastestUpdateRate.Click
        tmrMeas.Interval = CInt(CType(sender, ToolStripMenuItem).Tag)
        UncheckChildMenus(mnuUpdateRate)
        CType(sender, ToolStripMenuItem).Checked = True
    End Sub

#End Region

End Class
