''' <summary>
''' The acquisition thread. Each time measTrg is set it takes the settings from frm.stateOut,
''' sends them to the sensor, acquires one trace with its results and publishes them in
''' frm.stateIn with a new Stamp (Success = False when nothing was acquired). Run returns once
''' exitMeas is set.
''' </summary>
Public Class CMeas

    ' Short waits, so that an exit request or a UI hold is noticed at once
    Private Const MTX_TIMEOUT_MS As Integer = 100
    Private Const LOCK_TIMEOUT_MS As Integer = 100
    ' How long the sensor waits for a trigger before it reports none
    Private Const TRG_TIMEOUT_MS As Integer = 200

    Private m_frm As frmMain
    Private m_measTrg As System.Threading.AutoResetEvent
    Private m_exitMeas As System.Threading.ManualResetEvent

    Public Sub New(ByVal frm As frmMain, ByVal measTrg As System.Threading.AutoResetEvent,
                   ByVal exitMeas As System.Threading.ManualResetEvent)
        m_frm = frm
        m_measTrg = measTrg
        m_exitMeas = exitMeas
    End Sub

    ''' <summary>
    ''' The thread body: one acquisition per set of measTrg, until exitMeas is set.
    ''' </summary>
    Public Sub Run()
        Dim events() As System.Threading.WaitHandle = {m_exitMeas, m_measTrg}
        Dim meas As New GblThreadDecls.PulseMeasResult

        Do
            If System.Threading.WaitHandle.WaitAny(events) = 0 Then Exit Do
            If Not TakeSettings(meas) Then Exit Do
            Acquire(meas)
            If Not Publish(meas) Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Copies stateOut into meas and sends it to the sensor, while holding the system mutex so
    ''' that a UI hold on it keeps the sensor untouched. Returns False when exit is requested.
    ''' </summary>
    Private Function TakeSettings(ByVal meas As GblThreadDecls.PulseMeasResult) As Boolean
        Dim taken As Boolean = False

        Do Until taken
            If m_exitMeas.WaitOne(0) Then Return False
            ' No rwl lock is held while waiting here
            If m_frm.gblSysMeasMtx.WaitOne(MTX_TIMEOUT_MS) Then
                Try
                    If CopyStateOut(meas) Then
                        ApplySettings(meas)
                        If meas.AvgReset Then ClearAvgReset()
                        taken = True
                    End If
                Finally
                    m_frm.gblSysMeasMtx.ReleaseMutex()
                End Try
            End If
        Loop
        Return True
    End Function

    Private Function CopyStateOut(ByVal meas As GblThreadDecls.PulseMeasResult) As Boolean
        Try
            m_frm.rwlStateOut.AcquireReaderLock(LOCK_TIMEOUT_MS)
        Catch ex As ApplicationException
            Return False
        End Try
        Try
            m_frm.stateOut.CopyState(meas)
        Finally
            m_frm.rwlStateOut.ReleaseReaderLock()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The averaging reset has been sent; a request that cannot be cleared now is sent again.
    ''' </summary>
    Private Sub ClearAvgReset()
        Try
            m_frm.rwlStateOut.AcquireWriterLock(LOCK_TIMEOUT_MS)
        Catch ex As ApplicationException
            Exit Sub
        End Try
        Try
            m_frm.stateOut.AvgReset = False
        Finally
            m_frm.rwlStateOut.ReleaseWriterLock()
        End Try
    End Sub

    Private Sub ApplySettings(ByVal meas As GblThreadDecls.PulseMeasResult)
        Dim addr As Integer = m_frm.Addr

        With meas
            LB_SetAverages_Addr(addr, If(.AvgMode = 0, 1, .Averages), .AvgMode = 1)
            If .AvgReset Then LB_ResetAverages_Addr(addr)
            LB_SetFrequency_Addr(addr, .Freq)
            LB_SetOffset_Addr(addr, If(.OffsetEnabled, .OffsetVal, 0.0))
            LB_SetSweep_Addr(addr, .SwpTime, CInt(m_frm.traceBins(.SwpTimeIdx)) + 1)
            LB_SetTrigger_Addr(addr, .TrgSrc, .TrgAuto, .TrgLvl, .TrgEdge, If(.DlyEnabled, .DlyVal, 0.0))
            LB_SetVideoFilter_Addr(addr, .Filter, .Poles)
            LB_SetResponse_Addr(addr, .ResponseEnabled, .Response)
            LB_SetTriggerOut_Addr(addr, .TriggerOutEnabled, .TriggerOutInverted)
        End With
    End Sub

    ''' <summary>
    ''' One trace and its results into meas. Without a trigger, Success is False and tr and the
    ''' results hold NaN (no data).
    ''' </summary>
    Private Sub Acquire(ByVal meas As GblThreadDecls.PulseMeasResult)
        Dim addr As Integer = m_frm.Addr
        Dim tr() As Double = Nothing

        With meas
            .Success = LB_GetTrace_Addr(addr, tr, TRG_TIMEOUT_MS) = 1 AndAlso
                       LB_GetTraceResults_Addr(addr, .TrPkPwr, .TrPlsPwr, .TrAvg, .TrCrF, .TrDC) = 1
            If .Success Then
                .tr = tr
            Else
                ReDim .tr(CInt(m_frm.traceBins(.SwpTimeIdx)))
                For i As Integer = 0 To UBound(.tr)
                    .tr(i) = Double.NaN
                Next
                .TrPkPwr = Double.NaN
                .TrPlsPwr = Double.NaN
                .TrAvg = Double.NaN
                .TrCrF = Double.NaN
                .TrDC = Double.NaN
            End If
        End With
    End Sub

    ''' <summary>
    ''' Copies meas into stateIn with a new Stamp. Returns False when exit is requested first.
    ''' </summary>
    Private Function Publish(ByVal meas As GblThreadDecls.PulseMeasResult) As Boolean
        Do
            If m_exitMeas.WaitOne(0) Then Return False
            Try
                m_frm.rwlStateIn.AcquireWriterLock(LOCK_TIMEOUT_MS)
                Exit Do
            Catch ex As ApplicationException
            End Try
        Loop
        Try
            meas.Stamp = m_frm.stateIn.Stamp + 1
            meas.CopyState(m_frm.stateIn)
        Finally
            m_frm.rwlStateIn.ReleaseWriterLock()
        End Try
        Return True
    End Function

End Class
