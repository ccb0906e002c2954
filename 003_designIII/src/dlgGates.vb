''' <summary>
''' Edits colour, line style and notation size of gates 1 to 5. OK applies them to the measure
''' grid and keeps them in the settings (Gate1..5Color/Style/NotationSize). Set _frmMain before
''' showing it.
''' </summary>
Public Class dlgGates

    Public _frmMain As frmMain

    Private Const NUM_GATES As Integer = 5
    ''' <summary>
    ''' Working copies, index 0 to 4 for gates 1 to 5: the editors change only these, so Cancel
    ''' discards every edit, and OK copies them to the grid and the settings.
    ''' </summary>
    Private m_color(NUM_GATES - 1) As Color
    Private m_style(NUM_GATES - 1) As CGrid.GPCartGrid.GateStyles
    Private m_notationSize(NUM_GATES - 1) As CGrid.Gates.GATE_NOTATION_SIZE
    ' The combo items follow the order of these values.
    Private m_styles As Array = [Enum].GetValues(GetType(CGrid.GPCartGrid.GateStyles))
    Private m_notationSizes As Array = [Enum].GetValues(GetType(CGrid.Gates.GATE_NOTATION_SIZE))
    ' Set while the editors show the selected gate, so their events change nothing.
    Private m_showing As Boolean = False

    Private Sub dlgGates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Integer = 0 To NUM_GATES - 1
            m_color(i) = _frmMain.gridMeasure.GateColor(i)
            m_style(i) = _frmMain.gridMeasure.GateStyle(i)
            m_notationSize(i) = _frmMain.gridMeasure.GateNotationSize(i)
            cboIndex.Items.Add("Gate " & (i + 1).ToString)
        Next
        For Each v As Object In m_styles
            cboStyle.Items.Add(v.ToString)
        Next
        For Each v As Object In m_notationSizes
            cboNotationSize.Items.Add(v.ToString)
        Next
        ' Setting the index last raises cboIndex_SelectedIndexChanged, which selects gate 1's
        ' style and notation size by position, so both combos must already be filled; with no
        ' items, a non-negative SelectedIndex would throw.
        cboIndex.SelectedIndex = 0
    End Sub

    Private Sub cboIndex_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIndex.SelectedIndexChanged
        Dim i As Integer = cboIndex.SelectedIndex
        If i < 0 Then Exit Sub
        m_showing = True
        btnColor.BackColor = m_color(i)
        ' Array.IndexOf gives the value's position in m_styles, which is also its combo position
        ' because the items were added in that order; a stored value not among the enum values
        ' gives -1 and clears the selection.
        cboStyle.SelectedIndex = Array.IndexOf(m_styles, m_style(i))
        cboNotationSize.SelectedIndex = Array.IndexOf(m_notationSizes, m_notationSize(i))
        m_showing = False
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        Dim i As Integer = cboIndex.SelectedIndex
        If i < 0 Then Exit Sub
        cdColor.Color = m_color(i)
        ' The dialog opens on the gate's current colour; any result but OK leaves the working copy
        ' and the button unchanged.
        If cdColor.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            m_color(i) = cdColor.Color
            btnColor.BackColor = m_color(i)
        End If
    End Sub

    Private Sub cboStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStyle.SelectedIndexChanged
        ' With m_showing set, this handler runs because the form itself changed the selection, so
        ' it writes nothing back. A cleared combo also writes nothing.
        If m_showing Or cboIndex.SelectedIndex < 0 Or cboStyle.SelectedIndex < 0 Then Exit Sub
        ' The combo position maps back to the enum value through m_styles; m_notationSizes does
        ' the same for notation size.
        m_style(cboIndex.SelectedIndex) = CType(m_styles.GetValue(cboStyle.SelectedIndex), CGrid.GPCartGrid.GateStyles)
    End Sub

    Private Sub cboNotationSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboNotationSize.SelectedIndexChanged
        If m_showing Or cboIndex.SelectedIndex < 0 Or cboNotationSize.SelectedIndex < 0 Then Exit Sub
        m_notationSize(cboIndex.SelectedIndex) = CType(m_notationSizes.GetValue(cboNotationSize.SelectedIndex), CGrid.Gates.GATE_NOTATION_SIZE)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The same index reaches the grid for every gate, so grid gate i and setting Gate(i+1)
        ' always receive the same colour, style and size.
        For i As Integer = 0 To NUM_GATES - 1
            _frmMain.gridMeasure.GateColor(i) = m_color(i)
            _frmMain.gridMeasure.GateStyle(i) = m_style(i)
            _frmMain.gridMeasure.GateNotationSize(i) = m_notationSize(i)
        Next
        With My.Settings
            .Gate1Color = m_color(0)
            .Gate2Color = m_color(1)
            .Gate3Color = m_color(2)
            .Gate4Color = m_color(3)
            .Gate5Color = m_color(4)
            ' The style settings are text holding the number, as "0".
            .Gate1Style = CInt(m_style(0)).ToString
            .Gate2Style = CInt(m_style(1)).ToString
            .Gate3Style = CInt(m_style(2)).ToString
            .Gate4Style = CInt(m_style(3)).ToString
            .Gate5Style = CInt(m_style(4)).ToString
            ' Unlike the styles, notation sizes are stored as the enum value itself.
            .Gate1NotationSize = m_notationSize(0)
            .Gate2NotationSize = m_notationSize(1)
            .Gate3NotationSize = m_notationSize(2)
            .Gate4NotationSize = m_notationSize(3)
            .Gate5NotationSize = m_notationSize(4)
        End With
        ' The grid is redrawn here so that the new colours and styles show at once rather than on
        ' its next repaint.
        _frmMain.gridMeasure.Refresh()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
