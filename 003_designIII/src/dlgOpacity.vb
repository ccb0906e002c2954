''' <summary>
''' Edits the opacity of the highlighted region, in per cent (0 to 100).
''' </summary>
Public Class dlgOpacity

    Public Property HighlightOpacity() As Integer
        Get
            Return CInt(nudOpacity.Value)
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values are clamped, since NumericUpDown throws on them.
            nudOpacity.Value = Math.Max(nudOpacity.Minimum, Math.Min(nudOpacity.Maximum, CDec(value)))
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
