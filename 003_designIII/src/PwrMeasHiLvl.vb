Namespace Global.PwrMeasHiLvl

    ''' <summary>
    ''' Pulse measurements on a trace. tr holds the trace (X in usec, Y in dBm, X rising); only
    ''' the points with leftUs &lt;= X &lt;= rightUs are used. The pulse edges are where the trace
    ''' crosses critDb below the highest point in that window: a rising edge where it goes from
    ''' below that level to at or above it, a falling edge the other way. The first complete pulse
    ''' runs from the first rising edge to the next falling edge, the first complete cycle from
    ''' the first rising edge to the second. A result the window cannot give is NaN.
    ''' </summary>
    Public Class PWR_MEAS

        ''' <summary>
        ''' Window and edges of one trace: lo..hi are the indexes in the window, lvl the edge
        ''' level in dBm, and rising/falling the indexes of the first sample past each edge.
        ''' </summary>
        Private Class PulseEdges
            Public lo As Integer
            Public hi As Integer
            Public lvl As Double
            Public rising As New List(Of Integer)
            Public falling As New List(Of Integer)
        End Class

        ''' <summary>
        ''' Returns Nothing when the window holds fewer than two points.
        ''' </summary>
        Private Shared Function FindEdges(ByVal tr() As PointF, ByVal leftUs As Double, _
                                          ByVal rightUs As Double, ByVal critDb As Double) As PulseEdges
            Dim e As New PulseEdges
            Dim pk As Double = Double.NegativeInfinity
            Dim i As Integer

            If tr Is Nothing Then Return Nothing
            e.lo = -1
            e.hi = -1
            For i = 0 To tr.Length - 1
                If tr(i).X >= leftUs And tr(i).X <= rightUs Then
                    If e.lo < 0 Then e.lo = i
                    e.hi = i
                    If tr(i).Y > pk Then pk = tr(i).Y
                End If
            Next
            If e.lo < 0 Or e.hi - e.lo < 1 Then Return Nothing

            e.lvl = pk - critDb
            For i = e.lo + 1 To e.hi
                If tr(i).Y >= e.lvl And tr(i - 1).Y < e.lvl Then
                    e.rising.Add(i)
                ElseIf tr(i).Y < e.lvl And tr(i - 1).Y >= e.lvl Then
                    e.falling.Add(i)
                End If
            Next
            Return e
        End Function

        ''' <summary>
        ''' Finds the first complete pulse: r is the first sample at or above the edge level, f the
        ''' first sample below it again.
        ''' </summary>
        Private Shared Function FirstPulse(ByVal e As PulseEdges, ByRef r As Integer, ByRef f As Integer) As Boolean
            If e Is Nothing OrElse e.rising.Count = 0 Then Return False
            r = e.rising(0)
            For Each f In e.falling
                If f > r Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' The samples of the first complete cycle, or of the whole window when it holds none.
        ''' </summary>
        Private Shared Sub CycleRange(ByVal e As PulseEdges, ByRef a As Integer, ByRef b As Integer)
            If e.rising.Count >= 2 Then
                a = e.rising(0)
                b = e.rising(1) - 1
            Else
                a = e.lo
                b = e.hi
            End If
        End Sub

        ''' <summary>
        ''' Time in usec where the trace crosses lvl (dBm) between samples i - 1 and i.
        ''' </summary>
        Private Shared Function EdgeTime(ByVal tr() As PointF, ByVal i As Integer, ByVal lvl As Double) As Double
            Dim dy As Double = tr(i).Y - tr(i - 1).Y
            If dy = 0 Then Return tr(i).X
            Return tr(i - 1).X + (lvl - tr(i - 1).Y) / dy * (tr(i).X - tr(i - 1).X)
        End Function

        Private Shared Function ToLin(ByVal dBm As Double) As Double
            Return Math.Pow(10.0#, dBm / 10.0#)
        End Function

        Private Shared Function ToDbm(ByVal mW As Double) As Double
            Return 10.0# * Math.Log10(mW)
        End Function

        ''' <summary>
        ''' Mean linear power (mW) of samples a..b.
        ''' </summary>
        Private Shared Function MeanLin(ByVal tr() As PointF, ByVal a As Integer, ByVal b As Integer) As Double
            Dim sum As Double = 0
            For i As Integer = a To b
                sum += ToLin(tr(i).Y)
            Next
            Return sum / (b - a + 1)
        End Function

        Private Shared Function MaxY(ByVal tr() As PointF, ByVal a As Integer, ByVal b As Integer) As Double
            Dim m As Double = Double.NegativeInfinity
            For i As Integer = a To b
                If tr(i).Y > m Then m = tr(i).Y
            Next
            Return m
        End Function

        ''' <summary>
        ''' Time in usec where the linear power crosses lvl (mW) between samples i - 1 and i.
        ''' </summary>
        Private Shared Function LinTime(ByVal tr() As PointF, ByVal i As Integer, ByVal lvl As Double) As Double
            Dim p0 As Double = ToLin(tr(i - 1).Y)
            Dim p1 As Double = ToLin(tr(i).Y)
            If p1 = p0 Then Return tr(i).X
            Return tr(i - 1).X + (lvl - p0) / (p1 - p0) * (tr(i).X - tr(i - 1).X)
        End Function

        ''' <summary>
        ''' Time from 10% to 90% of the pulse power (linear) on the first rising edge, in usec. The
        ''' pulse power is the mean from that edge to the next falling edge, or to the window end.
        ''' </summary>
        Public Shared Function RiseTime(ByVal tr() As PointF, ByVal leftUs As Double, _
                                        ByVal rightUs As Double, ByVal critDb As Double) As Double
            Dim e As PulseEdges = FindEdges(tr, leftUs, rightUs, critDb)
            Dim r As Integer, f As Integer, a As Integer, b As Integer
            Dim top As Double

            If e Is Nothing OrElse e.rising.Count = 0 Then Return Double.NaN
            r = e.rising(0)
            If Not FirstPulse(e, r, f) Then f = e.hi + 1
            top = MeanLin(tr, r, f - 1)
            ' a: the last sample below 10% before the edge; b: the first at or above 90% after a.
            a = r - 1
            Do While a >= e.lo AndAlso ToLin(tr(a).Y) >= 0.1 * top
                a -= 1
            Loop
            If a < e.lo Then Return Double.NaN
            b = a + 1
            Do While b <= e.hi AndAlso ToLin(tr(b).Y) < 0.9 * top
                b += 1
            Loop
            If b > e.hi Then Return Double.NaN
            Return LinTime(tr, b, 0.9 * top) - LinTime(tr, a + 1, 0.1 * top)
        End Function

        ''' <summary>
        ''' Time from 90% to 10% of the power before the fall (the highest point in the last 10% of
        ''' the pulse, at least one sample, so that neither droop nor the edge itself lowers it) on
        ''' the falling edge of the first complete pulse (or on the first falling edge when no
        ''' pulse is complete), in usec.
        ''' </summary>
        Public Shared Function FallTime(ByVal tr() As PointF, ByVal leftUs As Double, _
                                        ByVal rightUs As Double, ByVal critDb As Double) As Double
            Dim e As PulseEdges = FindEdges(tr, leftUs, rightUs, critDb)
            Dim r As Integer, f As Integer, b As Integer, c As Integer
            Dim top As Double

            If e Is Nothing OrElse e.falling.Count = 0 Then Return Double.NaN
            If Not FirstPulse(e, r, f) Then
                f = e.falling(0)
                r = e.lo
            End If
            top = ToLin(MaxY(tr, f - Math.Max(1, CInt(Math.Round((f - r) * 0.1))), f - 1))
            ' c: the first sample below 10% after the edge; b: the last at or above 90% before c.
            c = f
            Do While c <= e.hi AndAlso ToLin(tr(c).Y) >= 0.1 * top
                c += 1
            Loop
            If c > e.hi Then Return Double.NaN
            b = c - 1
            Do While b >= e.lo AndAlso ToLin(tr(b).Y) < 0.9 * top
                b -= 1
            Loop
            If b < e.lo Then Return Double.NaN
            Return LinTime(tr, c, 0.1 * top) - LinTime(tr, b + 1, 0.9 * top)
        End Function

        ''' <summary>
        ''' Time from the rising to the falling edge of the first complete pulse, in usec.
        ''' </summary>
        Public Shared Function PulseWidth(ByVal tr() As PointF, ByVal leftUs As Double, _
                                          ByVal rightUs As Double, ByVal critDb As Double) As Double
            Dim e As PulseEdges = FindEdges(tr, leftUs, rightUs, critDb)
            Dim r As Integer, f As Integer

            If Not FirstPulse(e, r, f) Then Return Double.NaN
            Return EdgeTime(tr, f, e.lvl) - EdgeTime(tr, r, e.lvl)
        End Function

        ''' <summary>
        ''' Pulse repetition time: between the first two rising edges, in usec.
        ''' </summary>
        Public Shared Function PRT(ByVal tr() As PointF, ByVal leftUs As Double, _
                                   ByVal rightUs As Double, ByVal critDb As Double) As Double
            Dim e As PulseEdges = FindEdges(tr, leftUs, rightUs, critDb)

            If e Is Nothing OrElse e.rising.Count < 2 Then Return Double.NaN
            Return EdgeTime(tr, e.rising(1), e.lvl) - EdgeTime(tr, e.rising(0), e.lvl)
        End Function

        ''' <summary>
        ''' Pulse repetition frequency, 1 / PRT, in Hz.
        ''' </summary>
        Public Shared Function Freq(ByVal tr() As PointF, ByVal leftUs As Double, _
                                    ByVal rightUs As Double, ByVal critDb As Double) As Double
            Return 1000000.0# / PRT(tr, leftUs, rightUs, critDb)
        End Function

        ''' <summary>
        ''' Peak over average power of the first complete cycle (or the window), in dB.
        ''' </summary>
        Public Shared Function CrestFactor(ByVal tr() As PointF, ByVal leftUs As Double, _
                                           ByVal rightUs As Double, ByVal critDb As Double) As Double
            Return PeakPower(tr, leftUs, rightUs, critDb) - AveragePower(tr, leftUs, rightUs, critDb)
        End Function

        ''' <summary>
        ''' Mean power (linear) between the edges of the first complete pulse, in dBm.
        ''' </summary>
        Public Shared Function PulsePower(ByVal tr() As PointF, ByVal leftUs As Double, _
                                          ByVal rightUs As Double, ByVal critDb As Double) As Double
            Dim e As PulseEdges = FindEdges(tr, leftUs, rightUs, critDb)
            Dim r As Integer, f As Integer

            If Not FirstPulse(e, r, f) Then Return Double.NaN
            Return ToDbm(MeanLin(tr, r, f - 1))
        End Function

        ''' <summary>
        ''' Highest point of the first complete cycle (or the window), in dBm.
        ''' </summary>
        Public Shared Function PeakPower(ByVal tr() As PointF, ByVal leftUs As Double, _
                                         ByVal rightUs As Double, ByVal critDb As Double) As Double
            Dim e As PulseEdges = FindEdges(tr, leftUs, rightUs, critDb)
            Dim a As Integer, b As Integer

            If e Is Nothing Then Return Double.NaN
            CycleRange(e, a, b)
            Return MaxY(tr, a, b)
        End Function

        ''' <summary>
        ''' Mean power of the first 5% of the first complete pulse over that of its last 5% (at
        ''' least one sample each), in dB; positive when the power falls.
        ''' </summary>
        Public Shared Function Droop(ByVal tr() As PointF, ByVal leftUs As Double, _
                                     ByVal rightUs As Double, ByVal critDb As Double) As Double
            Dim e As PulseEdges = FindEdges(tr, leftUs, rightUs, critDb)
            Dim r As Integer, f As Integer, m As Integer

            If Not FirstPulse(e, r, f) Then Return Double.NaN
            m = Math.Max(1, CInt(Math.Round((f - r) * 0.05)))
            Return ToDbm(MeanLin(tr, r, r + m - 1)) - ToDbm(MeanLin(tr, f - m, f - 1))
        End Function

        ''' <summary>
        ''' Mean power (linear) of the first complete cycle (or the window), in dBm.
        ''' </summary>
        Public Shared Function AveragePower(ByVal tr() As PointF, ByVal leftUs As Double, _
                                            ByVal rightUs As Double, ByVal critDb As Double) As Double
            Dim e As PulseEdges = FindEdges(tr, leftUs, rightUs, critDb)
            Dim a As Integer, b As Integer

            If e Is Nothing Then Return Double.NaN
            CycleRange(e, a, b)
            Return ToDbm(MeanLin(tr, a, b))
        End Function

        ''' <summary>
        ''' Pulse width of the first complete pulse over the first complete cycle, as a fraction.
        ''' </summary>
        Public Shared Function DutyCycle(ByVal tr() As PointF, ByVal leftUs As Double, _
                                         ByVal rightUs As Double, ByVal critDb As Double) As Double
            Return PulseWidth(tr, leftUs, rightUs, critDb) / PRT(tr, leftUs, rightUs, critDb)
        End Function

        ''' <summary>
        ''' Highest point in the first 10% of the first complete pulse (at least one sample) over
        ''' the pulse power, in dB.
        ''' </summary>
        Public Shared Function OverShoot(ByVal tr() As PointF, ByVal leftUs As Double, _
                                         ByVal rightUs As Double, ByVal critDb As Double) As Double
            Dim e As PulseEdges = FindEdges(tr, leftUs, rightUs, critDb)
            Dim r As Integer, f As Integer, m As Integer

            If Not FirstPulse(e, r, f) Then Return Double.NaN
            m = Math.Max(1, CInt(Math.Round((f - r) * 0.1)))
            Return MaxY(tr, r, r + m - 1) - ToDbm(MeanLin(tr, r, f - 1))
        End Function

        ''' <summary>
        ''' Mean power (linear) of the first complete pulse over that of the middle half of the time
        ''' from its falling edge to the next rising edge, where neither edge adds to the off power,
        ''' in dB.
        ''' </summary>
        Public Shared Function OnOffRatio(ByVal tr() As PointF, ByVal leftUs As Double, _
                                          ByVal rightUs As Double, ByVal critDb As Double) As Double
            Dim e As PulseEdges = FindEdges(tr, leftUs, rightUs, critDb)
            Dim r As Integer, f As Integer, q As Integer

            If Not FirstPulse(e, r, f) OrElse e.rising.Count < 2 Then Return Double.NaN
            q = (e.rising(1) - f) \ 4
            Return ToDbm(MeanLin(tr, r, f - 1) / MeanLin(tr, f + q, e.rising(1) - 1 - q))
        End Function

    End Class

End Namespace
