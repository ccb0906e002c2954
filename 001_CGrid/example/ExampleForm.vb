' A GPCartGrid with a two-peak trace, a normal and a delta marker on the peaks, two gates, notation
' cells and the highlight band. A click on the grid or on a clickable notation cell shows in the title.
Public Class ExampleForm
    Inherits Form

    Private WithEvents grid As New CGrid.GPCartGrid()

    Public Sub New()
        Text = "CGrid example: click the grid or the top left notation"
        ClientSize = New Size(640, 400)
        grid.Dock = DockStyle.Fill
        Controls.Add(grid)

        ' 0 to 100 us across, 20 dBm at the top down to -80 dBm, 10 by 10 divisions
        grid.FontSize = 9
        grid.GridDefinitionTmAmp = New Single() {0, 20, 100, -80}
        grid.HorizontalDivisions = 10
        grid.VerticalDivisions = 10

        Dim pts(500) As PointF
        For i As Integer = 0 To 500
            Dim t As Single = i / 5.0F
            pts(i) = New PointF(t, CSng(-70 + 75 * Math.Exp(-((t - 30) / 4) ^ 2) + 60 * Math.Exp(-((t - 70) / 5) ^ 2)))
        Next
        grid.Trace = pts

        ' marker 1 on the first peak, delta marker 2 from the second peak down its falling edge
        Dim pks() As PointF = grid.AllPeakTimeSort()
        grid.MkrOn(0, pks(0))
        grid.MkrOn(1, pks(1))
        grid.MarkerState(1) = CGrid.Markers.MkrStates.DELTA
        grid.DltaMkrAbsPos(1) = New PointF(pks(1).X + 8, 0)
        grid.MkrStyle(1) = CGrid.GPCartGrid.MkrStyles.SOLID_DIAMOND
        grid.MkrSize(0) = CGrid.Markers.MkrSizes.VERY_LARGE
        grid.MkrSize(1) = CGrid.Markers.MkrSizes.VERY_LARGE
        grid.MkrNotationOn = True

        ' gate A round the first pulse, gate B (dashed) round the second; A is active
        grid.GateOn(0, New Single() {20, 40})
        grid.GateOn(1, New Single() {58, 85})
        grid.GateStyle(1) = CGrid.GPCartGrid.GateStyles.DASHED_LINE
        grid.GateNotationOn = True
        grid.ActivateGate(0)

        grid.NotationText(0, 1) = "20 dBm"
        grid.NotationPrefix(0, 1) = "Ref "
        grid.NotationText(4, 2) = "10 us/div"
        grid.NotationText(2, 4) = Format(pks(0).Y, "0.0")
        grid.NotationSuffix(2, 4) = " dBm"
        grid.NotationText(4, 0) = "0 us"
        For Each cell As Point In New Point() {New Point(0, 1), New Point(4, 2), New Point(2, 4), New Point(4, 0)}
            grid.NotationVisibility(cell.X, cell.Y) = True
        Next
        grid.NotationClickEnabled(0, 1) = True

        ' the band from 45 to 55 us over the whole height, 40 % opaque
        grid.HighlightedScaledRect(True, 40, Color.DodgerBlue, New RectangleF(45, -80, 10, 100))
    End Sub

    Private Sub grid_GridClick(ByVal sender As CGrid.GPCartGrid, ByVal e As CGrid.GridEventArgs) Handles grid.GridClick
        Text = String.Format("Grid click at pixel ({0}, {1}) = {2:0.0} us, {3:0.0} dBm", e.MouseX, e.MouseY, e.ScaledPt.X, e.ScaledPt.Y)
    End Sub

    Private Sub grid_NotationClick(ByVal sender As CGrid.GPCartGrid, ByVal e As CGrid.NotationEventArgs) Handles grid.NotationClick
        Text = String.Format("Notation click on cell ({0}, {1}): {2}", e.Row, e.Col, grid.NotationText(e.Row, e.Col))
    End Sub

    <STAThread()> Public Shared Sub Main()
        Application.Run(New ExampleForm())
    End Sub
End Class
