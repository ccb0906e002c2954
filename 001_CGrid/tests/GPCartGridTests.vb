Imports CGrid

' A 500 x 300 grid with the default 5 % borders draws its grid from 25 to 475 px across and from
' 15 to 285 px down. Painting and mouse input go through the control's own On* methods.
Friend Class TestGrid
    Inherits GPCartGrid

    ''' <summary>
    ''' Every pixel the tests check follows from this size: 5 % borders leave a 450 x 270 px grid,
    ''' so on the default 0..100 world one unit across is 4.5 px.
    ''' </summary>
    Public Sub New()
        Size = New Size(500, 300)
    End Sub

    ''' <summary>
    ''' Paints the whole control into a new bitmap that is never shown; clearing to BackColor first
    ''' makes pixels OnPaint leaves alone read as the background. The bitmap belongs to the caller.
    ''' </summary>
    Public Function Render() As Bitmap
        Dim bmp As New Bitmap(Width, Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(BackColor)
            OnPaint(New PaintEventArgs(g, ClientRectangle))
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Sends one left-button event with a click count of 1 and no wheel delta; "down", "up" and
    ''' "move" pick those handlers and any other string, such as "click", raises a click.
    ''' </summary>
    Public Sub Mouse(ByVal kind As String, ByVal x As Integer, ByVal y As Integer)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        Select Case kind
            Case "down" : OnMouseDown(e)
            Case "up" : OnMouseUp(e)
            Case "move" : OnMouseMove(e)
            Case Else : OnMouseClick(e)
        End Select
    End Sub
End Class

''' <summary>
''' On the {0, 20, 100, -80} grid a world point maps to (25 + 4.5 * X, 15 + 2.7 * (20 - Y)), so a
''' peak at (30, 0) lands on pixel (160, 69).
''' </summary>
Public Class GPCartGridTests

    ' 101 points at X = 0..100 on a -70 floor; each (centre, top) pair adds a pulse 5 points wide
    ' each side.
    Private Shared Function Pulses(ByVal ParamArray p() As Single) As PointF()
        Dim pts(100) As PointF
        For i As Integer = 0 To 100
            pts(i) = New PointF(i, -70)
            For k As Integer = 0 To p.Length - 1 Step 2
                ' Each pulse falls (top + 70) / 5 per point, so Pulses(30, 0) drops 14 per point
                ' and reads -28 at X = 28, and Pulses(30, 10) drops 16 and reads -22 there; Max
                ' keeps the higher of overlapping pulses and the floor.
                pts(i).Y = Math.Max(pts(i).Y, p(k + 1) - Math.Abs(i - p(k)) * (p(k + 1) + 70) / 5)
            Next
        Next
        Return pts
    End Function

    Private Shared Function Xs(ByVal pts() As PointF) As Single()
        ' Peak lists are compared by X alone, which is their order in time.
        Return Array.ConvertAll(pts, Function(q) q.X)
    End Function

    Private Shared Sub Near(ByVal x As Single, ByVal y As Single, ByVal p As PointF)
        ' Each coordinate is compared to two decimal places, so a snapped 28 passes where 28.4
        ' would not.
        Assert.Equal(x, p.X, 2)
        Assert.Equal(y, p.Y, 2)
    End Sub

    ' True when a pixel within 2 px of (x, y) passes the test; thin lines may be spread over two.
    Private Shared Function Seen(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal test As Func(Of Color, Boolean)) As Boolean
        ' x and y must lie at least 2 px inside the bitmap, since GetPixel is read up to 2 px
        ' either side.
        For dx As Integer = -2 To 2
            For dy As Integer = -2 To 2
                If test(bmp.GetPixel(x + dx, y + dy)) Then Return True
            Next
        Next
        Return False
    End Function

    Private Shared Function Bright(ByVal bmp As Bitmap, ByVal r As Rectangle) As Integer
        Dim n As Integer
        For x As Integer = r.Left To r.Right - 1
            For y As Integer = r.Top To r.Bottom - 1
                Dim c As Color = bmp.GetPixel(x, y)
                ' A pixel counts when all three channels exceed 150, which is how drawn text is
                ' found in areas that hold none otherwise.
                If c.R > 150 And c.G > 150 And c.B > 150 Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub GridLimitsAndDivisionsSetTheLines()
        Dim g As New TestGrid()
        ' The four values are left time, top amplitude, right time and bottom amplitude;
        ' GridRangeTGVMin reads the bottom one.
        g.GridDefinitionTmAmp = New Single() {0, 20, 100, -80}
        Assert.Equal(New Single() {0, 20, 100, -80}, g.GridDifinition)
        Assert.Equal(-80.0F, g.GridRangeTGVMin)
        ' A three-value array is not taken: the right limit still reads 100.
        g.GridDefinitionTmAmp = New Single() {1, 2, 3}
        Assert.Equal(100.0F, g.GridDefinitionTmAmp(2))
        g.HorizontalDivisions = 5
        ' 31 vertical divisions are not taken, so the count stays at 10.
        g.VerticalDivisions = 31
        Assert.Equal(10, g.VerticalDivisions)

        ' 5 divisions put vertical lines every 90 px from 25; none at 70 any more
        Dim bmp As Bitmap = g.Render()
        ' 70 px is 25 + 450 / 10, where a line stood with ten divisions; 115 is 25 + 90.
        Assert.True(Seen(bmp, 115, 140, Function(c) c.R > 100))
        Assert.False(Seen(bmp, 70, 140, Function(c) c.R > 100))
    End Sub

    <Fact>
    Public Sub WorldAndPixelMapBothWays()
        Dim g As New TestGrid()
        ' Without a definition the world runs 0..100 both ways with Y upwards, so (0, 100) is the
        ' top-left corner and (100, 0) the bottom-right.
        Near(25, 15, g.World2DeviceCoordinates(New PointF(0, 100)))
        Near(475, 285, g.World2DeviceCoordinates(New PointF(100, 0)))
        ' Pixel (250, 150) is 225 px right and 135 px down, half of each span, hence world (50,
        ' 50).
        Near(50, 50, g.Device2WorldCoordinates(New PointF(250, 150)))
        Dim back() As PointF = g.Device2WorldCoordinates(g.World2DeviceCoordinates(New PointF() {New PointF(12, 34)}))
        Near(12, 34, back(0))
        Assert.Equal(New Rectangle(25, 15, 450, 270), g.GridDisplayCoordinatesPxl)
    End Sub

    <Fact>
    Public Sub MarginsGrowToFitVisibleNotationUpToTheLimit()
        Dim g As New TestGrid()
        Dim label As String = "a wide left label"
        ' Set but hidden, the texts leave the margins at their 5 % values.
        g.NotationText(2, 0) = label
        g.NotationText(0, 2) = "three" & vbCrLf & "line" & vbCrLf & "title"
        g.Render()
        Assert.Equal(New Rectangle(25, 15, 450, 270), g.GridDisplayCoordinatesPxl)

        g.NotationVisibility(2, 0) = True
        g.NotationVisibility(0, 2) = True
        g.Render()
        Dim sz As SizeF
        ' The left margin is expected to equal the label's width in Arial 8 within 1 px.
        Using bmp As New Bitmap(1, 1), gr As Graphics = Graphics.FromImage(bmp), f As New Font("Arial", 8)
            sz = gr.MeasureString(label, f)
        End Using
        Dim r As Rectangle = g.GridDisplayCoordinatesPxl
        Assert.InRange(r.X, CInt(sz.Width) - 1, CInt(sz.Width) + 1)
        ' The three-line title pushes the top margin past 30 px, while the right edge stays at 475
        ' as no right cell is visible.
        Assert.True(r.Y > 30)
        Assert.Equal(475, r.Right)

        g.NotationText(2, 0) = New String("W"c, 80)
        g.Render()
        ' Eighty W's would need far more, but the left margin stops at 125 px, a quarter of the
        ' 500 px width.
        Assert.Equal(125, g.GridDisplayCoordinatesPxl.X)

        g.DynamicBorders = False
        g.Render()
        Assert.Equal(New Rectangle(25, 15, 450, 270), g.GridDisplayCoordinatesPxl)
    End Sub

    <Fact>
    Public Sub MarkersAndGatesSnapToTheTraceAndFollowNewData()
        Dim g As New TestGrid()
        g.GridDefinitionTmAmp = New Single() {0, 20, 100, -80}
        g.Trace = Pulses(30, 0)
        ' The Y given to MkrOn is not kept: the marker takes the trace point nearest 28.4, which
        ' is (28, -28).
        g.MkrOn(0, New PointF(28.4, 5))
        g.GateOn(0, New Single() {20.3, 40.6})
        g.Render()
        Near(28, -28, g.MkrPos(0))

        ' Setting a new trace moves the marker to the new Y at the same X, and the gate sides set
        ' at 20.3 and 40.6 read as the trace Xs 20 and 41.
        g.Trace = Pulses(30, 10)
        Near(28, -22, g.MkrPos(0))
        Assert.Equal(New Single() {20, 41}, g.GatePosition(0))

        ' The program gives the grid only the points of its window, as when zoomed to 0..50: what
        ' lies outside them keeps its place, out of view; what lies inside still snaps.
        g.MarkerState(0) = Markers.MkrStates.DELTA
        g.DltaMkrAbsPos(0) = New PointF(90.4, 5)
        g.MkrOn(1, New PointF(80.4, 5))
        g.MkrOn(2, New PointF(90.4, 5))
        g.MarkerState(2) = Markers.MkrStates.DELTA
        g.DltaMkrAbsPos(2) = New PointF(28.4, 5)
        g.GatePosition(0) = New Single() {20.3, 60.6}
        g.GateOn(1, New Single() {70.3, 90.6})
        g.GridDefinitionTmAmp = New Single() {0, 20, 50, -80}
        ' The window and the trace now end at X = 50, leaving 51 points.
        g.Trace = Array.FindAll(Pulses(30, 0), Function(q) q.X <= 50)
        g.Render()
        ' Marker 0 still snaps inside the window, while its delta at 90.4 and markers 1 and 2 at
        ' 80.4 and 90.4 keep their X; marker 2's delta at 28.4 snaps to (28, -28).
        Near(28, -28, g.MkrPos(0))
        Assert.Equal(90.4F, g.DltaMkrAbsPos(0).X)
        Assert.Equal(80.4F, g.MkrPos(1).X)
        Assert.False(g.MarkerIsVisible(1))
        Assert.Equal(90.4F, g.MkrPos(2).X)
        Near(28, -28, g.DltaMkrAbsPos(2))
        ' Gate A's left side snaps to 20 and its right side at 60.6 stays; gate B keeps both sides
        ' and is hidden.
        Assert.Equal(New Single() {20, 60.6}, g.GatePosition(0))
        Assert.Equal(New Single() {70.3, 90.6}, g.GatePosition(1))
        Assert.False(g.GateIsVisible(1))
    End Sub

    <Fact>
    Public Sub PeakSearchSortsByHeightOrTimeWithAThreshold()
        Dim g As New TestGrid()
        g.Trace = Pulses(30, -10, 70, 0)
        ' The peaks sit at indices 30 and 70; index order is time order, AllPeaks puts the higher
        ' peak (0 at 70) first, Ascending the lower, and the -5 threshold drops the -10 peak.
        Assert.Equal(New Long() {30, 70}, g.IndexOfAllPeaks())
        Assert.Equal(New Single() {70, 30}, Xs(g.AllPeaks()))
        Assert.Equal(New Single() {30, 70}, Xs(g.AllPeaksAscending()))
        Assert.Equal(New Single() {30, 70}, Xs(g.AllPeakTimeSort()))
        Assert.Equal(New Single() {70, 30}, Xs(g.AllPeakTimeInverseSort()))
        Assert.Equal(New Single() {70}, Xs(g.AllPeaksThreshold(-5)))
    End Sub

    <Fact>
    Public Sub ASinglePeakIsFoundEvenWhenTheTraceEndsHigher()
        Dim pts() As PointF = Pulses(30, 0)
        ' Points 96..100 become a flat run at 10 up to the trace end, higher than the pulse.
        For i As Integer = 96 To 100
            pts(i).Y = 10
        Next
        Dim g As New TestGrid()
        g.Trace = pts
        ' Only the pulse at 30 is reported, in every ordering and even with a -60 threshold the
        ' run's 10 would pass.
        Assert.Equal(New Single() {30}, Xs(g.AllPeaks()))
        Assert.Equal(New Single() {30}, Xs(g.AllPeaksAscending()))
        Assert.Equal(New Single() {30}, Xs(g.AllPeakTimeSortThreshold(-60)))
        Assert.Equal(New Single() {30}, Xs(g.AllPeaksAscendingThreshold(-60)))
    End Sub

    <Fact>
    Public Sub MarkersPaintNormalAndDeltaInTheirColourWithNumberOrStar()
        Dim g As New TestGrid()
        g.GridDefinitionTmAmp = New Single() {0, 20, 100, -80}
        g.Trace = Pulses(30, 0, 70, 0)
        ' An index below zero reads OFF.
        Assert.Equal(Markers.MkrStates.OFF, g.MarkerState(-2))
        Assert.Equal(Color.Red, g.MkrColor(0))
        g.MkrOn(0, New PointF(30, 0))
        g.MkrOn(1, New PointF(70, 0))
        g.MarkerState(1) = Markers.MkrStates.DLTA
        Assert.Equal(PointF.Empty, g.DltaMkrRelPos(1))
        ' Marker 2 sits at 70, so an offset of (2, 0) puts its delta at X = 72.
        g.DltaMkrRelPos(1) = New PointF(2, 0)
        g.GateOn(0, New Single() {50, 60})

        ' marker 1 above its peak at (160, 69) px; marker 2 above (340, 69) and its delta, snapped
        ' to (72, -28), hanging below (349, 145); the gate after them is still painted
        Dim bmp As Bitmap = g.Render()
        ' Marker 1's peak is at pixel (160, 69), so 66 is 3 px above it.
        Assert.True(Seen(bmp, 160, 66, Function(c) c.R > 200 And c.G < 80 And c.B < 80))
        Assert.True(Seen(bmp, 340, 66, Function(c) c.B > 150 And c.R < 80))
        ' Snapped to the trace the delta reads 0 - 2 * 14 = -28, which is pixel (25 + 72 * 4.5, 15
        ' + 48 * 2.7) = (349, 145).
        Near(72, -28, g.DltaMkrAbsPos(1))
        Assert.True(Seen(bmp, 349, 147, Function(c) c.B > 150 And c.R < 80))
        ' 250 px is the gate's left side at X = 50.
        Assert.True(Seen(bmp, 250, 230, Function(c) c.R > 100 And c.G > 100 And c.B < 60))

        ' nothing above marker 1 until it is the active one ("*") or numbers are on ("1")
        Dim label As New Rectangle(150, 35, 25, 28)
        Assert.Equal(0, Bright(bmp, label))
        g.ActiveMkr = 0
        Assert.True(Bright(g.Render(), label) > 0)
        g.ActiveMkr = -1
        g.MkrNotationOn = True
        Assert.True(Bright(g.Render(), label) > 0)
    End Sub

    <Fact>
    Public Sub GatesKeepTheirSidesAndSizesAndPaintInTheirColour()
        Dim g As New TestGrid()
        g.GridDefinitionTmAmp = New Single() {0, 20, 100, -80}
        g.Trace = Pulses(30, 0)
        ' Sides at 22 and 42 are pixels 124 and 214; gate B's left side at 60 would be 295.
        g.GateOn(0, New Single() {22, 42})
        g.GateOn(1, New Single() {60, 80})
        Assert.Equal(Gates.GATE_STATES.ON, g.GateState(0))
        Assert.Equal(22.0F, g.SidePos(0, GPCartGrid.GateSide.LEFT))
        Assert.Equal(42.0F, g.SidePos(0, GPCartGrid.GateSide.OUTTER_RIGHT_SIDE))
        g.GateNotationSize(0) = Gates.GATE_NOTATION_SIZE.LARGE
        g.GateNotationSize(1) = Gates.GATE_NOTATION_SIZE.SMALL
        Assert.Equal(Gates.GATE_NOTATION_SIZE.LARGE, g.GateNotationSize(0))
        g.GateStyle(1) = GPCartGrid.GateStyles.DOTTED_LINE
        g.GateColor(1) = Color.Cyan
        ' After GateOff gate B is NOT_A_GATE, so its cyan dotted style never shows.
        g.GateOff(1)
        Assert.Equal(Gates.GATE_STATES.NOT_A_GATE, g.GateState(1))

        ' gate A's sides at 124 and 214 px, in its default yellow; gate B is off
        Dim bmp As Bitmap = g.Render()
        Assert.True(Seen(bmp, 124, 200, Function(c) c.R > 100 And c.G > 100 And c.B < 60))
        Assert.True(Seen(bmp, 214, 200, Function(c) c.R > 100 And c.G > 100 And c.B < 60))
        Assert.False(Seen(bmp, 295, 200, Function(c) c.G > 100 And c.B > 100 And c.R < 60))

        ' on a grid in seconds the sides stay lines: nothing yellow between them
        g.GridDefinitionTmAmp = New Single() {0, 20, 0.0001, -80}
        ' X is scaled by 1e-6 to match the 0..0.0001 axis, so sides at 22e-6 and 42e-6 still land
        ' on 124 and 214 px; 169 px is their middle.
        g.Trace = Array.ConvertAll(Pulses(30, 0), Function(q) New PointF(q.X * 0.000001F, q.Y))
        g.GateOn(0, New Single() {0.000022, 0.000042})
        bmp = g.Render()
        Assert.True(Seen(bmp, 124, 200, Function(c) c.R > 100 And c.G > 100 And c.B < 60))
        Assert.False(Seen(bmp, 169, 200, Function(c) c.R > 100 And c.G > 100 And c.B < 60))
    End Sub

    <Fact>
    Public Sub AGateIndexPastTheLastDrawsNothing()
        Using bmp As New Bitmap(10, 10), gr As Graphics = Graphics.FromImage(bmp)
            ' With no assertion, the test passes when painting gate 5 on a default grid definition
            ' returns without throwing.
            Call New Gates().PaintGate(5, New Trace(Pulses(30, 0)), gr, New GridDefinition())
        End Using
    End Sub

    <Fact>
    Public Sub AMousePressPicksTheNearerSideOfTheActiveGate()
        Dim g As New TestGrid()
        g.Trace = Pulses(30, 0)
        g.GateOn(0, New Single() {20, 40})
        Dim downs As New List(Of PointF)
        AddHandler g.GridMouseDn, Sub(s, e) downs.Add(e.ScaledPt)

        g.Mouse("down", 196, 150)
        Assert.Empty(downs)
        Assert.Equal(GPCartGrid.GateSide.NONE, g.ActiveSide(0))

        g.ActivateGate(0)
        ' 196 px is world (196 - 25) / 4.5 = 38, nearer the right side at 40 than the left at 20.
        g.Mouse("down", 196, 150)
        Assert.Equal(GPCartGrid.GateSide.RIGHT, g.ActiveSide(0))
        Near(38, 50, downs(0))
        ' 146 px is about 26.9, nearer the left side, which reads as SIDEA.
        g.Mouse("down", 146, 150)
        Assert.Equal(GPCartGrid.GateSide.SIDEA, g.ActiveSide(0))
        ' Moving the active side to 25 changes LEFT, so SIDEA and LEFT name the same side.
        g.ActiveSidePos(0) = 25
        Assert.Equal(25.0F, g.SidePos(0, GPCartGrid.GateSide.LEFT))
    End Sub

    <Fact>
    Public Sub NotationCellsShowTheirTextAndClicksGoToTheCellOrTheGrid()
        Dim g As New TestGrid()
        g.NotationPrefix(0, 1) = "Ref "
        g.NotationText(0, 1) = "20"
        g.NotationSuffix(0, 1) = " dBm"
        g.NotationVisibility(0, 1) = True
        g.NotationClickEnabled(0, 1) = True
        Dim got As New List(Of String)
        AddHandler g.NotationClick, Sub(s, e) got.Add("N" & e.Row & e.Col)
        AddHandler g.GridClick, Sub(s, e) got.Add("C" & Math.Round(e.ScaledPt.X) & "," & Math.Round(e.ScaledPt.Y))
        AddHandler g.GridMouseMove, Sub(s, e) got.Add("M")
        AddHandler g.GridMouseUp, Sub(s, e) got.Add("U")

        ' the cell's text sits on the grid's top edge, from its left edge
        Dim bmp As Bitmap = g.Render()
        Dim r As Rectangle = g.GridDisplayCoordinatesPxl
        Assert.Equal("Ref 20 dBm", g.NotationPrefix(0, 1) & g.NotationText(0, 1) & g.NotationSuffix(0, 1))
        Assert.True(Bright(bmp, New Rectangle(r.X, 0, 60, r.Y)) > 0)
        ' Light pixels in the 60 px above the grid from its left edge, and none 160 px further
        ' right, show where the cell text starts.
        Assert.Equal(0, Bright(bmp, New Rectangle(r.X + 160, 0, 60, r.Y)))

        g.Mouse("click", r.X + 3, r.Y - 4)
        g.NotationClickEnabled(0, 1) = False
        ' Once clicks are disabled, the same click adds nothing, neither a notation nor a grid
        ' click.
        g.Mouse("click", r.X + 3, r.Y - 4)
        g.Mouse("click", 250, 150)
        g.Mouse("move", 250, 150)
        ' (5, 5) lies outside the grid, so this move adds no "M"; the release on the corner pixel
        ' (25, 285) still counts.
        g.Mouse("move", 5, 5)
        g.Mouse("up", 25, 285)
        Assert.Equal(New String() {"N01", "C50,50", "M", "U"}, got)
    End Sub

    <Fact>
    Public Sub ANotationRegionWithANegativeSizeKeepsItsArea()
        Dim c As New NotationCell()
        ' A negative size is turned around: width -30 from x 50 gives x 20 and width 30, and
        ' likewise y 20 and height 20.
        c.RegionRect = New RectangleF(50, 40, -30, -20)
        Assert.Equal(New RectangleF(20, 20, 30, 20), c.RegionRect)
        ' The same happens from the current location (20, 20): x 20 - 10 = 10 and y 20 - 5 = 15.
        c.RegionSize = New SizeF(-10, -5)
        Assert.Equal(New RectangleF(10, 15, 10, 5), c.RegionRect)
        Assert.True(c.PointInRect(New PointF(12, 17)))
    End Sub

    <Fact>
    Public Sub TheHighlightTakesPixelsKeepsWorldUnitsAndPaintsWithItsOpacity()
        Dim g As New TestGrid()
        ' Pixel x 70 is world (70 - 25) / 4.5 = 10 and 90 px is 20 units; rows 15..285 cover the
        ' whole 0..100 height, so the world rectangle starts at its bottom, (10, 0).
        g.SetHighlightedRectangle(True, New Rectangle(70, 15, 90, 270))
        Dim h As RectangleF = g.HighlightedRectTmAmp
        Near(10, 0, h.Location)
        Near(20, 100, New PointF(h.Width, h.Height))

        g.HighlightedRectangle(True, 50, Color.Blue, New Rectangle(70, 15, 90, 270))
        Assert.Equal(Color.Blue, g.HighlightColor)
        Dim bmp As Bitmap = g.Render()
        ' Opacity 50 of blue over a background without blue gives a channel near half of 255;
        ' (300, 100) lies outside the band and keeps none.
        Assert.InRange(CInt(bmp.GetPixel(100, 100).B), 100, 160)
        Assert.Equal(0, CInt(bmp.GetPixel(300, 100).B))

        g.HighLightOff()
        Assert.Equal(0, CInt(g.Render().GetPixel(100, 100).B))
    End Sub

End Class
