''' <summary>
''' Keeps five gates and draws them over a trace. Each gate is a pair of x positions in grid
''' coordinates, with a color, a line style, an on/off state, an active flag, a chosen side and a
''' label size. Callers address gates by index 0 to 4, and the indexed accessors ignore out-of-range
''' writes and return a fallback on out-of-range reads. PaintGate is the drawing entry point: for a
''' gate that is on and lies inside the grid boundary, it snaps both sides to the nearest trace x
''' values found by IndexOfClosestX, picks a font, and calls DrawGate, which draws the two lines and
''' then DrawGateNotation for the labels. ActiveGate and ActivateGate clear every active flag before
''' setting one, so at most one gate is active, and that gate's labels are set apart by underline,
''' size or an asterisk.
''' </summary>
Public Class Gates
    ' **************************************
    ' CONSTANTS
    ' **************************************
    Public Const FONT_NAME As String = "Arial"

    ''' <summary>
    ''' FIRST_GATE and LAST_GATE bound ValidGateIndex. ActiveGate loops 0 to NUM_GATES - 1 over an
    ''' array sized from LAST_GATE, so NUM_GATES has to stay equal to LAST_GATE - FIRST_GATE + 1.
    ''' </summary>
    Public Const FIRST_GATE As Integer = 0
    Public Const LAST_GATE As Integer = 4
    Public Const NUM_GATES As Integer = 5
    Public Const MAX_GATES As Integer = NUM_GATES

    Public Const DEFAULT_GATE_STYLE As GPCartGrid.GateStyles = GPCartGrid.GateStyles.SOLID_LINE
    Public Const DEFAULT_GATE_SIZE As GATE_NOTATION_SIZE = GATE_NOTATION_SIZE.LARGE
    ''' <summary>
    ''' An instance field filled in New with one color per gate. New indexes it for every gate, so
    ''' it needs at least LAST_GATE + 1 entries.
    ''' </summary>
    Public DEFAULT_GATE_COLORS As System.Drawing.Color()
    ' **************************************
    ' ENUMERATORS
    ' **************************************
    Private Const NO_NOTATION_TXT As String = "*"
    ''' <summary>
    ''' Only two distinct values exist: OFF, GS_OFF and NOT_A_GATE equal GATE_OFF, and ON and NORMAL
    ''' equal GATE_ON. A comparison against any alias matches the same gates, and IsVisible handles
    ''' just these two.
    ''' </summary>
    Public Enum GATE_STATES
        GATE_OFF = 0
        GATE_ON = 1
        OFF = GATE_OFF
        GS_OFF = GATE_OFF
        NOT_A_GATE = GATE_OFF
        [ON] = GATE_ON
        NORMAL = GATE_ON
    End Enum
    ''' <summary>
    ''' PaintGate turns each size into a point offset from the base font size, so DYNAMIC and SMALL
    ''' give the same font, as do MEDIUM and LARGE.
    ''' </summary>
    Public Enum GATE_NOTATION_SIZE
        DYNAMIC = 0
        VERY_SMALL = 1
        SMALL = 2
        MEDIUM = 3
        LARGE = 4
        VERY_LARGE = 5
    End Enum
    ' **************************************
    ' GATES DATA STRUCTURE 
    ' **************************************
    Private Structure STRUC_GATE
        Public Color As System.Drawing.Color
        Public GateState As GATE_STATES
        ''' <summary>
        ''' Set only through ActiveGate, ActivateGate and InactivateGate. It controls the underline
        ''' and larger font in PaintGate and the asterisk in DrawGateNotation.
        ''' </summary>
        Public GateActv As Boolean
        ''' <summary>
        ''' Chooses which of SideA and SideB the active-side accessors read and write.
        ''' </summary>
        Public ActiveSide As GPCartGrid.GateSide
        ''' <summary>
        ''' Grid x positions of the gate's two lines. RepositionGate stores them in order, while the
        ''' other setters and PaintGate store them as given, so drawing code takes lclMin and lclMax
        ''' instead of assuming SideA is the left line.
        ''' </summary>
        Public SideA As Single
        Public SideB As Single
        Public GateStyle As GPCartGrid.GateStyles
        Public GateSize As GATE_NOTATION_SIZE

        ''' <summary>
        ''' A new gate takes only its color and sides from the arguments; it starts off, inactive,
        ''' solid, with no active side and DYNAMIC label size.
        ''' </summary>
        Sub New(ByVal c As System.Drawing.Color, ByVal x1 As Single, ByVal x2 As Single)
            Color = c
            GateState = GATE_STATES.GATE_OFF
            SideA = x1
            SideB = x2
            GateStyle = GPCartGrid.GateStyles.SOLID_LINE
            GateActv = False
            ActiveSide = GPCartGrid.GateSide.NONE
            GateSize = GATE_NOTATION_SIZE.DYNAMIC
        End Sub
    End Structure

    ' Individual gate data structures
    Dim m_gates() As STRUC_GATE

    ' Gate notation members
    Dim m_txtColor As System.Drawing.Color
    ''' <summary>
    ''' When true, every drawn gate gets its letter beside both lines; when false, only the active
    ''' gate is labelled, with an asterisk.
    ''' </summary>
    Dim m_gateNotationOn As Boolean
    ''' <summary>
    ''' Stored and returned by the index-free GateNotationSize. PaintGate reads the per-gate size
    ''' instead.
    ''' </summary>
    Dim m_notationSize As GATE_NOTATION_SIZE

    ' Gate notation strings
    Dim m_gateNotStr() As String

    ''' <summary>
    ''' Accepts 0 through 4 inclusive. IsVisible and InactivateGate index the array without this
    ''' check, so their callers must pass a valid index.
    ''' </summary>
    Private Function ValidGateIndex(ByVal idx As Integer) As Boolean
        Return (idx >= Gates.FIRST_GATE And idx <= Gates.LAST_GATE)
    End Function
    Public Property GateNotationColor() As System.Drawing.Color
        Get
            Return m_txtColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_txtColor = Value
        End Set
    End Property
    Public Property GateNotationOn() As Boolean
        Get
            Return m_gateNotationOn
        End Get
        Set(ByVal Value As Boolean)
            m_gateNotationOn = Value
        End Set
    End Property
    Public Property GateNotationSize() As GATE_NOTATION_SIZE
        Get
            Return m_notationSize
        End Get

        Set(ByVal Value As GATE_NOTATION_SIZE)
            m_notationSize = Value
        End Set
    End Property
    ''' <summary>
    ''' Per-gate label size, read by PaintGate when building the font. An out-of-range index reads
    ''' as DYNAMIC.
    ''' </summary>
    Public Property GateNotationSize(ByVal idx As Integer) As GATE_NOTATION_SIZE
        Get
            If ValidGateIndex(idx) Then
                Return m_gates(idx).GateSize
            End If
            Return GATE_NOTATION_SIZE.DYNAMIC
        End Get
        Set(ByVal Value As GATE_NOTATION_SIZE)
            If ValidGateIndex(idx) Then
                m_gates(idx).GateSize = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' As the default property, gates(i) reads or writes gate i's active side; an out-of-range
    ''' index reads as NONE.
    ''' </summary>
    Default Public Property ActiveSide(ByVal idx As Integer) As GPCartGrid.GateSide
        Get
            If ValidGateIndex(idx) Then
                Return m_gates(idx).ActiveSide
            End If
            Return GPCartGrid.GateSide.NONE
        End Get
        Set(ByVal Value As GPCartGrid.GateSide)
            If ValidGateIndex(idx) Then
                m_gates(idx).ActiveSide = Value
            End If
        End Set
    End Property
    Public Property GateStyle(ByVal idx As Integer) As GPCartGrid.GateStyles
        Get
            If ValidGateIndex(idx) Then
                Return m_gates(idx).GateStyle
            End If
            Return GPCartGrid.GateStyles.SOLID_LINE
        End Get
        Set(ByVal Value As GPCartGrid.GateStyles)
            If ValidGateIndex(idx) Then
                m_gates(idx).GateStyle = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' An out-of-range index reads as an empty Color structure.
    ''' </summary>
    Public Property GateColor(ByVal idx As Integer) As System.Drawing.Color
        Get
            If ValidGateIndex(idx) Then
                Return m_gates(idx).Color
            End If
            Return New System.Drawing.Color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If ValidGateIndex(idx) Then
                m_gates(idx).Color = Value
            End If
        End Set
    End Property
    Public Property GateState(ByVal idx As Integer) As GATE_STATES
        Get
            If ValidGateIndex(idx) Then
                Return m_gates(idx).GateState
            End If
            Return GATE_STATES.GATE_OFF
        End Get
        Set(ByVal Value As GATE_STATES)
            If ValidGateIndex(idx) Then
                m_gates(idx).GateState = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The index is untyped and converted with CInt. Reading gives -1 when the index is out of
    ''' range or the active side is NONE, and writing with side NONE changes nothing.
    ''' </summary>
    Public Property PositionOfActiveSide(ByVal idx) As Single
        Get
            If ValidGateIndex(CInt(idx)) Then
                If (m_gates(CInt(idx)).ActiveSide = GPCartGrid.GateSide.SIDEA) Then
                    Return m_gates(CInt(idx)).SideA
                ElseIf m_gates(CInt(idx)).ActiveSide = GPCartGrid.GateSide.SIDEB Then
                    Return m_gates(CInt(idx)).SideB
                End If
                Return -1
            Else
                Return -1
            End If
        End Get
        Set(ByVal Value As Single)
            If ValidGateIndex(CInt(idx)) Then
                If (m_gates(CInt(idx)).ActiveSide = GPCartGrid.GateSide.SIDEA) Then
                    m_gates(CInt(idx)).SideA = Value
                ElseIf (m_gates(CInt(idx)).ActiveSide = GPCartGrid.GateSide.SIDEB) Then
                    m_gates(CInt(idx)).SideB = Value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' An out-of-range index reads -1. A valid index with side NONE matches no Case and returns the
    ''' property's default of 0.
    ''' </summary>
    Public Property SidePos(ByVal idx As Integer, ByVal side As GPCartGrid.GateSide) As Single
        Get
            If ValidGateIndex(idx) Then
                Select Case side
                    Case GPCartGrid.GateSide.SIDEA
                        Return m_gates(idx).SideA
                    Case GPCartGrid.GateSide.SIDEB
                        Return m_gates(idx).SideB
                End Select
            Else
                Return -1
            End If
        End Get
        Set(ByVal Value As Single)
            If ValidGateIndex(idx) Then
                Select Case side
                    Case GPCartGrid.GateSide.SIDEA
                        m_gates(idx).SideA = Value
                    Case GPCartGrid.GateSide.SIDEB
                        m_gates(idx).SideB = Value
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any active side other than SIDEA, NONE included, reads and writes SideB. PositionOfActiveSide
    ''' treats NONE as no side instead.
    ''' </summary>
    Public Property ActiveSidePos(ByVal idx As Integer) As Single
        Get
            If ValidGateIndex(idx) Then
                If (m_gates(idx).ActiveSide = GPCartGrid.GateSide.SIDEA) Then
                    Return m_gates(idx).SideA
                Else
                    Return m_gates(idx).SideB
                End If
            End If
            Return -1
        End Get
        Set(ByVal Value As Single)
            If ValidGateIndex(idx) Then
                If (m_gates(idx).ActiveSide = GPCartGrid.GateSide.SIDEA) Then
                    m_gates(idx).SideA = Value
                Else
                    m_gates(idx).SideB = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reading builds a new two-element array {SideA, SideB}, so editing it leaves the gate
    ''' unchanged; an invalid index gives Nothing. Writing ignores arrays whose length is not 2 and
    ''' stores the values unsorted.
    ''' </summary>
    Public Property GatePosition(ByVal idx As Integer) As Single()
        Get
            If ValidGateIndex(idx) Then
                Dim x(1) As Single
                x(0) = m_gates(idx).SideA
                x(1) = m_gates(idx).SideB
                Return x
            End If
            Return Nothing
        End Get
        Set(ByVal Value As Single())
            If ValidGateIndex(idx) Then
                If Value.Length = 2 Then
                    m_gates(idx).SideA = Value(0)
                    m_gates(idx).SideB = Value(1)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the x distance counts, and the point's Y is ignored; ties go to SIDEA. With SideA = 2
    ''' and SideB = 8, x = 5 gives 3 vs 3, so SIDEA, while x = 6 gives 4 vs 2, so SIDEB. An invalid
    ''' index returns the enum's zero value.
    ''' </summary>
    Public Function ClosestSide(ByVal idx As Integer, ByVal pt As System.Drawing.PointF) As GPCartGrid.GateSide
        If ValidGateIndex(idx) Then
            If Math.Abs(m_gates(idx).SideA - pt.X) <= Math.Abs(m_gates(idx).SideB - pt.X) Then
                Return GPCartGrid.GateSide.SIDEA
            End If
            Return GPCartGrid.GateSide.SIDEB
        End If
    End Function
    ''' <summary>
    ''' The same choice for a bare x value, with ties to SIDEA.
    ''' </summary>
    Public Function ClosestSide(ByVal idx As Integer, ByVal val As Single) As GPCartGrid.GateSide
        If ValidGateIndex(idx) Then
            If Math.Abs(m_gates(idx).SideA - val) <= Math.Abs(m_gates(idx).SideB - val) Then
                Return GPCartGrid.GateSide.SIDEA
            End If
            Return GPCartGrid.GateSide.SIDEB
        End If
    End Function
    ''' <summary>
    ''' Reading returns the lowest index whose flag is set, or -1. Writing clears all flags first,
    ''' so an out-of-range value such as -1 leaves no gate active.
    ''' </summary>
    Public Property ActiveGate() As Integer
        Get
            For g As Integer = 0 To Gates.NUM_GATES - 1
                If (m_gates(g).GateActv) Then
                    Return g
                End If
            Next
            Return -1
        End Get
        Set(ByVal Value As Integer)
            For g As Integer = 0 To Gates.NUM_GATES - 1
                m_gates(g).GateActv = False
            Next
            If ValidGateIndex(Value) Then
                m_gates(Value).GateActv = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stores the smaller value in SideA. For example, x1 = 7 and x2 = 3 give SideA = 3 and SideB =
    ''' 7, so after this call SIDEA always names the left line.
    ''' </summary>
    Public Sub RepositionGate(ByVal idx As Integer, ByVal x1 As Single, ByVal x2 As Single)
        If ValidGateIndex(idx) Then
            If x1 < x2 Then
                m_gates(idx).SideA = x1
                m_gates(idx).SideB = x2
            Else
                m_gates(idx).SideA = x2
                m_gates(idx).SideB = x1
            End If
        End If
    End Sub
    Public Sub RepositionGate(ByVal idx As Integer, ByVal x As Single())
        If ValidGateIndex(idx) Then
        End If
    End Sub
    ''' <summary>
    ''' A gate that is off is never visible. A gate that is on is visible only if both sides lie
    ''' within the grid's x range, in either order, through Between. With a boundary of 0 to 100,
    ''' sides at 20 and 120 give False, so a gate partly off the grid is not drawn.
    ''' </summary>
    Public Function IsVisible(ByVal idx As Integer, ByVal grid As GridDefinition) As Boolean
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single

        Select Case m_gates(idx).GateState
            Case GATE_STATES.GATE_OFF
                Return False
            Case GATE_STATES.GATE_ON
                grid.GetGridBoundary(x1, y1, x2, y2)
                Return Between(m_gates(idx).SideA, x1, x2) And Between(m_gates(idx).SideB, x1, x2)
        End Select
    End Function
    ' returns the index of the point in the trace whose x coordinate is closest to a
    ' specified x coordinate, found by bisection of the trace's points.
    Public Shared Function IndexOfClosestX(ByVal x As Single, ByVal tr As Trace) As Integer
        Dim indx As Integer

        ' lo and hi bracket the search over a trace assumed sorted by ascending X. PaintGate calls
        ' this only for traces of more than 10 points.
        Dim lo As Integer = 0
        Dim hi As Integer = tr.Length - 1
        Do
            ' The "/" divides in floating point and the result is rounded to Integer on
            ' assignment, with halves to even. lo = 0, hi = 9 gives 0 + 5 = 5, and lo = 0, hi = 10
            ' gives 5.5, which rounds to 6.
            indx = lo + ((hi - lo + 1) / 2)
            ' Points at or right of x pull hi down and points left of it push lo up, until at most
            ' three candidates remain.
            If tr.Pt(indx).X >= x Then
                hi = indx
            Else
                lo = indx
            End If
        Loop While (Math.Abs(hi - lo) > 2)

        Dim k As Object
        ' With three candidates lo, k = hi - 1 and hi, x is compared with the midpoints of
        ' neighbouring X values, and ties go to the higher index. For X values 10, 20 and 30 and x
        ' = 24, x is not below 20 and is below 25, so k is returned.
        If (hi - lo) = 2 Then
            k = hi - 1
            If (x < tr.Pt(k).X) Then
                If (x < (tr.Pt(lo).X + tr.Pt(k).X) / 2.0) Then
                    Return lo
                Else
                    Return k
                End If
            ElseIf (x < (tr.Pt(k).X + tr.Pt(hi).X) / 2.0) Then
                Return k
            Else
                Return hi
            End If
        ElseIf (Math.Abs(hi - lo) = 1) Then
            If x < (tr.Pt(hi).X + tr.Pt(lo).X) / 2 Then
                Return lo
            Else
                Return hi
            End If
        ElseIf (Math.Abs(hi - lo) = 0) Then
            Return hi
        End If
    End Function

    ''' <summary>
    ''' lclMin and lclMax return the left and right line of a gate whichever of SideA and SideB is
    ''' larger.
    ''' </summary>
    Private Function lclMin(ByVal x1 As Single, ByVal x2 As Single) As Single
        If x1 = x2 Then
            Return x1
        Else
            Return Math.Min(x1, x2)
        End If
    End Function

    Private Function lclMax(ByVal x1 As Single, ByVal x2 As Single) As Single
        If x1 = x2 Then
            Return x1
        Else
            Return Math.Max(x1, x2)
        End If
    End Function

    ''' <summary>
    ''' Maps the gate's left and right x at the grid's y1 edge to pixels with the current transform,
    ''' then draws in pixels so label size does not follow the world scaling. The left label is
    ''' shifted left by its measured width to sit outside the gate. If the lines map to pixels 100
    ''' and 180 and the label is 8 wide, the labels start at 92 and 180.
    ''' </summary>
    Private Sub DrawGateNotation(ByVal idx As Integer, ByVal g As System.Drawing.Graphics, ByVal fnt As System.Drawing.Font, ByVal br As System.Drawing.Brush, ByVal grid As GridDefinition)

        ' The world transform is copied here and restored at the end, so the caller keeps drawing
        ' in grid coordinates after the labels are drawn in pixels.
        Dim gt As System.Drawing.Drawing2D.Matrix = g.Transform

        ' GRID DEFINITION MEMBERS
        Dim x1, y1, x2, y2 As Single
        Dim xLo, xHi As Single

        ' GATE POSITION IN DEVICE COORDINATES
        Dim DevBounds(1) As System.Drawing.PointF

        Dim nSize As System.Drawing.SizeF

        ' With notation on, every gate drawn gets its letter; otherwise only the active gate gets
        ' an asterisk, and other gates get no label.
        If (GateNotationOn) Then
            grid.GetGridBoundary(x1, y1, x2, y2)

            xLo = lclMin(m_gates(idx).SideA, m_gates(idx).SideB)
            xHi = lclMax(m_gates(idx).SideA, m_gates(idx).SideB)
            DevBounds(0).X = xLo
            ' Both labels hang from the grid's y1 edge; DrawString places the text's top-left
            ' corner at the given point.
            DevBounds(0).Y = y1
            DevBounds(1).X = xHi
            DevBounds(1).Y = y1
            gt.TransformPoints(DevBounds)
            g.ResetTransform()
            nSize = g.MeasureString(m_gateNotStr(idx), fnt)
            DevBounds(0).X -= nSize.Width
            g.DrawString(m_gateNotStr(idx), fnt, br, DevBounds(0))
            g.DrawString(m_gateNotStr(idx), fnt, br, DevBounds(1))
            g.Transform = gt
        ElseIf (m_gates(idx).GateActv) Then
            grid.GetGridBoundary(x1, y1, x2, y2)

            xLo = lclMin(m_gates(idx).SideA, m_gates(idx).SideB)
            xHi = lclMax(m_gates(idx).SideA, m_gates(idx).SideB)
            DevBounds(0).X = xLo
            DevBounds(0).Y = y1
            DevBounds(1).X = xHi
            DevBounds(1).Y = y1
            gt.TransformPoints(DevBounds)
            g.ResetTransform()
            nSize = g.MeasureString(NO_NOTATION_TXT, fnt)
            DevBounds(0).X -= nSize.Width
            g.DrawString(NO_NOTATION_TXT, fnt, br, DevBounds(0))
            g.DrawString(NO_NOTATION_TXT, fnt, br, DevBounds(1))
            g.Transform = gt
        End If
        gt.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the two lines from y1 to y2 of the grid boundary at the gate's left and right x, then
    ''' the labels, so text lands on top of the lines. A style outside the three cases keeps the
    ''' pen's default solid dash.
    ''' </summary>
    Private Sub DrawGate(ByVal idx As Integer, ByVal g As System.Drawing.Graphics, ByVal fnt As System.Drawing.Font, ByVal br As System.Drawing.Brush, ByVal grid As GridDefinition)
        Dim gpen As System.Drawing.Pen
        Dim x1, y1, x2, y2 As Single
        Dim xLo, xHi As Single

        ' MakeHairline replaces the width with 1 and counter-scales the pen for the transform g
        ' currently holds, so g must already carry the grid transform.
        gpen = New System.Drawing.Pen(m_gates(idx).Color, -1)
        MakeHairline(gpen, g)

        grid.GetGridBoundary(x1, y1, x2, y2)

        xLo = lclMin(m_gates(idx).SideA, m_gates(idx).SideB)
        xHi = lclMax(m_gates(idx).SideA, m_gates(idx).SideB)

        Select Case m_gates(idx).GateStyle
            Case GPCartGrid.GateStyles.SOLID_LINE
                gpen.DashStyle = Drawing2D.DashStyle.Solid
            Case GPCartGrid.GateStyles.DASHED_LINE
                gpen.DashStyle = Drawing2D.DashStyle.Dash
            Case GPCartGrid.GateStyles.DOTTED_LINE
                gpen.DashStyle = Drawing2D.DashStyle.Dot
        End Select
        g.DrawLine(gpen, xLo, y1, xLo, y2)
        g.DrawLine(gpen, xHi, y1, xHi, y2)
        gpen.Dispose()
        DrawGateNotation(idx, g, fnt, br, grid)
    End Sub

    ''' <summary>
    ''' Draws nothing for an invalid index, a trace of 10 or fewer points, or a gate that is not
    ''' visible. When it does draw, it first rewrites SideA and SideB to the X of the nearest trace
    ''' points, so every paint snaps the gate onto the trace; a side at 3.4 over points at 3 and 4
    ''' becomes 3.
    ''' </summary>
    Public Sub PaintGate(ByVal idx As Integer, ByVal tr As Trace, ByVal g As System.Drawing.Graphics, ByVal grid As GridDefinition)
        Dim sideAIdx, sideBIdx As Integer
        sideAIdx = -1
        sideBIdx = -1
        Dim fnt As System.Drawing.Font
        Dim brush As System.Drawing.SolidBrush
        Dim style As FontStyle

        Dim defSize As Single

        If Not ValidGateIndex(idx) Then Exit Sub
        style = CType(IIf(m_gates(idx).GateActv, FontStyle.Underline, FontStyle.Regular), FontStyle)

        ' The floor of 6 keeps the smallest offset, minus 4, at 2 points or more. With
        ' GridFontSize 10, an inactive VERY_SMALL gate gets 6 points and an active VERY_LARGE gate
        ' 14.
        defSize = Math.Max(GridFontSize, 6.0F)

        If tr.Length() > 10 Then

            If ValidGateIndex(idx) AndAlso IsVisible(idx, grid) Then
                brush = New System.Drawing.SolidBrush(m_txtColor)
                sideAIdx = IndexOfClosestX(m_gates(idx).SideA, tr)
                sideBIdx = IndexOfClosestX(m_gates(idx).SideB, tr)

                m_gates(idx).SideA = tr.Pt(sideAIdx).X
                m_gates(idx).SideB = tr.Pt(sideBIdx).X
                ' The underline appears only when notation is on and the gate is active; inactive
                ' gates below always use Regular.
                style = CType(IIf(Me.GateNotationOn, IIf(m_gates(idx).GateActv, FontStyle.Underline, FontStyle.Regular), FontStyle.Regular), FontStyle)
                ' At each size setting the active gate's font is two points larger than an
                ' inactive gate's, for example defSize + 2 vs defSize at MEDIUM.
                If m_gates(idx).GateActv Then
                    Select Case m_gates(idx).GateSize
                        Case Gates.GATE_NOTATION_SIZE.DYNAMIC
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize, style)
                        Case Gates.GATE_NOTATION_SIZE.VERY_SMALL
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize - 2, style)
                        Case Gates.GATE_NOTATION_SIZE.SMALL
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize, style)
                        Case Gates.GATE_NOTATION_SIZE.MEDIUM
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize + 2, style)
                        Case Gates.GATE_NOTATION_SIZE.LARGE
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize + 2, style)
                        Case Gates.GATE_NOTATION_SIZE.VERY_LARGE
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize + 4, style)
                        Case Else
                    End Select
                Else
                    Select Case m_gates(idx).GateSize
                        Case Gates.GATE_NOTATION_SIZE.DYNAMIC
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize - 2, FontStyle.Regular)
                        Case Gates.GATE_NOTATION_SIZE.VERY_SMALL
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize - 4, FontStyle.Regular)
                        Case Gates.GATE_NOTATION_SIZE.SMALL
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize - 2, FontStyle.Regular)
                        Case Gates.GATE_NOTATION_SIZE.MEDIUM
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize, FontStyle.Regular)
                        Case Gates.GATE_NOTATION_SIZE.LARGE
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize, FontStyle.Regular)
                        Case Gates.GATE_NOTATION_SIZE.VERY_LARGE
                            fnt = New System.Drawing.Font(Gbl.GridFontName, defSize + 2, FontStyle.Regular)
                    End Select
                End If
                ' The font and text brush are used only for the labels; the line pen is built
                ' inside DrawGate from the gate color.
                DrawGate(idx, g, fnt, brush, grid)
                If (Not fnt Is Nothing) Then fnt.Dispose()
                If (Not brush Is Nothing) Then brush.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' An out-of-range index returns with every flag untouched, unlike the ActiveGate setter, which
    ''' clears them all.
    ''' </summary>
    Public Sub ActivateGate(ByVal idx As Integer)
        If idx < Gates.FIRST_GATE Or idx > Gates.LAST_GATE Then Exit Sub

        Dim n As Integer

        For n = Gates.FIRST_GATE To Gates.LAST_GATE
            InactivateGate(n)
        Next
        m_gates(idx).GateActv = True
    End Sub
    ''' <summary>
    ''' Indexes the array unchecked, so an index outside 0 to 4 throws.
    ''' </summary>
    Public Sub InactivateGate(ByVal idx As Integer)
        m_gates(idx).GateActv = False
    End Sub
    ''' <summary>
    ''' Sets up five gates at positions 0, 0, off and inactive. Each gate takes the color and letter
    ''' at its own index from the two arrays, so both arrays must line up with the gate indexes.
    ''' </summary>
    Public Sub New()
        DEFAULT_GATE_COLORS = New System.Drawing.Color() _
            {System.Drawing.Color.Yellow, System.Drawing.Color.Cyan, System.Drawing.Color.Magenta, _
             System.Drawing.Color.Orange, System.Drawing.Color.HotPink}
        m_gateNotStr = New String() {"A", "B", "C", "D", "E"}
        ' A Visual Basic array bound is the upper index, so LAST_GATE gives LAST_GATE + 1 = 5
        ' elements.
        m_gates = New STRUC_GATE(LAST_GATE) {}
        For idx As Integer = FIRST_GATE To LAST_GATE
            m_gates(idx) = New STRUC_GATE(DEFAULT_GATE_COLORS(idx), 0, 0)
        Next
    End Sub
End Class
