Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Gates"

    ''' <summary>
    ''' The items of the gate drop-downs mnuGateMeasA to E, the toolbar version of
    ''' tsmiGateMeas_Click. Each Tag is 100 * gate + MEAS. Gate Off (REALLY_OFF) switches the gate
    ''' off. Every other item switches the gate on with that measurement and makes it the active
    ''' gate; No Measurement (OFF) leaves it on with none. A gate that was off starts at the centre
    ''' of the measure window (TurnGateOn).
    ''' </summary>
    Private Sub mnuGateMeasItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            mnuOffA.Click, mnuRTA.Click, mnuFTA.Click, mnuPWA.Click, mnuPRTA.Click, mnuFreqA.Click, mnuDCA.Click, mnuPlsPwrA.Click, mnuPkPwrA.Click, _
            mnuAvgPwrA.Click, mnuCFA.Click, mnuDroopA.Click, mnuOSA.Click, mnuReallyOffA.Click, mnuPowerSetA.Click, mnuTimeFreqSetA.Click, mnuMixedSetA.Click, _
            mnuOffB.Click, mnuRTB.Click, mnuFTB.Click, mnuPWB.Click, mnuPRTB.Click, mnuFreqB.Click, mnuDCB.Click, mnuPlsPwrB.Click, mnuPkPwrB.Click, _
            mnuAvgPwrB.Click, mnuCFB.Click, mnuDroopB.Click, mnuOSB.Click, mnuReallyOffB.Click, mnuPowerSetB.Click, mnuTimeFreqSetB.Click, mnuMixedSetB.Click, _
            mnuOffC.Click, mnuRTC.Click, mnuFTC.Click, mnuPWC.Click, mnuPRTC.Click, mnuFreqC.Click, mnuDCC.Click, mnuPlsPwrC.Click, mnuPkPwrC.Click, _
            mnuAvgPwrC.Click, mnuCFC.Click, mnuDroopC.Click, mnuOSC.Click, mnuReallyOffC.Click, mnuPowerSetC.Click, mnuTimeFreqSetC.Click, mnuMixedSetC.Click, _
            mnuOffD.Click, mnuRTD.Click, mnuFTD.Click, mnuPWD.Click, mnuPRTD.Click, mnuFreqD.Click, mnuDCD.Click, mnuPlsPwrD.Click, mnuPkPwrD.Click, _
            mnuAvgPwrD.Click, mnuCFD.Click, mnuDroopD.Click, mnuOSD.Click, mnuReallyOffD.Click, mnuPowerSetD.Click, mnuTimeFreqSetD.Click, mnuMixedSetD.Click, _
            mnuOffE.Click, mnuRTE.Click, mnuFTE.Click, mnuPWE.Click, mnuPRTE.Click, mnuFreqE.Click, mnuDCE.Click, mnuPlsPwrE.Click, mnuPkPwrE.Click, _
            mnuAvgPwrE.Click, mnuCFE.Click, mnuDroopE.Click, mnuOSE.Click, mnuReallyOffE.Click, mnuPowerSetE.Click, mnuTimeFreqSetE.Click, mnuMixedSetE.Click
        Dim mnuItm As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim idx As Integer = CInt(mnuItm.Tag)
        Dim reallyOff As Boolean = ((idx Mod 100) = MEAS.REALLY_OFF)

        ' GateStateChanges unchecks the drop-down, so the check comes after it.
        GateStateChanges(idx, reallyOff)
        mnuItm.Checked = True
        If Not reallyOff Then
            ActivateGateButton(idx \ 100)
        End If
        PaintTheTrace()
    End Sub

    ''' <summary>
    ''' Set Gate Position of drop-downs mnuGateMeasA to E, and of the gate context menu for the
    ''' active gate: the left and right sides are typed in usec. A gate that is off is switched on
    ''' first, with no measurement, so that the new sides are shown.
    ''' </summary>
    Private Sub mnuSetGatePos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            mnuSetGatePosA.Click, mnuSetGatePosB.Click, mnuSetGatePosC.Click, mnuSetGatePosD.Click, mnuSetGatePosE.Click, mnuCtxSetGatePosition.Click
        Dim posItems() As ToolStripMenuItem = {mnuSetGatePosA, mnuSetGatePosB, mnuSetGatePosC, mnuSetGatePosD, mnuSetGatePosE}
        Dim offItems() As ToolStripMenuItem = {mnuOffA, mnuOffB, mnuOffC, mnuOffD, mnuOffE}
        Dim gateBtns() As ToolStripButton = {mnuGateA, mnuGateB, mnuGateC, mnuGateD, mnuGateE}
        Dim gateIdx As Integer = Array.IndexOf(posItems, sender) + 1
        Dim sides() As Single

        ' mnuCtxSetGatePosition is in none of the drop-downs.
        If gateIdx = 0 Then gateIdx = ActiveGateIdx()
        If gateIdx = INVALID_GAT_IDX Then Exit Sub

        sides = gridMeasure.GatePosition(gateIdx - 1)
        If Not AskGateSide(gateBtns(gateIdx - 1).Tag.ToString & ", left side", sides(0)) Then Exit Sub
        If Not AskGateSide(gateBtns(gateIdx - 1).Tag.ToString & ", right side", sides(1)) Then Exit Sub

        If gridMeasure.GateState(gateIdx - 1) = CGrid.Gates.GATE_STATES.OFF Then
            offItems(gateIdx - 1).PerformClick()
        End If
        gridMeasure.GatePosition(gateIdx - 1) = sides
        ActivateGateButton(gateIdx)
        PaintTheTrace()
    End Sub

    ''' <summary>
    ''' Asks for one gate side in usec, offering value. True, with value changed, for a time within
    ''' the trace (pts(0).X to the last X); False on Cancel, and after a message for anything else.
    ''' </summary>
    Private Function AskGateSide(ByVal what As String, ByRef value As Single) As Boolean
        Dim lo As Single = pts(0).X
        Dim hi As Single = pts(UBound(pts)).X
        Dim typed As Double

        If Not AskSettingValue(what & " in usec:", Me.Text, value, typed) Then Return False
        If typed < lo Or typed > hi Then
            MsgBox(String.Format("A gate side must lie between {0:F3} and {1:F3} usec.", lo, hi), MsgBoxStyle.Exclamation, Me.Text)
            Return False
        End If
        value = CSng(typed)
        Return True
    End Function

#End Region

#Region "Auto Measure"

    ''' <summary>
    ''' Measures the whole trace into autoMeasRslt and shows it in pgAutoMeasure, where
    ''' tsmiCopyAutoMeasureData copies it from. A trace whose peak stays below the model's
    ''' auto-measure threshold holds no pulse: every reading is then NaN, which the grid shows as
    ''' an error.
    ''' </summary>
    Private Sub tsBtnAutoMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnAutoMeasure.Click
        Dim lt As Double = pts(0).X
        Dim rt As Double = pts(UBound(pts)).X
        Dim limit As Double = AUTO_MEAS_THRESHOLD
        Dim noPulse As Boolean

        If MN = GblNotation.MODEL_NUMBER.LB680A Then limit = AUTO_MEAS_THRESHOLD_LB680A
        noPulse = Not (PeakPower(lt, rt) >= limit)

        With autoMeasRslt
            .PkPwr = If(noPulse, Double.NaN, PeakPower(lt, rt))
            .PlsPwr = If(noPulse, Double.NaN, PulsePower(lt, rt))
            .AvgPwr = If(noPulse, Double.NaN, AveragePower(lt, rt))
            .RT = If(noPulse, Double.NaN, RiseTime(lt, rt))
            .FT = If(noPulse, Double.NaN, FallTime(lt, rt))
            .PW = If(noPulse, Double.NaN, PulseWidth(lt, rt))
            .PRTVal = If(noPulse, Double.NaN, PRT(lt, rt))
            .PRFVal = If(noPulse, Double.NaN, Freq(lt, rt))
            .CF = If(noPulse, Double.NaN, CrestFactor(lt, rt))
            .DroopVal = If(noPulse, Double.NaN, Droop(lt, rt))
            .OverShootVal = If(noPulse, Double.NaN, OverShoot(lt, rt))
            .OnOffRatioVal = If(noPulse, Double.NaN, PwrMeasHiLvl.PWR_MEAS.OnOffRatio(pts, lt, rt, PULSE_RF_CRIT))
            .DCVal = If(noPulse, Double.NaN, DutyCycle(lt, rt))
        End With
        pgAutoMeasure.SelectedObject = autoMeasRslt
        pgAutoMeasure.Refresh()
    End Sub

#End Region

End Class
