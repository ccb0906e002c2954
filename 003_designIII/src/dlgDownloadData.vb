''' <summary>
''' Shown while the sensor initializes; closes itself once Utilities.INIT_DONE is set.
''' </summary>
Public Class dlgDownloadData

    Private Sub dlgDownloadData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tmrDone.Enabled = True
    End Sub

    Private Sub tmrDone_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDone.Tick
        If Utilities.INIT_DONE Then
            tmrDone.Enabled = False
            Me.Close()
        End If
    End Sub

End Class
