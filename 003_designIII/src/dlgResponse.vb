''' <summary>
''' Edits the frequency response correction: whether it is on, and its table of points
''' (frequency in Hz, correction in dB), one row a point. ResponseUsed tells whether the table
''' holds any point with a frequency.
''' </summary>
Public Class dlgResponse

    Private m_used As Boolean
    Private m_points() As DLL_Ifc.ResponsePoints

    Public Property ResponseEnabled() As Boolean
        Get
            Return chkEnabled.Checked
        End Get
        Set(ByVal value As Boolean)
            chkEnabled.Checked = value
        End Set
    End Property

    Public Property ResponseUsed() As Boolean
        Get
            Return m_used
        End Get
        Set(ByVal value As Boolean)
            m_used = value
        End Set
    End Property

    Public Property CorrectionData() As DLL_Ifc.ResponsePoints()
        Get
            Return m_points
        End Get
        Set(ByVal value As DLL_Ifc.ResponsePoints())
            m_points = value
            dgvResponse.Rows.Clear()
            If m_points Is Nothing Then Exit Property
            For Each p As DLL_Ifc.ResponsePoints In m_points
                dgvResponse.Rows.Add(p.Freq.ToString, p.Amp.ToString)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Takes the table back from the grid. A cell that is no number keeps the dialog open on it.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim pts(dgvResponse.Rows.Count - 1) As DLL_Ifc.ResponsePoints
        Dim used As Boolean = False

        dgvResponse.EndEdit()
        For r As Integer = 0 To dgvResponse.Rows.Count - 1
            For c As Integer = 0 To 1
                Dim v As Double
                If Not Double.TryParse(CStr(dgvResponse.Rows(r).Cells(c).Value), v) Then
                    MsgBox("Row " & (r + 1).ToString & ": """ & CStr(dgvResponse.Rows(r).Cells(c).Value) & """ is not a number.", MsgBoxStyle.Exclamation, Me.Text)
                    dgvResponse.CurrentCell = dgvResponse.Rows(r).Cells(c)
                    Exit Sub
                End If
                If c = 0 Then pts(r).Freq = v Else pts(r).Amp = v
            Next
            If pts(r).Freq <> 0 Then used = True
        Next
        m_points = pts
        m_used = used
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
