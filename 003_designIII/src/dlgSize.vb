''' <summary>
''' Sets the size of the main window and keeps it in the settings (FormWidth, FormHeight).
''' Set _frmMain before showing it.
''' </summary>
Public Class dlgSize

    Public _frmMain As frmMain

    Private Sub dlgSize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        nudWidth.Value = Math.Max(nudWidth.Minimum, Math.Min(nudWidth.Maximum, CDec(_frmMain.Width)))
        nudHeight.Value = Math.Max(nudHeight.Minimum, Math.Min(nudHeight.Maximum, CDec(_frmMain.Height)))
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A maximized window ignores a new size.
        _frmMain.WindowState = FormWindowState.Normal
        _frmMain.Size = New Size(CInt(nudWidth.Value), CInt(nudHeight.Value))
        My.Settings.FormWidth = CSng(nudWidth.Value)
        My.Settings.FormHeight = CSng(nudHeight.Value)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
