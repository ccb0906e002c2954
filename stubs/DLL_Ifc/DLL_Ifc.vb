' Stands in for the sensor's native driver DLL and the USB pulse power sensor behind it: one
' LB480A at a fixed address. It keeps the settings it is sent and, on each acquisition, returns a
' trace in dBm of a periodic RF pulse train with a little noise, shaped by those settings.
'
' Every function that takes an address returns 1 on success and LB_ERR_ADDR when no sensor
' answers at that address. All of them may be called from any thread.
Public Module DLL_Ifc

    Public Enum TRIGGER_EDGE
        POSITIVE
        NEGATIVE
    End Enum

    Public Enum TRIGGER_SOURCE
        INTERNAL
        EXTERNAL
    End Enum

    ''' <summary>
    ''' One point of the frequency response correction table.
    ''' </summary>
    Public Structure ResponsePoints
        Public Freq As Double   ' Hz
        Public Amp As Double    ' dB
    End Structure

    ''' <summary>
    ''' One entry of the sensor list.
    ''' </summary>
    Public Structure SensorDescrption
        Public DevAddr As Integer
    End Structure

    Private Const LB_ERR_ADDR As Integer = -1
    Private Const LB_ERR_PARAM As Integer = -2
    Private Const LB_ERR_NO_TRACE As Integer = -3

    ' The connected sensor
    Private Const MODEL_LB480A As Integer = 0   ' MODEL_NUMBER.LB480A
    Private Const SERIAL_NUMBER As String = "10245"
    Private Const FIRMWARE_VERSION As String = "1.04"
    Private Const DRIVER_VERSION As Integer = 10203   ' shown as 1.2.0.3
    Private Const INIT_TIME_MS As Integer = 1500

    ' The signal at its input: a pulse of PLS_WIDTH usec every PLS_PRT usec. The amplitude ramps
    ' up in RAMP_RISE usec and down in RAMP_FALL usec, overshoots by PLS_OVERSHOOT dB at the start
    ' of the top and droops by PLS_DROOP dB over it.
    Private Const PLS_PRT As Double = 200.0
    Private Const PLS_WIDTH As Double = 50.0
    Private Const RAMP_RISE As Double = 0.5
    Private Const RAMP_FALL As Double = 0.75
    Private Const PLS_PWR As Double = 5.0               ' dBm
    Private Const PLS_DROOP As Double = 0.5             ' dB
    Private Const PLS_OVERSHOOT As Double = 1.0         ' dB
    Private Const OVERSHOOT_TAU As Double = 0.3         ' usec
    Private Const NOISE_FLOOR As Double = -70.0         ' dBm
    Private Const NOISE_DB As Double = 1.0              ' spread of the noise floor
    Private Const TOP_NOISE_DB As Double = 0.05         ' spread on the pulse
    Private Const PRE_TRIGGER As Double = 0.1           ' part of the sweep shown before the trigger

    Private ReadOnly m_lock As New Object
    Private ReadOnly m_rnd As New Random

    Private m_addr As Integer = 1
    Private m_pulseCrit As Double = 3.0     ' dB below peak
    Private m_freq As Double = 1000000000.0
    Private m_offset As Double = 0.0
    Private m_swpTime As Long = 1000        ' usec
    Private m_points As Integer = 10001
    Private m_trgSrc As TRIGGER_SOURCE = TRIGGER_SOURCE.INTERNAL
    Private m_trgAuto As Boolean = True
    Private m_trgLvl As Double = -45.0
    Private m_trgEdge As TRIGGER_EDGE = TRIGGER_EDGE.POSITIVE
    Private m_trgDelay As Double = 0.0      ' usec
    Private m_averages As Integer = 1
    Private m_avgAutoReset As Boolean = True
    Private m_avgMw() As Double
    Private m_avgCount As Integer = 0
    Private m_filter As Integer = 0
    Private m_poles As Integer = 0
    Private m_responseEnabled As Boolean = False
    Private m_response() As ResponsePoints = {}
    Private m_trgOutEnabled As Boolean = False
    Private m_trgOutInverted As Boolean = False
    Private m_lastTrace() As Double

#Region " Sensors on the bus "

    ''' <summary>
    ''' Number of sensors of any model on USB.
    ''' </summary>
    Public Function LB_SensorCnt() As Integer
        Return 1
    End Function

    ''' <summary>
    ''' Fills the first of count entries and returns how many were filled.
    ''' </summary>
    Public Function LB_SensorList(ByRef first As SensorDescrption, ByVal count As Integer) As Integer
        If count < 1 Then Return 0
        SyncLock m_lock
            first.DevAddr = m_addr
        End SyncLock
        Return 1
    End Function

    Public Function LB_GetModelNumber_Addr(ByVal addr As Integer, ByRef mn As Integer) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            mn = MODEL_LB480A
            Return 1
        End SyncLock
    End Function

    Public Function LB_GetSerNo_Addr(ByVal addr As Integer, ByRef sn As String) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            sn = SERIAL_NUMBER
            Return 1
        End SyncLock
    End Function

    ''' <summary>
    ''' Firmware version text, at most maxLen characters.
    ''' </summary>
    Public Function LB_GetFirmwareVersion(ByVal addr As Integer, ByRef fw As String, ByVal maxLen As Integer) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            fw = Left(FIRMWARE_VERSION, maxLen)
            Return 1
        End SyncLock
    End Function

    Public Function LB_DriverVersion() As Integer
        Return DRIVER_VERSION
    End Function

    ''' <summary>
    ''' Blinks the sensor's LED so that it can be told apart from others.
    ''' </summary>
    Public Function LB_BlinkLED_Addr(ByVal addr As Integer) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            Return 1
        End SyncLock
    End Function

    ''' <summary>
    ''' The sensor answers at newAddr from now on.
    ''' </summary>
    Public Function LB_ChangeAddress(ByVal oldAddr As Integer, ByVal newAddr As Integer) As Integer
        SyncLock m_lock
            If oldAddr <> m_addr Then Return LB_ERR_ADDR
            m_addr = newAddr
            Return 1
        End SyncLock
    End Function

    ''' <summary>
    ''' Loads the sensor's calibration; takes a second or two.
    ''' </summary>
    Public Function LB_InitializeSensor_Addr(ByVal addr As Integer) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
        End SyncLock
        Thread.Sleep(INIT_TIME_MS)
        Return 1
    End Function

#End Region

#Region " Settings "

    ''' <summary>
    ''' Pulse edges are where the trace crosses crit_dB below its peak.
    ''' </summary>
    Public Function LB_SetPulseCriteria(ByVal addr As Integer, ByVal crit_dB As Double) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            m_pulseCrit = crit_dB
            Return 1
        End SyncLock
    End Function

    Public Function LB_SetFrequency_Addr(ByVal addr As Integer, ByVal freq As Double) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            m_freq = freq
            Return 1
        End SyncLock
    End Function

    ''' <summary>
    ''' Added to every trace point, in dB.
    ''' </summary>
    Public Function LB_SetOffset_Addr(ByVal addr As Integer, ByVal offset As Double) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            If offset <> m_offset Then
                m_offset = offset
                SettingChanged()
            End If
            Return 1
        End SyncLock
    End Function

    ''' <summary>
    ''' A trace of points values spread evenly over swpTime usec.
    ''' </summary>
    Public Function LB_SetSweep_Addr(ByVal addr As Integer, ByVal swpTime As Long, ByVal points As Integer) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            If swpTime <= 0 Or points < 2 Then Return LB_ERR_PARAM
            If swpTime <> m_swpTime Or points <> m_points Then
                m_swpTime = swpTime
                m_points = points
                SettingChanged()
            End If
            Return 1
        End SyncLock
    End Function

    ''' <summary>
    ''' The internal source triggers where the signal crosses lvl (dBm, after the offset) on the
    ''' given edge; with autoTrg it free-runs when the level is never crossed. The trace starts
    ''' delay usec after the trigger, less a tenth of the sweep shown before it.
    ''' </summary>
    Public Function LB_SetTrigger_Addr(ByVal addr As Integer, ByVal src As TRIGGER_SOURCE, ByVal autoTrg As Boolean,
                                       ByVal lvl As Double, ByVal edge As TRIGGER_EDGE, ByVal delay As Double) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            If src <> m_trgSrc Or autoTrg <> m_trgAuto Or lvl <> m_trgLvl Or edge <> m_trgEdge Or delay <> m_trgDelay Then
                m_trgSrc = src
                m_trgAuto = autoTrg
                m_trgLvl = lvl
                m_trgEdge = edge
                m_trgDelay = delay
                SettingChanged()
            End If
            Return 1
        End SyncLock
    End Function

    ''' <summary>
    ''' Traces are averaged over the last count acquisitions (1 = off); a new count restarts the
    ''' average. With autoReset it also restarts whenever a setting that shapes the trace changes.
    ''' </summary>
    Public Function LB_SetAverages_Addr(ByVal addr As Integer, ByVal count As Integer, ByVal autoReset As Boolean) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            If count < 1 Then Return LB_ERR_PARAM
            If count <> m_averages Then
                m_averages = count
                m_avgCount = 0
            End If
            m_avgAutoReset = autoReset
            Return 1
        End SyncLock
    End Function

    Public Function LB_ResetAverages_Addr(ByVal addr As Integer) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            m_avgCount = 0
            Return 1
        End SyncLock
    End Function

    Public Function LB_SetVideoFilter_Addr(ByVal addr As Integer, ByVal filter As Integer, ByVal poles As Integer) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            m_filter = filter
            m_poles = poles
            Return 1
        End SyncLock
    End Function

    Public Function LB_SetResponse_Addr(ByVal addr As Integer, ByVal enabled As Boolean, ByVal pts() As ResponsePoints) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            m_responseEnabled = enabled
            If pts IsNot Nothing Then m_response = CType(pts.Clone(), ResponsePoints())
            Return 1
        End SyncLock
    End Function

    Public Function LB_SetTriggerOut_Addr(ByVal addr As Integer, ByVal enabled As Boolean, ByVal inverted As Boolean) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            m_trgOutEnabled = enabled
            m_trgOutInverted = inverted
            Return 1
        End SyncLock
    End Function

#End Region

#Region " Acquisition "

    ''' <summary>
    ''' Waits for a trigger and returns one (averaged) trace in dBm. Returns 0 when no trigger came
    ''' within timeoutMs; tr is then left as it was.
    ''' </summary>
    Public Function LB_GetTrace_Addr(ByVal addr As Integer, ByRef tr() As Double, ByVal timeoutMs As Integer) As Integer
        Dim start As Double
        Dim triggered As Boolean
        Dim waitMs As Integer

        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            triggered = TriggerTime(start)
            If triggered Then
                tr = NewTrace(start)
                m_lastTrace = CType(tr.Clone(), Double())
                waitMs = CInt(m_swpTime \ 1000)
            Else
                waitMs = timeoutMs
            End If
        End SyncLock
        ' The sweep, or the wait for a trigger that does not come
        Thread.Sleep(waitMs)
        Return If(triggered, 1, 0)
    End Function

    ''' <summary>
    ''' Results of the last trace returned: peak, pulse power between the edges (where the trace
    ''' crosses the pulse criterion below the peak) and average in dBm, crest factor in dB and duty
    ''' cycle as a fraction.
    ''' </summary>
    Public Function LB_GetTraceResults_Addr(ByVal addr As Integer, ByRef pkPwr As Double, ByRef plsPwr As Double,
                                            ByRef avgPwr As Double, ByRef crestFactor As Double,
                                            ByRef dutyCycle As Double) As Integer
        SyncLock m_lock
            If addr <> m_addr Then Return LB_ERR_ADDR
            If m_lastTrace Is Nothing Then Return LB_ERR_NO_TRACE

            Dim pk As Double = Double.MinValue
            For Each p As Double In m_lastTrace
                If p > pk Then pk = p
            Next
            Dim sumMw As Double = 0
            Dim plsMw As Double = 0
            Dim plsCnt As Integer = 0
            For Each p As Double In m_lastTrace
                sumMw += DbToLin(p)
                If p >= pk - m_pulseCrit Then
                    plsMw += DbToLin(p)
                    plsCnt += 1
                End If
            Next
            pkPwr = pk
            plsPwr = LinToDb(plsMw / plsCnt)
            avgPwr = LinToDb(sumMw / m_lastTrace.Length)
            crestFactor = pkPwr - avgPwr
            dutyCycle = plsCnt / m_lastTrace.Length
            Return 1
        End SyncLock
    End Function

#End Region

#Region " The simulated signal (called under m_lock) "

    Private Sub SettingChanged()
        If m_avgAutoReset Then m_avgCount = 0
    End Sub

    ''' <summary>
    ''' Time of the trigger within the pulse period, or False when nothing triggers.
    ''' </summary>
    Private Function TriggerTime(ByRef t As Double) As Boolean
        Dim lvl As Double = m_trgLvl - m_offset    ' the level at the sensor's input
        Dim peak As Double = PLS_PWR + 20 * Math.Log10(TopAmp(RAMP_RISE))

        ' No signal on the external trigger input
        If m_trgSrc = TRIGGER_SOURCE.EXTERNAL Then Return False
        If lvl > peak Then
            If Not m_trgAuto Then Return False
            t = m_rnd.NextDouble() * PLS_PRT
        ElseIf lvl <= NOISE_FLOOR + 3 * NOISE_DB Then
            ' The noise crosses the level at any time
            t = m_rnd.NextDouble() * PLS_PRT
        Else
            Dim amp As Double = Math.Sqrt(DbToLin(lvl) / DbToLin(PLS_PWR))
            If m_trgEdge = TRIGGER_EDGE.POSITIVE Then
                t = RAMP_RISE * Math.Min(amp / TopAmp(RAMP_RISE), 1)
            Else
                t = PLS_WIDTH + RAMP_FALL * (1 - Math.Min(amp / TopAmp(PLS_WIDTH), 1))
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Adds one sweep starting at the trigger time to the average and returns the average in dBm.
    ''' Each point is sampled at a random time within its own interval.
    ''' </summary>
    Private Function NewTrace(ByVal trgTime As Double) As Double()
        Dim tr(m_points - 1) As Double
        Dim dt As Double = CDbl(m_swpTime) / (m_points - 1)
        Dim t0 As Double = trgTime + m_trgDelay - PRE_TRIGGER * m_swpTime
        Dim floorMw As Double = DbToLin(NOISE_FLOOR)

        If m_avgMw Is Nothing OrElse m_avgMw.Length <> m_points Then
            ReDim m_avgMw(m_points - 1)
            m_avgCount = 0
        End If
        Dim n As Integer = Math.Min(m_avgCount + 1, m_averages)
        m_avgCount = n

        For i As Integer = 0 To m_points - 1
            Dim mw As Double = PulseMw(t0 + (i + m_rnd.NextDouble() - 0.5) * dt) * DbToLin(Gauss() * TOP_NOISE_DB) +
                               floorMw * DbToLin(Gauss() * NOISE_DB)
            m_avgMw(i) += (mw - m_avgMw(i)) / n
            tr(i) = LinToDb(m_avgMw(i)) + m_offset
        Next
        Return tr
    End Function

    ''' <summary>
    ''' Power of the pulse train at time t (usec), in mW.
    ''' </summary>
    Private Function PulseMw(ByVal t As Double) As Double
        Dim p As Double = t - PLS_PRT * Math.Floor(t / PLS_PRT)
        Dim amp As Double

        If p < RAMP_RISE Then
            amp = TopAmp(RAMP_RISE) * p / RAMP_RISE
        ElseIf p < PLS_WIDTH Then
            amp = TopAmp(p)
        ElseIf p < PLS_WIDTH + RAMP_FALL Then
            amp = TopAmp(PLS_WIDTH) * (1 - (p - PLS_WIDTH) / RAMP_FALL)
        Else
            Return 0
        End If
        Return DbToLin(PLS_PWR) * amp * amp
    End Function

    ''' <summary>
    ''' Amplitude on the top of the pulse, p usec after it starts, relative to PLS_PWR.
    ''' </summary>
    Private Function TopAmp(ByVal p As Double) As Double
        Return Math.Pow(10, (PLS_OVERSHOOT * Math.Exp(-(p - RAMP_RISE) / OVERSHOOT_TAU) - PLS_DROOP * p / PLS_WIDTH) / 20)
    End Function

    Private Function Gauss() As Double
        Return Math.Sqrt(-2 * Math.Log(1 - m_rnd.NextDouble())) * Math.Cos(2 * Math.PI * m_rnd.NextDouble())
    End Function

    ''' <summary>
    ''' dB to a power ratio, or dBm to mW.
    ''' </summary>
    Private Function DbToLin(ByVal dB As Double) As Double
        Return Math.Pow(10, dB / 10)
    End Function

    Private Function LinToDb(ByVal lin As Double) As Double
        Return 10 * Math.Log10(lin)
    End Function

#End Region

End Module
