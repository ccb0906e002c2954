''' <summary>
''' The start of the program with the stand-in sensor, and the rules the measurement display rests
''' on: which stamps the tick paints, a new sweep time and the pulse measurements of PWR_MEAS.
''' </summary>
<Collection("MainForm")>
Public Class StartTests

    Private ReadOnly fx As MainFormFixture
    Private ReadOnly frm As design_III.frmMain

    Public Sub New(ByVal fx As MainFormFixture)
        Me.fx = fx
        frm = fx.Form
    End Sub

    <Fact>
    Public Sub Start_ShowsSensorTraceAndResults()
        ' The stand-in's pulses reach about 6 dBm over a -70 dBm floor.
        Assert.True(fx.WaitFor(Function() ShownValue(0) > 3, 5000))
        Dim seen = fx.UI(Function() New With {
            .Visible = frm.Visible,
            .Tr = frm.gridPanorama.Trace,
            .Bins = frm.traceBins(frm.cboSwpTime.SelectedIndex),
            .SwpTime = frm.stateOut.SwpTime,
            .AxisEnd = frm.gridPanorama.GridDefinitionTmAmp(2),
            .Peak = ShownValue(0), .Pulse = ShownValue(1), .Avg = ShownValue(3), .DC = ShownValue(4)})

        Assert.True(seen.Visible)
        Assert.Equal(seen.Bins + 1, seen.Tr.Length)
        Assert.Equal(seen.SwpTime, seen.Tr(seen.Tr.Length - 1).X, 2)
        Assert.Equal(seen.SwpTime, seen.AxisEnd, 2)
        Assert.InRange(MaxY(seen.Tr), 3.0, 9.0)
        Assert.InRange(seen.Peak, 3.0, 9.0)
        Assert.InRange(seen.Pulse, 2.0, seen.Peak)
        Assert.InRange(seen.Avg, -10.0, seen.Pulse)
        Assert.InRange(seen.DC, 1.0, 99.0)
    End Sub

    <Fact>
    Public Sub Tick_PaintsOnlyNewNonZeroStamps()
        ' The UI holds the system mutex as a drag does, so the acquisition thread publishes
        ' nothing and stateIn is ours.
        fx.UI(Sub() Assert.True(frm.gblSysMeasMtx.WaitOne(2000)))
        Try
            ' An acquisition under way is published and painted.
            System.Threading.Thread.Sleep(800)
            Dim before() As PointF = fx.UI(Function() CType(frm.gridPanorama.Trace.Clone(), PointF()))
            Dim peakText As String = fx.UI(Function() frm.tvResults.Nodes(0).Nodes(0).Text)
            Dim stamp As Long = fx.UI(Function() frm.stateIn.Stamp)

            For Each s As Long In New Long() {0, stamp}
                Publish(s, before.Length, -20.0)
                System.Threading.Thread.Sleep(600)
                Assert.Equal(YValues(before), fx.UI(Function() YValues(frm.gridPanorama.Trace)))
                Assert.Equal(peakText, fx.UI(Function() frm.tvResults.Nodes(0).Nodes(0).Text))
            Next
            Publish(stamp + 1, before.Length, -20.0)
            Assert.True(fx.WaitFor(Function() MaxY(frm.gridPanorama.Trace) = -20.0 And ShownValue(0) = -20.0, 3000))
        Finally
            fx.UI(Sub() frm.gblSysMeasMtx.ReleaseMutex())
        End Try
        Assert.True(fx.WaitFor(Function() ShownValue(0) > 3, 5000))
    End Sub

    <Fact>
    Public Sub NewSweepTime_ResizesTraceAndTimeAxis()
        Dim oldIdx As Integer = fx.UI(Function() frm.cboSwpTime.SelectedIndex)
        ' 100 usec in 4801 points, or 50 usec in 2401 (traceBins + 1).
        Dim newIdx As Integer = If(oldIdx = design_III.frmMain.SWP_TIME_IDX.ST_100, design_III.frmMain.SWP_TIME_IDX.ST_50, design_III.frmMain.SWP_TIME_IDX.ST_100)
        Dim us As Single = If(newIdx = design_III.frmMain.SWP_TIME_IDX.ST_100, 100, 50)
        Dim n As Integer = If(newIdx = design_III.frmMain.SWP_TIME_IDX.ST_100, 4801, 2401)

        Try
            fx.UI(Sub() frm.cboSwpTime.SelectedIndex = newIdx)
            ' The sensor's traces then come at the new length, on the new time axis.
            Assert.True(fx.WaitFor(Function() frm.stateIn.Success And frm.stateIn.SwpTimeIdx = newIdx, 5000))
            Assert.True(fx.WaitFor(Function() frm.gridPanorama.Trace.Length = n, 3000))
            Dim seen = fx.UI(Function() New With {.Tr = frm.gridPanorama.Trace, .Def = frm.gridPanorama.GridDefinitionTmAmp, .Bins = frm.stateIn.tr.Length})
            Assert.Equal(n, seen.Bins)
            Assert.Equal(0.0F, seen.Tr(0).X)
            Assert.Equal(us / (n - 1), seen.Tr(1).X, 4)
            Assert.Equal(us, seen.Tr(n - 1).X, 3)
            Assert.Equal(us, seen.Def(2))
        Finally
            fx.UI(Sub() frm.cboSwpTime.SelectedIndex = oldIdx)
            fx.WaitFor(Function() frm.stateIn.SwpTimeIdx = oldIdx, 5000)
        End Try
    End Sub

    ' The number shown in row i of the trace results ("Peak = x dBm", "DC = x %"); NaN for "--.--".
    Private Function ShownValue(ByVal i As Integer) As Double
        Dim text As String = frm.tvResults.Nodes(0).Nodes(i).Text
        Dim num As String = text.Substring(text.IndexOf("="c) + 1).Trim().Split(" "c)(0)
        Dim v As Double

        If Double.TryParse(num, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, v) Then Return v
        Return Double.NaN
    End Function

    ' A trace of n points at y dBm with its results, published in stateIn as the acquisition
    ' thread does.
    Private Sub Publish(ByVal stamp As Long, ByVal n As Integer, ByVal y As Double)
        fx.UI(Sub()
                  Dim tr(n - 1) As Double
                  For i As Integer = 0 To n - 1
                      tr(i) = y
                  Next
                  frm.rwlStateIn.AcquireWriterLock(2000)
                  Try
                      frm.stateIn.tr = tr
                      frm.stateIn.TrPkPwr = y
                      frm.stateIn.TrPlsPwr = y
                      frm.stateIn.TrAvg = y
                      frm.stateIn.Success = True
                      frm.stateIn.Stamp = stamp
                  Finally
                      frm.rwlStateIn.ReleaseWriterLock()
                  End Try
              End Sub)
    End Sub

    Private Shared Function YValues(ByVal tr() As PointF) As Single()
        Return Array.ConvertAll(tr, Function(p) p.Y)
    End Function

    Private Shared Function MaxY(ByVal tr() As PointF) As Double
        Dim m As Double = Double.NegativeInfinity
        For Each p As PointF In tr
            If p.Y > m Then m = p.Y
        Next
        Return m
    End Function

End Class

''' <summary>
''' PWR_MEAS's measurements on made traces with known edges, width, period, droop and overshoot.
''' </summary>
Public Class StartPulseMeasTests

    Private Const FLOOR_MW As Double = 0.000001     ' -60 dBm

    ' Power p(t) in mW (t in usec) over the noise floor, sampled every dt usec up to lengthUs, in dBm.
    Private Shared Function MadeTrace(ByVal lengthUs As Double, ByVal dt As Double, ByVal p As Func(Of Double, Double)) As PointF()
        Dim tr(CInt(lengthUs / dt)) As PointF

        For i As Integer = 0 To tr.Length - 1
            tr(i) = New PointF(CSng(i * dt), CSng(10 * Math.Log10(p(i * dt) + FLOOR_MW)))
        Next
        Return tr
    End Function

    ' From t = 10 usec every 100 usec: 1 usec rising linearly to 10 mW (10 dBm), 40 usec flat,
    ' 1 usec falling linearly, in samples 0.05 usec apart.
    Private Shared Function PulseTrain() As PointF()
        Return MadeTrace(400, 0.05, Function(t)
                                        Dim q As Double = (t - 10) - 100 * Math.Floor((t - 10) / 100)
                                        If t < 10 Then Return 0
                                        If q < 1 Then Return 10 * q
                                        If q < 41 Then Return 10
                                        If q < 42 Then Return 10 * (42 - q)
                                        Return 0
                                    End Function)
    End Function

    <Fact>
    Public Sub PwrMeas_MeasuresMadePulseTrain()
        Dim tr() As PointF = PulseTrain()

        ' Edges 3 dB below the 10 dBm peak, half way up the ramps: 10.5 and 51.5 usec.
        Assert.Equal(41.0, PwrMeasHiLvl.PWR_MEAS.PulseWidth(tr, 0, 400, 3.0), 0.005)
        Assert.Equal(100.0, PwrMeasHiLvl.PWR_MEAS.PRT(tr, 0, 400, 3.0), 0.001)
        Assert.Equal(10000.0, PwrMeasHiLvl.PWR_MEAS.Freq(tr, 0, 400, 3.0), 0.1)
        Assert.Equal(0.41, PwrMeasHiLvl.PWR_MEAS.DutyCycle(tr, 0, 400, 3.0), 0.0001)
        ' 90% to 10% of the 10 mW top takes 0.8 usec of the 1 usec ramp.
        Assert.Equal(0.8, PwrMeasHiLvl.PWR_MEAS.FallTime(tr, 0, 400, 3.0), 0.002)
        ' Between the edges: 801 samples at 10 mW and 2 x 9 on the ramps summing 67.5 mW, a mean
        ' of 9.9451 mW (9.976 dBm), of which 10% to 90% on the rise takes 0.8 x 0.99451 usec.
        Assert.Equal(9.976, PwrMeasHiLvl.PWR_MEAS.PulsePower(tr, 0, 400, 3.0), 0.002)
        Assert.Equal(0.7956, PwrMeasHiLvl.PWR_MEAS.RiseTime(tr, 0, 400, 3.0), 0.002)
        Assert.Equal(10.0, PwrMeasHiLvl.PWR_MEAS.PeakPower(tr, 0, 400, 3.0), 0.001)
        ' One cycle holds 41 usec of 10 mW energy in 100 usec: 4.1 mW, 6.128 dBm.
        Assert.Equal(6.128, PwrMeasHiLvl.PWR_MEAS.AveragePower(tr, 0, 400, 3.0), 0.002)
        Assert.Equal(10.0 - 6.128, PwrMeasHiLvl.PWR_MEAS.CrestFactor(tr, 0, 400, 3.0), 0.003)
    End Sub

    <Fact>
    Public Sub PwrMeas_DroopAndOverShoot()
        ' 10 to 50 usec: 800 samples falling 1 dB from 10 dBm, so the first and last 5% lie
        ' 0.95 dB apart. 110 to 150 usec: 10 dBm flat after one sample at 12 dBm, 2 dB over a
        ' pulse power of 10 log((15.85 + 799 x 10) / 800) = 10.003 dBm.
        Dim tr() As PointF = MadeTrace(200, 0.05, Function(t)
                                                      If t > 9.99 And t < 49.99 Then Return Math.Pow(10, (10 - (t - 10) / 40) / 10)
                                                      If t > 109.99 And t < 110.01 Then Return Math.Pow(10, 1.2)
                                                      If t > 109.99 And t < 149.99 Then Return 10
                                                      Return 0
                                                  End Function)

        Assert.Equal(0.95, PwrMeasHiLvl.PWR_MEAS.Droop(tr, 0, 100, 3.0), 0.002)
        Assert.Equal(1.997, PwrMeasHiLvl.PWR_MEAS.OverShoot(tr, 100, 200, 3.0), 0.001)
        Assert.Equal(12.0, PwrMeasHiLvl.PWR_MEAS.PeakPower(tr, 100, 200, 3.0), 0.001)
    End Sub

    <Fact>
    Public Sub PwrMeas_UsesOnlyTheWindowAndGivesNaNForWhatItLacks()
        Dim tr() As PointF = PulseTrain()

        ' One pulse: a width but no period; the average falls back to the whole window.
        Assert.Equal(41.0, PwrMeasHiLvl.PWR_MEAS.PulseWidth(tr, 0, 100, 3.0), 0.005)
        Assert.True(Double.IsNaN(PwrMeasHiLvl.PWR_MEAS.PRT(tr, 0, 100, 3.0)))
        Assert.True(Double.IsNaN(PwrMeasHiLvl.PWR_MEAS.DutyCycle(tr, 0, 100, 3.0)))
        Assert.Equal(10 * Math.Log10(4.1), PwrMeasHiLvl.PWR_MEAS.AveragePower(tr, 5, 105, 3.0), 0.01)
        ' A window starting inside a pulse measures from the next complete one.
        Assert.Equal(100.0, PwrMeasHiLvl.PWR_MEAS.PRT(tr, 30, 400, 3.0), 0.001)
        Assert.Equal(41.0, PwrMeasHiLvl.PWR_MEAS.PulseWidth(tr, 30, 400, 3.0), 0.005)
        ' Noise floor only: no edges; a window of one point: nothing at all.
        Assert.True(Double.IsNaN(PwrMeasHiLvl.PWR_MEAS.RiseTime(tr, 60, 100, 3.0)))
        Assert.True(Double.IsNaN(PwrMeasHiLvl.PWR_MEAS.PulseWidth(tr, 60, 100, 3.0)))
        Assert.Equal(-60.0, PwrMeasHiLvl.PWR_MEAS.PeakPower(tr, 60, 100, 3.0), 0.001)
        Assert.True(Double.IsNaN(PwrMeasHiLvl.PWR_MEAS.PeakPower(tr, 60, 60.01, 3.0)))
    End Sub

End Class
