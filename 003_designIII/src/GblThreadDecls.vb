Namespace Global.GblThreadDecls

    ''' <summary>
    ''' The measurement state shared by the UI and the acquisition thread. The UI writes the
    ''' settings into frmMain.stateOut under rwlStateOut; the thread publishes them, with the trace
    ''' and its results, into frmMain.stateIn under rwlStateIn. Readers work on a copy made with
    ''' CopyState.
    ''' </summary>
    Public Class PulseMeasResult

        ' Settings
        Public Freq As Double = 1000000000.0                ' Hz
        Public SwpTime As Long = 1000                       ' usec
        Public SwpTimeIdx As Integer = design_III.frmMain.SWP_TIME_IDX.ST_1000 ' index into traceBins/sweepTime
        Public OffsetEnabled As Boolean = False
        Public OffsetVal As Double = 0.0                    ' dB
        Public TrgSrc As DLL_Ifc.TRIGGER_SOURCE = DLL_Ifc.TRIGGER_SOURCE.INTERNAL
        Public TrgAuto As Boolean = True                    ' internal source free-runs without a trigger
        Public TrgLvl As Double = -45.0                     ' dBm
        Public TrgEdge As DLL_Ifc.TRIGGER_EDGE = DLL_Ifc.TRIGGER_EDGE.POSITIVE
        Public DlyEnabled As Boolean = False
        Public DlyVal As Double = 0.0                       ' usec
        Public AvgMode As Integer = 0                       ' 0 off, 1 auto reset, 2 manual reset
        Public Averages As Integer = 1
        Public AvgReset As Boolean = False                  ' cleared by the thread once applied
        Public Filter As Integer = 0
        Public Poles As Integer = 0
        Public ResponseEnabled As Boolean = False
        Public ResponseUsed As Boolean = False
        Public TriggerOutEnabled As Boolean = False
        Public TriggerOutInverted As Boolean = False

        ' Results
        Public tr() As Double                               ' dBm, traceBins(SwpTimeIdx) + 1 points
        Public TrPkPwr As Double                            ' dBm
        Public TrPlsPwr As Double                           ' dBm
        Public TrAvg As Double                              ' dBm
        Public TrCrF As Double                              ' dB
        Public TrDC As Double                               ' fraction
        Public Success As Boolean = False
        Public Stamp As Long = 0                            ' 0 = no acquisition yet

        Private m_response() As DLL_Ifc.ResponsePoints = {}

        ''' <summary>
        ''' Frequency response correction table; never Nothing.
        ''' </summary>
        Public Property Response() As DLL_Ifc.ResponsePoints()
            Get
                Return m_response
            End Get
            Set(ByVal value As DLL_Ifc.ResponsePoints())
                m_response = If(value, New DLL_Ifc.ResponsePoints() {})
            End Set
        End Property

        ''' <summary>
        ''' Copies every member into dest; the arrays are cloned.
        ''' </summary>
        Public Sub CopyState(ByVal dest As PulseMeasResult)
            dest.Freq = Freq
            dest.SwpTime = SwpTime
            dest.SwpTimeIdx = SwpTimeIdx
            dest.OffsetEnabled = OffsetEnabled
            dest.OffsetVal = OffsetVal
            dest.TrgSrc = TrgSrc
            dest.TrgAuto = TrgAuto
            dest.TrgLvl = TrgLvl
            dest.TrgEdge = TrgEdge
            dest.DlyEnabled = DlyEnabled
            dest.DlyVal = DlyVal
            dest.AvgMode = AvgMode
            dest.Averages = Averages
            dest.AvgReset = AvgReset
            dest.Filter = Filter
            dest.Poles = Poles
            dest.ResponseEnabled = ResponseEnabled
            dest.ResponseUsed = ResponseUsed
            dest.Response = CType(m_response.Clone(), DLL_Ifc.ResponsePoints())
            dest.TriggerOutEnabled = TriggerOutEnabled
            dest.TriggerOutInverted = TriggerOutInverted

            If tr Is Nothing Then
                dest.tr = Nothing
            Else
                dest.tr = CType(tr.Clone(), Double())
            End If
            dest.TrPkPwr = TrPkPwr
            dest.TrPlsPwr = TrPlsPwr
            dest.TrAvg = TrAvg
            dest.TrCrF = TrCrF
            dest.TrDC = TrDC
            dest.Success = Success
            dest.Stamp = Stamp
        End Sub

    End Class

End Namespace
