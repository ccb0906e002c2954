' Holds one set of pulse-measurement results, each kept as a Double and shown again as a
' formatted, unit-labelled String in a property grid. Callers store raw numbers through the hidden
' Double properties such as PkPwr, RT and PRFVal. The matching browsable String property formats
' that number on every read, scaling some units first, and returns "Error" when ValidNumber
' rejects it. The ComponentModel attributes group the strings into Power, Time & Frequency,
' Relative Power and Duty Cycle categories and keep the raw Doubles out of the grid. No call order
' is needed, because each getter reads its Double at the moment it is called.
Imports System.ComponentModel

Public Class CAutoMeasureResult

    ''' <summary>
    ''' REPORT_MEASUREMENT_ERROR and MEAS_ERROR carry the same text; the getters below return
    ''' MEAS_ERROR whenever their number is NaN or infinite.
    ''' </summary>
    Public Const REPORT_MEASUREMENT_ERROR As String = "Error"
    ''' <summary>
    ''' Placeholder texts for values not yet measured, each shaped like the formatted output of its
    ''' category; they seed the String fields and serve as the DefaultValue attributes.
    ''' </summary>
    Public Const NOT_MEASURED_DBM As String = "--.--- dBm"
    Public Const NOT_MEASURED_DB As String = "--.--- dB"
    Public Const NOT_MEASURED_USEC As String = "--.--- uSec"
    Public Const NOT_MEASURED_NSEC As String = "--.--- nSec"
    Public Const NOT_MEASURED_PER_CENT As String = "--.-- %"
    Public Const NOT_MEASURED_KHZ As String = "--.-- kHz"
    Public Const UNABLE_TO_MEASURE As String = "Unable to measure"
    Public Const MEAS_ERROR As String = "Error"


    ''' <summary>
    ''' Each result is a pair of fields: a String holding placeholder text and a Double holding the
    ''' raw number; the String getters build their output only from the Double.
    ''' </summary>
    Private mPeak_Power As String = NOT_MEASURED_DBM
    ''' <summary>
    ''' The Double fields start at 0.0, which ValidNumber accepts, so a fresh instance reads as
    ''' 0.000 in each unit rather than as its placeholder.
    ''' </summary>
    Private mPkPwr As Double
    Private mPulse_Power As String = NOT_MEASURED_DBM
    Private mPlsPwr As Double
    Private mAverage_Power As String = NOT_MEASURED_DBM
    Private mAvgPwr As Double
    Private mRise_Time As String = NOT_MEASURED_NSEC
    Private mRT As Double
    Private mFall_Time As String = NOT_MEASURED_NSEC
    Private mFT As Double
    Private mPRT As String = NOT_MEASURED_USEC
    Private mPRTVal As Double
    Private mPRF As String = NOT_MEASURED_KHZ
    Private mPRFVal As Double
    Private mPulse_Width As String = NOT_MEASURED_USEC
    Private mPW As Double
    Private mCrest_Factor As String = NOT_MEASURED_DB
    Private mCF As Double
    Private mDroop As String = NOT_MEASURED_DB
    Private mDroopVal As Double
    Private mOverShoot As String = NOT_MEASURED_DB
    Private mOverShootVal As Double
    Private mOnOffRatio As String = NOT_MEASURED_DB
    Private mOnOffRatioVal As Double
    Private mDuty_Cycle As String = NOT_MEASURED_PER_CENT
    Private mDCVal As Double


    ''' <summary>
    ''' Decides whether a Double can be formatted: True for any finite value, including zero and
    ''' negatives, False for NaN and for positive or negative infinity.
    ''' </summary>
    Private Function ValidNumber(ByVal num As Double) As Boolean
        If Double.IsInfinity(num) Or Double.IsNaN(num) Or Double.IsNegativeInfinity(num) Or Double.IsPositiveInfinity(num) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The attributes drive a PropertyGrid: Category groups the row, Browsable shows it,
    ''' Description supplies the help text and DefaultValue gives the value the grid compares
    ''' against when deciding whether the row holds a default.
    ''' </summary>
    <CategoryAttribute("Power"), BrowsableAttribute(True), _
   ReadOnlyAttribute(False), BindableAttribute(False), _
DefaultValueAttribute(NOT_MEASURED_DBM), DesignOnly(False), _
DescriptionAttribute("Returns the peak power in dBm. Peak power is measured on the first complete cycle. The first complete cycle is the time between the rising edges of the first two complete pulses.")> _
Public Property Peak_Power() As String
        Get
            ' Peak power is formatted as stored, with no conversion, so PkPwr must already be in
            ' dBm.
            If ValidNumber(mPkPwr) Then
                ' Format ###0.000 always gives three decimals and at least one integer digit: -3.5
                ' becomes "-3.500 dBm" and 12345.6789 becomes "12345.679 dBm". The decimal
                ' separator follows the current culture.
                Return mPkPwr.ToString("###0.000") & " dBm"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mPeak_Power = value
        End Set
    End Property

    ''' <summary>
    ''' Raw peak power that callers write; Browsable(False) keeps it out of the grid so only the
    ''' formatted Peak_Power row shows.
    ''' </summary>
    <Browsable(False)> _
     Public Property PkPwr() As Double
        Get
            Return mPkPwr
        End Get
        Set(ByVal value As Double)
            mPkPwr = value
        End Set
    End Property

    <CategoryAttribute("Power"), BrowsableAttribute(True), _
       ReadOnlyAttribute(False), BindableAttribute(False), _
    DefaultValueAttribute(NOT_MEASURED_DBM), DesignOnly(False), _
DescriptionAttribute("Returns the pulse power in dBm. Pulse power is average power between the rising and falling edges of the fist complete pulses. Pulse edges are defined by the peak pulse criteria. This measurment can be limited by the threshold value. ")> _
    Public Property Pulse_Power() As String
        Get
            ' Same check-then-format pattern as Peak_Power, with no unit conversion; PlsPwr = 10
            ' shows as "10.000 dBm".
            If ValidNumber(mPlsPwr) Then
                Return mPlsPwr.ToString("###0.000") & " dBm"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mPulse_Power = value
        End Set
    End Property

    <Browsable(False)> _
   Public Property PlsPwr() As Double
        Get
            Return mPlsPwr
        End Get
        Set(ByVal value As Double)
            mPlsPwr = value
        End Set
    End Property

    <CategoryAttribute("Power"), BrowsableAttribute(True), _
       ReadOnlyAttribute(False), BindableAttribute(False), _
    DefaultValueAttribute(NOT_MEASURED_DBM), DesignOnly(False), _
    DescriptionAttribute("Returns the average power in dBm. Averge power is the average of all samples contained in the first complete cycle.The first complete cycle is the time between between the rising edges of the first two complete pulses.")> _
    Public Property Average_Power() As String
        Get
            ' Average power is likewise shown unscaled, so AvgPwr must be stored in dBm.
            If ValidNumber(mAvgPwr) Then
                Return mAvgPwr.ToString("###0.000") & " dBm"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mAverage_Power = value
        End Set
    End Property

    <Browsable(False)> _
   Public Property AvgPwr() As Double
        Get
            Return mAvgPwr
        End Get
        Set(ByVal value As Double)
            mAvgPwr = value
        End Set
    End Property

    <CategoryAttribute("Time & Frequency"), BrowsableAttribute(True), _
       ReadOnlyAttribute(False), BindableAttribute(False), _
   DefaultValueAttribute(NOT_MEASURED_NSEC), DesignOnly(False), _
   DescriptionAttribute("Returns the rise time in nsec or usec. Rise time is the time it takes for the signal to rise from 10% of the final value to 90% of the final value. Rise time is measured on the first complete pulse.")> _
   Public Property Rise_Time() As String
        Get
            ' RT is multiplied by 1000 before it is labelled nsec, so it is held in microseconds:
            ' RT = 0.0125 shows as "12.500 nsec".
            If ValidNumber(mRT) Then
                Return (mRT * 1000.0).ToString("###0.000") & " nsec"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mRise_Time = value
        End Set
    End Property

    ''' <summary>
    ''' Rise time in microseconds, the unit Rise_Time expects before it scales by 1000.
    ''' </summary>
    <Browsable(False)> _
    Public Property RT() As Double
        Get
            Return mRT
        End Get
        Set(ByVal value As Double)
            mRT = value
        End Set
    End Property

    <CategoryAttribute("Time & Frequency"), BrowsableAttribute(True), _
ReadOnlyAttribute(False), BindableAttribute(False), _
DefaultValueAttribute(NOT_MEASURED_NSEC), DesignOnly(False), _
DescriptionAttribute("Returns fall time  in nsec or usec. Fall time is the time it takes for the signal to fall from 90% of the initial value to 10% of the initial value. Fall time is measured on the first complete pulse.")> _
  Public Property Fall_Time() As String
        Get
            ' As with rise time, FT is in microseconds and scaled by 1000 for display: FT = 1.2
            ' shows as "1200.000 nsec".
            If ValidNumber(mFT) Then
                Return (mFT * 1000.0).ToString("###0.000") & " nsec"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mFall_Time = value
        End Set
    End Property

    <Browsable(False)> _
  Public Property FT() As Double
        Get
            Return mFT
        End Get
        Set(ByVal value As Double)
            mFT = value
        End Set
    End Property

    <CategoryAttribute("Time & Frequency"), BrowsableAttribute(True), _
ReadOnlyAttribute(False), BindableAttribute(False), _
DefaultValueAttribute(NOT_MEASURED_USEC), DesignOnly(False), _
DescriptionAttribute("Returns PRT (Pulse Repetition Time) in usec. PRT is the time between the rising edges of two successive pulses. The pulse edges are defined by the peak pulse criteria. This measurment can be limited by the threshold value. ")> _
  Public Property PRT() As String
        Get
            ' PRTVal is shown unscaled with a usec label, so it must already be in microseconds;
            ' 250 gives "250.000 usec".
            If ValidNumber(mPRTVal) Then
                Return mPRTVal.ToString("###0.000") & " usec"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mPRT = value
        End Set
    End Property

    <Browsable(False)> _
  Public Property PRTVal() As Double
        Get
            Return mPRTVal
        End Get
        Set(ByVal value As Double)
            mPRTVal = value
        End Set
    End Property

    <CategoryAttribute("Time & Frequency"), BrowsableAttribute(True), _
   ReadOnlyAttribute(False), BindableAttribute(False), _
  DefaultValueAttribute(NOT_MEASURED_KHZ), DesignOnly(False), _
  DescriptionAttribute("Returns PRF (Pulse Repetition Frequency) in Hz or kHz. PRF is the inverse of the time (1/PRT) between the rising edges of two successive pulses. The pulse edges are defined by the peak pulse criteria. This measurment can be limited by the threshold value. ")> _
    Public Property PRF() As String
        Get
            If ValidNumber(mPRFVal) Then
                ' PRFVal is divided by 1000 to show kHz, so it is held in hertz: 4000 shows as
                ' "4.000 kHz" and 150 as "0.150 kHz".
                Return (mPRFVal / 1000.0).ToString("###0.000") & " kHz"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mPRF = value
        End Set
    End Property

    ''' <summary>
    ''' PRF in hertz; this class does not derive it from PRTVal, so callers set both values
    ''' separately.
    ''' </summary>
    <Browsable(False)> _
  Public Property PRFVal() As Double
        Get
            Return mPRFVal
        End Get
        Set(ByVal value As Double)
            mPRFVal = value
        End Set
    End Property

    <CategoryAttribute("Time & Frequency"), BrowsableAttribute(True), _
  ReadOnlyAttribute(False), BindableAttribute(False), _
 DefaultValueAttribute(NOT_MEASURED_USEC), DesignOnly(False), _
 DescriptionAttribute("Returns pulse width in usec. Pulse width is the time between the rising edge and the falling edge of the first complete pulse. The pulse edges are defined by the peak pulse criteria. This measurment can be limited by the threshold value. ")> _
     Public Property Pulse_Width() As String
        Get
            If ValidNumber(mPW) Then
                ' Pulse width is displayed without scaling, so PW must be in microseconds to match
                ' the usec label.
                Return mPW.ToString("###0.000") & " usec"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mPulse_Width = value
        End Set
    End Property

    <Browsable(False)> _
 Public Property PW() As Double
        Get
            Return mPW
        End Get
        Set(ByVal value As Double)
            mPW = value
        End Set
    End Property

    <CategoryAttribute("Relative Power"), BrowsableAttribute(True), _
   ReadOnlyAttribute(False), BindableAttribute(False), _
  DefaultValueAttribute(NOT_MEASURED_DB), DesignOnly(False), _
  DescriptionAttribute("Returns crest factor in dB. Crest factor is the ratio of the peak power to the average power. Crest factor is measured on the first complete cycle. The first complete cycle is the time between the rising edges of the first two complete pulses.")> _
       Public Property Crest_Factor() As String
        Get
            If ValidNumber(mCF) Then
                ' CF is shown directly with a dB label; no ratio or logarithm is computed here, so
                ' callers must store the value already in dB.
                Return mCF.ToString("###0.000") & " dB"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mCrest_Factor = value
        End Set
    End Property

    <Browsable(False)> _
    Public Property CF() As Double
        Get
            Return mCF
        End Get
        Set(ByVal value As Double)
            mCF = value
        End Set
    End Property

    <CategoryAttribute("Relative Power"), BrowsableAttribute(True), _
  ReadOnlyAttribute(False), BindableAttribute(False), _
 DefaultValueAttribute(NOT_MEASURED_DB), DesignOnly(False), _
 DescriptionAttribute("Returns droop in dB. Droop is a decrease in pulse power. Droop is the difference in power between the first 5% and the last 5% of the first complete pulse.")> _
     Public Property Droop() As String
        Get
            If ValidNumber(mDroopVal) Then
                ' Droop is shown as stored, sign included; -0.25 appears as "-0.250 dB".
                Return mDroopVal.ToString("###0.000") & " dB"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mDroop = value
        End Set
    End Property

    <Browsable(False)> _
   Public Property DroopVal() As Double
        Get
            Return mDroopVal
        End Get
        Set(ByVal value As Double)
            mDroopVal = value
        End Set
    End Property


    <CategoryAttribute("Relative Power"), BrowsableAttribute(True), _
 ReadOnlyAttribute(False), BindableAttribute(False), _
DefaultValueAttribute(NOT_MEASURED_DB), DesignOnly(False), _
DescriptionAttribute("Returns overshoot in dB. Overshoot is the difference (expressed in dB) between the peak power at the beginning of the pulse relative to the average power of the pulse. Overshoot is measured on the first complete pulse.")> _
Public Property Overshoot() As String
        Get
            If ValidNumber(mOverShootVal) Then
                ' The text comes only from mOverShootVal, which is written through OverShootVal.
                Return mOverShootVal.ToString("###0.000") & " dB"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mDroop = value
        End Set
    End Property

    ''' <summary>
    ''' Raw overshoot in dB, hidden from the grid; Overshoot formats it on each read.
    ''' </summary>
    <Browsable(False)> _
  Public Property OverShootVal() As Double
        Get
            Return mOverShootVal
        End Get
        Set(ByVal value As Double)
            mOverShootVal = value
        End Set
    End Property

    <CategoryAttribute("Relative Power"), BrowsableAttribute(True), _
ReadOnlyAttribute(False), BindableAttribute(False), _
DefaultValueAttribute(NOT_MEASURED_DB), DesignOnly(False), _
DescriptionAttribute("Returns on-off ratio in dB. On-0ff ratio is the difference (expressed as dB) between the average power while the pulse is on to the average power while the pulse is off during the first complete cycle.")> _
Public Property On_Off_Ratio() As String
        Get
            If ValidNumber(mOnOffRatioVal) Then
                ' On-off ratio is shown as stored, in dB, with no conversion here.
                Return mOnOffRatioVal.ToString("###0.000") & " dB"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mOnOffRatio = value
        End Set
    End Property

    <Browsable(False)> _
  Public Property OnOffRatioVal() As Double
        Get
            Return mOnOffRatioVal
        End Get
        Set(ByVal value As Double)
            mOnOffRatioVal = value
        End Set
    End Property

    <CategoryAttribute("Duty Cycle"), BrowsableAttribute(True), _
ReadOnlyAttribute(False), BindableAttribute(False), _
DefaultValueAttribute(NOT_MEASURED_PER_CENT), DesignOnly(False), _
DescriptionAttribute("Returns duty cycle in per cent. Duty cycle is the ratio of pulse on time to total cycle time. On time is the time between the rising and falling edges of the first complete pulse. Cycle time is the time betwen the rising edges of first two complete pulses.")> _
Public Property Duty_Cycle() As String
        Get
            ' Unlike the other getters, this one reads through the DCVal property rather than the
            ' field, which gives the same value because DCVal returns mDCVal unchanged.
            If ValidNumber(DCVal) Then
                ' DCVal is a fraction of the cycle, and multiplying by 100 turns it into percent:
                ' 0.125 shows as "12.500 %". The output has three decimals, while the
                ' NOT_MEASURED_PER_CENT placeholder has two.
                Return (DCVal * 100.0).ToString("###0.000") & " %"
            Else
                Return MEAS_ERROR
            End If
        End Get
        Set(ByVal value As String)
            mDuty_Cycle = value
        End Set
    End Property

    ''' <summary>
    ''' Duty cycle as a fraction; no range check is made, so 1.5 would show as "150.000 %".
    ''' </summary>
    <Browsable(False)> _
    Public Property DCVal() As Double
        Get
            Return mDCVal
        End Get
        Set(ByVal value As Double)
            mDCVal = value
        End Set
    End Property

End Class
