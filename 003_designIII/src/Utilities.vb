''' <summary>
''' Initializes a sensor at a given address while a download dialog runs. InitializeDevice creates a
''' new background worker on each call, and that worker's DoWork shows dlgDownloadData modally. It
''' then centers the form and calls LB_InitializeSensor_Addr. A result of 1 gives one beep, and any
''' other result gives two beeps half a second apart. Finally it sets INIT_DONE.
''' </summary>
Friend Module Utilities
    Private WithEvents bwDownloadDlg As System.ComponentModel.BackgroundWorker
    Public INIT_DONE As Boolean = False


    Public Sub InitializeDevice(ByVal frm As design_III.frmMain, ByRef addr As Integer, _
                                ByRef SN As String, ByRef modelNumber As MODEL_NUMBER)

        bwDownloadDlg = New System.ComponentModel.BackgroundWorker
        bwDownloadDlg.RunWorkerAsync()
        frm.StartPosition = FormStartPosition.CenterScreen
        If LB_InitializeSensor_Addr(addr) = 1 Then
            Beep()
        Else
            Beep()
            Sleep(500)
            Beep()
        End If

        INIT_DONE = True
    End Sub

    Private Sub bwDownloadDlg_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwDownloadDlg.DoWork
        dlgDownloadData.ShowDialog()
    End Sub
End Module
