Imports design_III

''' <summary>
''' Gates A to E through their drop-down items, and the auto-measure panel. The stand-in sensor
''' sends a 5 dBm pulse 50 usec wide every 200 usec; a made trace is written into the form's trace
''' with the timers stopped, so no sweep replaces it.
''' </summary>
<Collection("MainForm")>
Public Class GateTests
    ''' <summary>
    ''' The fixture is shared with the other test classes of the "MainForm" collection, so each test
    ''' here leaves gates off and tmrMeas running for the next one.
    ''' </summary>
    Private ReadOnly fx As MainFormFixture
    Private ReadOnly f As frmMain

    Public Sub New(ByVal fixture As MainFormFixture)
        ' RECALL_IN_PROGRESS is a private instance field read by reflection; if it were renamed,
        ' GetField would return Nothing and the wait below would fail on GetValue.
        Dim recall As Reflection.FieldInfo = GetType(frmMain).GetField("RECALL_IN_PROGRESS", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        fx = fixture
        f = fixture.Form
        ' The preset's recall ends two sweeps after it starts by putting the gates as it stored them.
        Assert.True(fx.WaitFor(Function() Not CBool(recall.GetValue(f)), 20000))
    End Sub

    ''' <summary>
    ''' Returns the form's own pts array rather than a copy, so setting an element's Y here changes
    ''' the trace the form measures.
    ''' </summary>
    Private Function Trace() As PointF()
        Return CType(GetType(frmMain).GetField("pts", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), PointF())
    End Function

    ''' <summary>
    ''' Stops both timers and fills the trace with ten pulses: 0 dBm for the first quarter of every
    ''' tenth of the sweep, then one sample at -10 dBm as it falls, -60 dBm between. Returns the
    ''' period in usec.
    ''' </summary>
    Private Function MakePulseTrain() As Single
        Dim pts() As PointF = Trace()
        ' prt is a tenth of the last sample's time, so ten periods fill the trace: with a last X
        ' of 1000 usec, prt is 100.
        Dim prt As Single = pts(UBound(pts)).X / 10

        ' Both timers are stopped before any point is written; this and every call below run
        ' inside fx.UI, on the form's thread.
        f.tmrMeas.Enabled = False
        f.tmrSingleSweep.Enabled = False
        For i As Integer = 0 To UBound(pts)
            ' With prt = 100: X = 10 gives 10 < 25, so 0 dBm; X = 25 follows a 0 dBm sample, so
            ' -10 dBm; X = 26 gives -60 dBm.
            If pts(i).X Mod prt < prt / 4 Then
                pts(i).Y = 0.0F
            Else
                ' Only the first sample after a 0 dBm run is set to -10; the next one sees -10
                ' before it and falls to -60.
                pts(i).Y = If(i > 0 AndAlso pts(i - 1).Y = 0.0F, -10.0F, -60.0F)
            End If
        Next
        Return prt
    End Function

    ''' <summary>
    ''' Called from each test's Finally. tmrMeas restarts continuous sweeps that overwrite a made
    ''' trace, while tmrSingleSweep is left off.
    ''' </summary>
    Private Sub AllGatesOffAndSweep()
        f.btnAllGatesOff.PerformClick()
        f.tmrMeas.Enabled = True
    End Sub

    <Fact>
    Public Sub GateTurnsOnWithItsMeasurementAndOffThroughItsMenuItems()
        fx.UI(Sub()
                  Try
                      ' def(0) and def(2) are the measured window's start and stop; for a window
                      ' of 0 to 1000 usec, centre is 500.
                      Dim def() As Single = f.gridMeasure.GridDefinitionTmAmp
                      Dim centre As Single = def(0) + (def(2) - def(0)) / 2

                      ' Gate C is index 2 (A = 0 to E = 4). A gate turned on from off opens with
                      ' both sides at the window centre.
                      f.mnuRTC.PerformClick()
                      Assert.Equal(CGrid.Gates.GATE_STATES.ON, f.gridMeasure.GateState(2))
                      Assert.Equal("Rise Time", f.mnuGateMeasC.Text)
                      Assert.True(f.mnuRTC.Checked And f.mnuGateC.Checked)
                      Assert.Equal(New Single() {centre, centre}, f.gridMeasure.GatePosition(2))

                      ' A gate that is on keeps its sides when its measurement changes.
                      f.gridMeasure.GatePosition(2) = New Single() {100, 300}
                      f.mnuFTC.PerformClick()
                      Assert.Equal(New Single() {100, 300}, f.gridMeasure.GatePosition(2))
                      Assert.True(f.mnuFTC.Checked And Not f.mnuRTC.Checked)

                      ' mnuOffC keeps gate C on but drops its measurement ("---"); only
                      ' mnuReallyOffC below turns the gate off and shows "Off".
                      f.mnuOffC.PerformClick()
                      Assert.Equal(CGrid.Gates.GATE_STATES.ON, f.gridMeasure.GateState(2))
                      Assert.Equal("---", f.mnuGateMeasC.Text)
                      Assert.Equal("---", f.measC.Text)

                      f.mnuReallyOffC.PerformClick()
                      Assert.Equal(CGrid.Gates.GATE_STATES.OFF, f.gridMeasure.GateState(2))
                      Assert.Equal("Off", f.mnuGateMeasC.Text)
                      Assert.Equal("Off", f.measC.Text)
                      Assert.True(f.mnuReallyOffC.Checked And Not f.mnuGateC.Checked)
                  Finally
                      AllGatesOffAndSweep()
                  End Try
              End Sub)
    End Sub

    <Fact>
    Public Sub GatesAAndBReadTheSensorsPulseWidthAndPeriodInTheirBoxesAndTheTree()
        Try
            fx.UI(Sub()
                      Dim span As Single = f.gridPanorama.GridDefinitionTmAmp(2)
                      f.mnuPWA.PerformClick()
                      f.mnuPRTB.PerformClick()
                      ' Gate A spans the whole trace (0 to span) and gate B spans it back to front
                      ' (span to 0), so each holds many 200 usec periods.
                      f.gridMeasure.GatePosition(0) = New Single() {0, span}
                      f.gridMeasure.GatePosition(1) = New Single() {span, 0}
                  End Sub)

            Assert.True(fx.WaitFor(Function() f.measA.Text.EndsWith(" usec") AndAlso Math.Abs(Val(f.measA.Text) - 50) < 2 AndAlso
                                              f.measB.Text.EndsWith(" usec") AndAlso Math.Abs(Val(f.measB.Text) - 200) < 2, 20000),
                        "measA = " & fx.UI(Function() f.measA.Text) & ", measB = " & fx.UI(Function() f.measB.Text))
            ' Nodes(2) of the results tree holds one child per gate; with "Meas:" removed, the
            ' text of B's first child parses to the PRT in usec.
            Assert.True(fx.WaitFor(Function() f.tvResults.Nodes(2).Nodes(0).Text.StartsWith("A: Pulse Width: ") AndAlso
                                              f.tvResults.Nodes(2).Nodes(1).Text.StartsWith("B: PRT: Meas: ") AndAlso
                                              Math.Abs(Val(f.tvResults.Nodes(2).Nodes(1).Nodes(0).Text.Replace("Meas:", "")) - 200) < 2, 20000),
                        fx.UI(Function() f.tvResults.Nodes(2).Nodes(0).Text & " / " & f.tvResults.Nodes(2).Nodes(1).Text))

            fx.UI(Sub() f.mnuReallyOffA.PerformClick())
            Assert.True(fx.WaitFor(Function() f.tvResults.Nodes(2).Nodes(0).Text.EndsWith(": Off") And f.measA.Text = "Off", 20000))
        Finally
            ' AddressOf passes AllGatesOffAndSweep as the Action that UI runs on the form's
            ' thread.
            fx.UI(AddressOf AllGatesOffAndSweep)
        End Try
    End Sub

    <Fact>
    Public Sub GateOverOnePulseOfAMadeTraceReadsThatPulse()
        fx.UI(Sub()
                  Try
                      Dim prt As Single = MakePulseTrain()
                      ' With the timers stopped no sweep recomputes the readings, so the item is
                      ' clicked again once the gate has moved to get a width for the new sides.
                      f.mnuPWD.PerformClick()
                      ' With prt = 100 the gate runs from 175 to 260: pulse 1 ends at 125 and
                      ' pulse 2 lies wholly inside at 200 to 225, so the width read is 25 usec.
                      f.gridMeasure.GatePosition(3) = New Single() {1.75F * prt, 2.6F * prt}
                      f.mnuPWD.PerformClick()
                      f.mnuPowerSetE.PerformClick()

                      Assert.EndsWith(" usec", f.measD.Text)
                      ' prt / 4 is the made pulse width; 1 % either side allows for sampling.
                      Assert.InRange(Val(f.measD.Text), 0.99 * prt / 4, 1.01 * prt / 4)
                      Assert.Equal("Pls,Pk,CrF", f.mnuGateMeasE.Text)
                      Assert.Equal("Pls,Pk,CrF", f.measE.Text)

                      ' The pulse lies partly outside the gate: no complete pulse, no width.
                      f.gridMeasure.GatePosition(3) = New Single() {2.1F * prt, 2.6F * prt}
                      f.mnuPWD.PerformClick()
                      Assert.Equal("--.--", f.measD.Text)
                  Finally
                      AllGatesOffAndSweep()
                  End Try
              End Sub)
    End Sub

    <Fact>
    Public Sub AutoMeasureFillsTheGridFromAMadePulseTrainAndCopyCopiesIt()
        fx.UI(Sub()
                  Try
                      Dim prt As Single = MakePulseTrain()
                      f.tsBtnAutoMeasure.PerformClick()
                      ' r is kept and read again after the noise run below, where the test expects
                      ' the form to have refilled this same object.
                      Dim r As CAutoMeasureResult = CType(f.pgAutoMeasure.SelectedObject, CAutoMeasureResult)

                      Assert.InRange(r.PW, 0.99 * prt / 4, 1.01 * prt / 4)
                      Assert.InRange(r.PRTVal, 0.999 * prt, 1.001 * prt)
                      ' PRF in Hz is 1e6 / PRT with PRT in usec: 100 usec gives 10000 Hz.
                      Assert.InRange(r.PRFVal, 0.999 * 1000000.0 / prt, 1.001 * 1000000.0 / prt)
                      ' The duty cycle is the on time over the period, 0.25, within the sampling
                      ' of the made pulses.
                      Assert.InRange(r.DCVal, 0.247, 0.251)
                      Assert.Equal(0.0, r.PkPwr, 3)
                      Assert.Equal(0.0, r.PlsPwr, 3)
                      ' Each term is a power in mW times the share of samples at it: 1 mW for a
                      ' quarter, 0.1 mW (-10 dBm) for a thousandth, 1e-6 mW (-60 dBm) for the
                      ' rest; the sum in dBm is about -6.02.
                      Assert.Equal(10 * Math.Log10(0.25 + 0.0001 + 0.749 * 0.000001), r.AvgPwr, 2)
                      ' The sample on the fall is no part of the off power.
                      Assert.Equal(60.0, r.OnOffRatioVal, 3)

                      f.tsmiCopyAutoMeasureData.PerformClick()
                      ' "###0.0###" gives one to four decimals: 25 becomes "25.0" and 24.97 stays
                      ' "24.97".
                      Assert.Contains("Pulse Width" & vbTab & r.PW.ToString("###0.0###") & vbTab & "usec", Clipboard.GetText())

                      ' Only noise, below the auto-measure threshold: nothing to measure.
                      Dim pts() As PointF = Trace()
                      For i As Integer = 0 To UBound(pts)
                          ' Even samples are set to -80 dBm and odd ones to -81 dBm.
                          pts(i).Y = -80.0F - (i Mod 2)
                      Next
                      f.tsBtnAutoMeasure.PerformClick()
                      ' The second auto-measure run reports "Error" for the readings it cannot
                      ' make.
                      Assert.Equal("Error", r.Peak_Power)
                      Assert.Equal("Error", r.On_Off_Ratio)
                  Finally
                      AllGatesOffAndSweep()
                  End Try
              End Sub)
    End Sub

End Class
