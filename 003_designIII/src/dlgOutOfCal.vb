''' <summary>
''' Shows a notice that closes with OK; the caller then reads DoNotShowAgain for the check box
''' state.
''' </summary>
Public Class dlgOutOfCal
    Public Function DoNotShowAgain() As Boolean
        Return chkDoNotShowAgain.Checked
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
