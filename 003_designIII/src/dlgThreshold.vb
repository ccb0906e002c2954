''' <summary>
''' Edits the measurement threshold (dBm) and whether it is on. Default restores the values given
''' to SetDefaults.
''' </summary>
Public Class dlgThreshold

    ''' <summary>
    ''' These stay 0 and False until SetDefaults is called.
    ''' </summary>
    Private m_defaultValue As Double
    Private m_defaultState As Boolean

    ''' <summary>
    ''' Only stores the values; the shown value and state change only when Default is clicked.
    ''' </summary>
    Public Sub SetDefaults(ByVal defaultValue As Double, ByVal defaultState As Boolean)
        m_defaultValue = defaultValue
        m_defaultState = defaultState
    End Sub

    Public Property ThresholdValue() As Double
        Get
            ' Returns what the box currently shows, converted from Decimal.
            Return CDbl(nudThreshold.Value)
        End Get
        Set(ByVal value As Double)
            ' Out-of-range values are clamped, since NumericUpDown throws on them.
            nudThreshold.Value = Math.Max(nudThreshold.Minimum, Math.Min(nudThreshold.Maximum, CDec(value)))
        End Set
    End Property

    Public Property ThresholdState() As Boolean
        Get
            Return chkThreshold.Checked
        End Get
        Set(ByVal value As Boolean)
            chkThreshold.Checked = value
        End Set
    End Property

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        ' Goes through the property setter, so a default outside the box's range is clamped, not
        ' thrown.
        ThresholdValue = m_defaultValue
        ThresholdState = m_defaultState
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' The controls keep any edits; the caller must ignore them on Cancel.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
