''' <summary>
''' Edits the pulse criterion: how many dB below the peak the pulse edges lie.
''' </summary>
Public Class dlgPlsCriteria

    Public Property PulseCriteria() As Double
        Get
            Return CDbl(nudCriteria.Value)
        End Get
        Set(ByVal value As Double)
            ' Out-of-range values are clamped, since NumericUpDown throws on them.
            nudCriteria.Value = Math.Max(nudCriteria.Minimum, Math.Min(nudCriteria.Maximum, CDec(value)))
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
