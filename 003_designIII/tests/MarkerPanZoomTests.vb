Imports design_III
Imports MkrStates = CGrid.Markers.MkrStates

''' <summary>
''' Markers, pointer modes, pan and zoom on the panorama and measurement grids. The marker tests
''' run in single sweep with the timers stopped on a made trace: ten pulses, one every P (a tenth
''' of the trace), each starting at P/2 into its period, pulse k at -k/2 dBm over -60 dBm.
''' </summary>
<Collection("MainForm")>
Public Class MarkerPanZoomTests
    ''' <summary>
    ''' Shared fixture; the marker tests change the trigger mode and pointer mode, and
    ''' BackToContinuous restores them.
    ''' </summary>
    Private ReadOnly fx As MainFormFixture
    Private ReadOnly f As frmMain

    Public Sub New(ByVal fixture As MainFormFixture)
        fx = fixture
        f = fixture.Form
    End Sub

    ''' <summary>
    ''' Single sweep, timers stopped, the made trace in pts and the whole trace in view. Returns
    ''' the trace's span in usec; dt is the time between points.
    ''' </summary>
    Private Function MadeTrace(ByRef dt As Single) As Single
        ' The same private pts array the form measures, reached by reflection, so writing Y in
        ' place changes what the grids read.
        Dim pts() As PointF = CType(GetType(frmMain).GetField("pts", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), PointF())
        Dim span As Single = pts(UBound(pts)).X
        ' p is one period: with a span of 1000 usec, pulse k lies from k*100 + 50 to k*100 + 75 at
        ' -k/2 dBm, so pulse 0 is at 0 dBm and pulse 1 at -0.5 dBm.
        Dim p As Single = span / 10

        ' Single-sweep mode is set before the timers stop, so a click on a sweep item does not
        ' restart continuous sweeps over the made trace.
        f.mnuTrgModeSngl.PerformClick()
        f.tmrMeas.Enabled = False
        f.tmrSingleSweep.Enabled = False
        For i As Integer = 0 To UBound(pts)
            ' k is the index of the period a sample falls in; the last sample, at X = span, gets k
            ' = 10 and inPeriod 0, so it stays at -60 dBm.
            Dim k As Integer = CInt(Math.Floor(pts(i).X / p))
            Dim inPeriod As Single = pts(i).X - k * p
            pts(i).Y = If(inPeriod >= p / 2 And inPeriod < p * 3 / 4, -0.5F * k, -60.0F)
        Next
        ' dt is read from the second sample's time, which equals the spacing only if the trace
        ' starts at 0; the tests use it as a tolerance of one sample.
        dt = pts(1).X
        f.btnAllMarkersOff.PerformClick()
        ' Resetting pan and zoom puts the whole trace in the measured window, so marker positions
        ' are in the trace's own usec.
        f.tsBtnPanZoomRefLevelReset.PerformClick()
        Return span
    End Function

    Private Sub BackToContinuous()
        f.btnAllMarkersOff.PerformClick()
        ' Clicking tsBtnHiLite puts the pointer back in highlight mode after tests that switch to
        ' Markers or Gates mode.
        f.tsBtnHiLite.PerformClick()
        f.tsBtnPanZoomRefLevelReset.PerformClick()
        f.mnuTrgModeCont.PerformClick()
    End Sub

    ''' <summary>
    ''' Raises a left-button mouse event (OnMouseDown, OnMouseMove, OnMouseUp) on ctl at (x, y).
    ''' </summary>
    Private Shared Sub Mouse(ByVal ctl As Object, ByVal what As String, ByVal x As Integer, ByVal y As Integer)
        ' OnMouseDown, OnMouseMove and OnMouseUp are protected members, so they are found by
        ' reflection; the parameter list picks the overload that takes MouseEventArgs.
        Dim m As Reflection.MethodInfo = ctl.GetType().GetMethod(what, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Type() {GetType(MouseEventArgs)}, Nothing)
        ' One left-button click count and no wheel delta, at pixel (x, y) of ctl.
        m.Invoke(ctl, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' The measured window, start and stop in usec.
    ''' </summary>
    Private Function Window() As Single()
        Dim def() As Single = f.gridMeasure.GridDefinitionTmAmp
        ' Index 0 and index 2 of the grid definition are the window's start and stop.
        Return New Single() {def(0), def(2)}
    End Function

    <Fact>
    Public Sub MarkerTurnedOnMovesToHighestThenNextLowerPeak()
        fx.UI(Sub()
                  Try
                      Dim dt As Single
                      Dim span As Single = MadeTrace(dt)

                      f.mnuMkr2Nml.PerformClick()
                      Assert.Equal(MkrStates.NORMAL, f.gridMeasure.MarkerState(1))
                      Assert.Equal("*2", f.mnuMkr2.Text)
                      ' A marker turned on opens at the centre of the window, span / 2, within one
                      ' sample.
                      Assert.Equal(span / 2, f.gridMeasure.MkrPos(1).X, dt)

                      f.mnuMkr2Pk.PerformClick()
                      ' Pulse 0 is the highest at 0 dBm, and the marker lands at its first sample,
                      ' P/2 = span/20: 50 usec for a 1000 usec span.
                      Assert.Equal(span / 20, f.gridMeasure.MkrPos(1).X, dt)
                      Assert.Equal(0.0F, f.gridMeasure.MkrPos(1).Y)

                      f.mnuNxtPkLower.PerformClick()
                      ' The next lower peak is pulse 1 at -0.5 dBm, starting at 1.5 P = 3 span /
                      ' 20.
                      Assert.Equal(span * 3 / 20, f.gridMeasure.MkrPos(1).X, dt)
                      Assert.Equal(-0.5F, f.gridMeasure.MkrPos(1).Y)
                      ' The panorama grid's marker 2 moves with the measurement grid's.
                      Assert.Equal(f.gridMeasure.MkrPos(1).X, f.gridPanorama.MkrPos(1).X)
                      Assert.StartsWith("Mkr2:   -0.500 dBm :", f.gridMeasure.NotationText(0, 1))
                  Finally
                      BackToContinuous()
                  End Try
              End Sub)
    End Sub

    <Fact>
    Public Sub DeltaMarkerReadsThePeriodBetweenTwoPeaks()
        fx.UI(Sub()
                  Try
                      Dim dt As Single
                      Dim span As Single = MadeTrace(dt)

                      f.mnuMkr3Nml.PerformClick()
                      f.mnuMkr2Pk.PerformClick()
                      ' A delta marker starts on its reference.
                      f.mnuMkr3Dlt.PerformClick()
                      Assert.Equal(MkrStates.DELTA, f.gridMeasure.MarkerState(2))
                      Assert.Equal(New PointF(0, 0), f.gridMeasure.DltaMkrRelPos(2))

                      f.tsmiMkrNxtRight.PerformClick()
                      Dim rel As PointF = f.gridMeasure.DltaMkrRelPos(2)
                      ' The next peak to the right is pulse 1, one period P later and 0.5 dB
                      ' lower.
                      Assert.Equal(span / 10, rel.X, dt)
                      Assert.Equal(-0.5F, rel.Y)
                      ' {0,10:F3} right-aligns the period in ten characters with three decimals:
                      ' 100 becomes "   100.000".
                      Assert.StartsWith(String.Format("Dlt3:   -0.500 dB : {0,10:F3} usec", rel.X), f.gridMeasure.NotationText(0, 1))

                      ' Stepping back left returns to the reference, so the delta is zero again.
                      f.tsmiMkrNxtLeft.PerformClick()
                      Assert.Equal(New PointF(0, 0), f.gridMeasure.DltaMkrRelPos(2))
                  Finally
                      BackToContinuous()
                  End Try
              End Sub)
    End Sub

    <Fact>
    Public Sub MarkerOffHandsTheActiveMarkOnOnlyWhenItWasActive()
        fx.UI(Sub()
                  Try
                      Dim dt As Single
                      MadeTrace(dt)

                      f.mnuMkr1Nml.PerformClick()
                      f.mnuMkr3Dlt.PerformClick()
                      ' Marker 5 was never active, so turning it off leaves marker 3 active
                      ' ("*3").
                      f.mnuMkr5Off.PerformClick()
                      Assert.Equal("*3", f.mnuMkr3.Text)

                      ' Turning off the active marker 3 hands the active mark to marker 1, the
                      ' only other marker still on.
                      f.mnuMkr3Off.PerformClick()
                      Assert.Equal(MkrStates.OFF, f.gridMeasure.MarkerState(2))
                      Assert.Equal(MkrStates.OFF, f.gridPanorama.MarkerState(2))
                      Assert.Equal("*1", f.mnuMkr1.Text)
                      Assert.Equal("3", f.mnuMkr3.Text)

                      ' With no marker left on, the notation reads "Markers Off".
                      f.mnuMkr1Off.PerformClick()
                      Assert.Equal("1", f.mnuMkr1.Text)
                      Assert.Equal("Markers Off", f.gridMeasure.NotationText(0, 1))
                  Finally
                      BackToContinuous()
                  End Try
              End Sub)
    End Sub

    <Fact>
    Public Sub SweepNotationFollowsTheActiveMarker()
        fx.UI(Sub()
                  ' This test runs on live sweeps rather than a made trace; marker 2, turned on
                  ' last, is the active one.
                  f.btnAllMarkersOff.PerformClick()
                  f.mnuMkr4Nml.PerformClick()
                  f.mnuMkr2Nml.PerformClick()
              End Sub)
        Try
            ' Each sweep writes marker 2's reading from the results tree into the notation.
            Assert.True(fx.WaitFor(Function() f.gridMeasure.NotationText(0, 1).Contains("usec") AndAlso
                                       f.gridMeasure.NotationText(0, 1) = f.tvResults.Nodes(1).Nodes(1).Nodes(0).Text, 5000))
        Finally
            fx.UI(Sub() f.btnAllMarkersOff.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub ZoomAndPanStayWithinTheTraceAndAboveTheMinimumSpan()
        fx.UI(Sub()
                  Try
                      Dim dt As Single
                      Dim span As Single = MadeTrace(dt)
                      Dim w() As Single

                      ' Twenty zoom-ins are more than needed; the window is expected to stop
                      ' shrinking at a minimum span of about 10 to 20 samples.
                      For i As Integer = 1 To 20
                          f.tsBtnZoomIn.PerformClick()
                      Next
                      w = Window()
                      Assert.InRange(w(1) - w(0), 10 * dt - dt / 2, 20 * dt)
                      Assert.InRange(w(0), 0, span)

                      ' The 30 % span preset of the toolbar, about the same centre, then the pan
                      ' button held down and let go.
                      f.ToolStripMenuItem36.PerformClick()
                      Assert.Equal(span * 0.3F, Window()(1) - Window()(0), 2 * dt)
                      ' w(0) + w(1) is twice the centre, so the centre may move by at most 2 dt
                      ' when the preset applies.
                      Assert.Equal(w(0) + w(1), Window()(0) + Window()(1), 4 * dt)
                      For i As Integer = 1 To 20
                          ' Each press is released at once; after the loop the nudge timer must be
                          ' off, and the window has stopped at the trace's right end with its
                          ' width kept.
                          Mouse(f.btnPanRight, "OnMouseDown", 1, 1)
                          Mouse(f.btnPanRight, "OnMouseUp", 1, 1)
                      Next
                      Assert.False(f.tmrNudge.Enabled)
                      w = Window()
                      Assert.Equal(span, w(1))
                      Assert.Equal(span * 0.3F, w(1) - w(0), 2 * dt)

                      For i As Integer = 1 To 20
                          ' Twenty clicks of ToolStripButton9 bring the window back to exactly the
                          ' whole trace.
                          f.ToolStripButton9.PerformClick()
                      Next
                      Assert.Equal(New Single() {0, span}, Window())
                  Finally
                      BackToContinuous()
                  End Try
              End Sub)
        ' From the test thread, the measurement mutex must be free within 5 s; it is released at
        ' once, since a Mutex is released only by the thread that owns it.
        Assert.True(f.gblSysMeasMtx.WaitOne(5000))
        f.gblSysMeasMtx.ReleaseMutex()
    End Sub

    <Fact>
    Public Sub PanoramaDragSelectsItsWindowThenMeasurementGoesOn()
        ' Read on the UI thread before the drag, in usec.
        Dim span As Single = fx.UI(Function() f.gridPanorama.GridDefinitionTmAmp(2))

        fx.UI(Sub()
                  f.tsBtnPanZoomRefLevelReset.PerformClick()
                  Dim r As Rectangle = f.gridPanorama.GridDisplayCoordinatesPxl
                  ' r is the plot area in pixels; the drag runs at mid-height from 1/5 to 2/5 of
                  ' its width, which maps to 0.2 to 0.4 of the span.
                  Dim y As Integer = r.Y + r.Height \ 2

                  Mouse(f.gridPanorama, "OnMouseDown", r.X + r.Width \ 5, y)
                  Mouse(f.gridPanorama, "OnMouseMove", r.X + r.Width * 2 \ 5, y)
                  Mouse(f.gridPanorama, "OnMouseUp", r.X + r.Width * 2 \ 5, y)
                  Dim w() As Single = Window()
                  Assert.Equal(span * 0.2F, w(0), span / 100)
                  Assert.Equal(span * 0.4F, w(1), span / 100)
                  ' After the drag, continuous measurement goes on: tmrMeas runs and
                  ' tmrSingleSweep is off.
                  Assert.True(f.tmrMeas.Enabled And Not f.tmrSingleSweep.Enabled)

                  ' A window dragged at the right end, then widened by a span preset, stays in the trace.
                  Mouse(f.gridPanorama, "OnMouseDown", r.Right - 3, y)
                  Mouse(f.gridPanorama, "OnMouseMove", r.Right, y)
                  Mouse(f.gridPanorama, "OnMouseUp", r.Right, y)
                  f.ToolStripMenuItem36.PerformClick()
                  w = Window()
                  Assert.Equal(span, w(1))
                  Assert.Equal(span * 0.3F, w(1) - w(0), span / 1000)
                  ' The panorama's highlighted rectangle follows the clamped window and ends at
                  ' the span too.
                  Assert.Equal(span, f.gridPanorama.HighlightedRectTmAmp().Right, span / 100)
                  f.tsBtnPanZoomRefLevelReset.PerformClick()
              End Sub)
        ' The drag gave the measurement mutex back.
        Assert.True(f.gblSysMeasMtx.WaitOne(5000))
        f.gblSysMeasMtx.ReleaseMutex()
    End Sub

    <Fact>
    Public Sub MeasureGridPointerMovesMarkerOrGateSideOrZooms()
        fx.UI(Sub()
                  Try
                      Dim dt As Single
                      Dim span As Single = MadeTrace(dt)
                      Dim r As Rectangle = f.gridMeasure.GridDisplayCoordinatesPxl
                      Dim y As Integer = r.Y + r.Height \ 2
                      ' px is usec per pixel; tolerances of 2 px + dt allow for pixel rounding
                      ' plus one sample.
                      Dim px As Single = span / r.Width
                      Dim w() As Single

                      ' Markers mode with no marker on turns marker 1 on; a click moves it.
                      f.tsBtnMkrs.PerformClick()
                      Assert.True(f.tsBtnMkrs.Checked And f.mnuMkrs.Checked And Not f.tsBtnHiLite.Checked)
                      Assert.Equal("*1", f.mnuMkr1.Text)
                      Mouse(f.gridMeasure, "OnMouseDown", r.X + r.Width \ 4, y)
                      Mouse(f.gridMeasure, "OnMouseUp", r.X + r.Width \ 4, y)
                      ' The click at a quarter of the width puts marker 1 at span / 4, since
                      ' MadeTrace showed the whole trace.
                      Assert.Equal(span / 4, f.gridMeasure.MkrPos(0).X, 2 * px + dt)

                      ' Gates mode: a drag takes the nearer side of the active gate along.
                      f.btnAllGatesOff.PerformClick()
                      f.tsBtnGates.PerformClick()
                      ' With every gate off, entering Gates mode turns gate A on.
                      Assert.Equal(CGrid.Gates.GATE_STATES.ON, f.gridMeasure.GateState(0))
                      f.gridMeasure.GatePosition(0) = New Single() {span * 0.3F, span * 0.6F}
                      ' The press at 0.55 of the width is 0.05 span from the gate's stop and 0.25
                      ' span from its start, so the stop side follows the drag to 0.8 while the
                      ' start stays at 0.3.
                      Mouse(f.gridMeasure, "OnMouseDown", r.X + r.Width * 55 \ 100, y)
                      Mouse(f.gridMeasure, "OnMouseMove", r.X + r.Width * 80 \ 100, y)
                      Mouse(f.gridMeasure, "OnMouseUp", r.X + r.Width * 80 \ 100, y)
                      w = f.gridMeasure.GatePosition(0)
                      Assert.Equal(span * 0.3F, w(0), dt)
                      Assert.Equal(span * 0.8F, w(1), 2 * px + dt)
                      f.btnAllGatesOff.PerformClick()

                      ' Highlight mode: a rubber band becomes the measured window.
                      f.tsBtnHiLite.PerformClick()
                      ' The rubber band from 1/10 to 1/5 of the width becomes the window 0.1 to
                      ' 0.2 of the span.
                      Mouse(f.gridMeasure, "OnMouseDown", r.X + r.Width \ 10, y)
                      Mouse(f.gridMeasure, "OnMouseMove", r.X + r.Width \ 5, y)
                      Mouse(f.gridMeasure, "OnMouseUp", r.X + r.Width \ 5, y)
                      w = Window()
                      Assert.Equal(span * 0.1F, w(0), 2 * px + dt)
                      Assert.Equal(span * 0.2F, w(1), 2 * px + dt)
                  Finally
                      BackToContinuous()
                  End Try
              End Sub)
        ' As after the zoom test, the mutex must be free once the pointer work is done.
        Assert.True(f.gblSysMeasMtx.WaitOne(5000))
        f.gblSysMeasMtx.ReleaseMutex()
    End Sub

End Class
