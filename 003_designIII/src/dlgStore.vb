''' <summary>
''' Picks the state register (0 to 10) that the current state is stored in.
''' </summary>
Public Class dlgStore

    Public Property Register() As Integer
        Get
            Return CInt(nudRegister.Value)
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values are clamped, since NumericUpDown throws on them.
            nudRegister.Value = Math.Max(nudRegister.Minimum, Math.Min(nudRegister.Maximum, CDec(value)))
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The number the box shows: Mono keeps Value at its old number after typing until validation.
        Register = CInt(Val(nudRegister.Text))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
