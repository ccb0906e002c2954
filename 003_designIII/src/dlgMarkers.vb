''' <summary>
''' Edits colour, style and size of markers 1 to 5. OK applies them to the grids and keeps them in
''' the settings (Mkr1..5Color/Style/Size). Set _frmMain before showing it.
''' </summary>
Public Class dlgMarkers

    ''' <summary>
    ''' Must be set before the dialog loads, because Load reads marker settings from gridMeasure and
    ''' OK writes them to both grids.
    ''' </summary>
    Public _frmMain As frmMain

    Private Const NUM_MKRS As Integer = 5
    ''' <summary>
    ''' Working copies, where index 0 to 4 is marker 1 to 5; edits stay here until OK, so Cancel
    ''' discards them.
    ''' </summary>
    Private m_color(NUM_MKRS - 1) As Color
    Private m_style(NUM_MKRS - 1) As CGrid.GPCartGrid.MkrStyles
    Private m_size(NUM_MKRS - 1) As CGrid.Markers.MkrSizes
    ' The combo items follow the order of these values.
    Private m_styles As Array = [Enum].GetValues(GetType(CGrid.GPCartGrid.MkrStyles))
    ''' <summary>
    ''' Uses the same rule as m_styles: item i of cboSize is m_sizes(i).
    ''' </summary>
    Private m_sizes As Array = [Enum].GetValues(GetType(CGrid.Markers.MkrSizes))
    ' Set while the editors show the selected marker, so their events change nothing.
    Private m_showing As Boolean = False

    Private Sub dlgMarkers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Integer = 0 To NUM_MKRS - 1
            ' Starting values come only from gridMeasure; gridPanorama takes the same values on
            ' OK.
            m_color(i) = _frmMain.gridMeasure.MkrColor(i)
            m_style(i) = _frmMain.gridMeasure.MkrStyle(i)
            m_size(i) = _frmMain.gridMeasure.MkrSize(i)
            cboIndex.Items.Add("Marker " & (i + 1).ToString)
        Next
        For Each v As Object In m_styles
            cboStyle.Items.Add(v.ToString)
        Next
        For Each v As Object In m_sizes
            cboSize.Items.Add(v.ToString)
        Next
        ' Raises cboIndex_SelectedIndexChanged, which shows marker 1. This must come after the
        ' style and size combos are filled, or setting their SelectedIndex would fall outside
        ' their items.
        cboIndex.SelectedIndex = 0
    End Sub

    Private Sub cboIndex_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIndex.SelectedIndexChanged
        Dim i As Integer = cboIndex.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected.
        If i < 0 Then Exit Sub
        m_showing = True
        btnColor.BackColor = m_color(i)
        ' The position of the enum value in m_styles is its combo index. A value that is not in
        ' the enum gives -1, which clears the selection.
        cboStyle.SelectedIndex = Array.IndexOf(m_styles, m_style(i))
        cboSize.SelectedIndex = Array.IndexOf(m_sizes, m_size(i))
        m_showing = False
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        Dim i As Integer = cboIndex.SelectedIndex
        If i < 0 Then Exit Sub
        ' The colour dialog opens on the current colour. If it is cancelled, the marker keeps its
        ' colour.
        cdColor.Color = m_color(i)
        If cdColor.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            m_color(i) = cdColor.Color
            btnColor.BackColor = m_color(i)
        End If
    End Sub

    Private Sub cboStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStyle.SelectedIndexChanged
        ' When m_showing is set, the change came from showing another marker, so the stored style
        ' must not change.
        If m_showing Or cboIndex.SelectedIndex < 0 Or cboStyle.SelectedIndex < 0 Then Exit Sub
        ' Maps the combo position back to the enum value at that position in m_styles; for
        ' example, item 2 gives m_styles(2).
        m_style(cboIndex.SelectedIndex) = CType(m_styles.GetValue(cboStyle.SelectedIndex), CGrid.GPCartGrid.MkrStyles)
    End Sub

    Private Sub cboSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSize.SelectedIndexChanged
        If m_showing Or cboIndex.SelectedIndex < 0 Or cboSize.SelectedIndex < 0 Then Exit Sub
        m_size(cboIndex.SelectedIndex) = CType(m_sizes.GetValue(cboSize.SelectedIndex), CGrid.Markers.MkrSizes)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        For i As Integer = 0 To NUM_MKRS - 1
            ' Both grids get identical values, so their markers match.
            For Each grid As CGrid.GPCartGrid In New CGrid.GPCartGrid() {_frmMain.gridMeasure, _frmMain.gridPanorama}
                grid.MkrColor(i) = m_color(i)
                grid.MkrStyle(i) = m_style(i)
                grid.MkrSize(i) = m_size(i)
            Next
        Next
        ' Array index 0 to 4 is stored as setting Mkr1 to Mkr5.
        With My.Settings
            .Mkr1Color = m_color(0)
            .Mkr2Color = m_color(1)
            .Mkr3Color = m_color(2)
            .Mkr4Color = m_color(3)
            .Mkr5Color = m_color(4)
            .Mkr1Style = m_style(0)
            .Mkr2Style = m_style(1)
            .Mkr3Style = m_style(2)
            .Mkr4Style = m_style(3)
            .Mkr5Style = m_style(4)
            .Mkr1Size = m_size(0)
            .Mkr2Size = m_size(1)
            .Mkr3Size = m_size(2)
            .Mkr4Size = m_size(3)
            .Mkr5Size = m_size(4)
        End With
        ' Repaints so the new marker look shows at once.
        _frmMain.gridMeasure.Refresh()
        _frmMain.gridPanorama.Refresh()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' The grids and settings stay as they were, because edits lived only in the arrays.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
