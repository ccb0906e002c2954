''' <summary>
''' Edits the address the sensor answers at.
''' </summary>
Public Class dlgSetAddress

    Public Property Address() As Integer
        Get
            Return CInt(nudAddress.Value)
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values are clamped, since NumericUpDown throws on them.
            nudAddress.Value = Math.Max(nudAddress.Minimum, Math.Min(nudAddress.Maximum, CDec(value)))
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
