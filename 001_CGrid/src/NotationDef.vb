''' <summary>
''' Holds a five-by-five grid of NotationCell text regions laid over a client rectangle: rows and
''' columns 0 and 4 form the margins, and 1 to 3 form the interior. The constructor creates every
''' cell and gives each one an alignment. SetUpNotation then measures the texts, widens the margins
''' if the BorderDefinition asks for it, and assigns each cell its RegionRect. PaintNotation draws
''' visible cells from that layout and shortens text that is too long. PointInActiveCell and
''' PointOverActiveText map a point back to an active cell's row and column, and the indexed
''' properties reach single cells by (row, col).
''' </summary>
Public Class NotationDef
    Public Const NUM_ROWS As Integer = 5
    Public Const NUM_COLS As Integer = 5
    Private Const TOP_ROW As Integer = 0
    Private Const BOT_ROW As Integer = NUM_ROWS - 1
    Private Const LEFT_COL As Integer = 0
    Private Const RIGHT_COL = NUM_COLS - 1

    Private m_ClientRectSet As Boolean = False
    Private m_ClientRect As RectangleF
    Private m_NotationOn As Boolean = True
    ''' <summary>
    ''' Only CalcTextSize builds a font from FontName, FontSize and FontStyle; painting uses the
    ''' font its caller passes in.
    ''' </summary>
    Private m_FontName As String = Gbl.GridFontName
    Private m_FontSize As Single = 8.0
    Private m_FontStyle As FontStyle = FontStyle.Regular
    Private m_FontColor As Color = Color.LightGray
    Private m_DynamicBorders As Boolean = False
    ''' <summary>
    ''' The cells, indexed (row, col) with both from 0 to 4; the constructor fills every slot.
    ''' </summary>
    Private m_Notation(NUM_ROWS - 1, NUM_COLS - 1) As NotationCell


    ''' <summary>
    ''' Returns the smaller value; when the inputs are equal, x1 comes back unchanged.
    ''' </summary>
    Private Function lclMin(ByVal x1 As Single, ByVal x2 As Single) As Single
        If x1 = x2 Then
            lclMin = x1
        Else
            lclMin = Math.Min(x1, x2)
        End If
    End Function

    ''' <summary>
    ''' Returns the larger value, or x1 when the two are equal; CalcTextSize and SetUpNotation use
    ''' it to grow running maxima.
    ''' </summary>
    Private Function lclMax(ByVal x1 As Single, ByVal x2 As Single) As Single
        If x1 = x2 Then
            lclMax = x1
        Else
            lclMax = Math.Max(x1, x2)
        End If

    End Function

    ''' <summary>
    ''' Setting the rectangle also records that one has been given; CalcTextSize measures against
    ''' it.
    ''' </summary>
    Public Property ClientRect() As RectangleF

        Get
            Return m_ClientRect
        End Get

        Set(ByVal Value As RectangleF)
            m_ClientRect = Value
            m_ClientRectSet = True
        End Set

    End Property

    Public Property FontName() As String

        Get
            Return m_FontName
        End Get

        Set(ByVal Value As String)
            m_FontName = Value
        End Set

    End Property

    Public Property FontSize() As Single

        Get
            Return m_FontSize
        End Get

        Set(ByVal Value As Single)
            m_FontSize = Value
        End Set

    End Property

    Public Property FontStyle() As FontStyle

        Get
            Return m_FontStyle
        End Get

        Set(ByVal Value As FontStyle)
            m_FontStyle = Value
        End Set

    End Property

    Public Property FontColor() As Color

        Get
            Return m_FontColor
        End Get

        Set(ByVal Value As Color)
            m_FontColor = Value
        End Set

    End Property

    ''' <summary>
    ''' As the Default property, obj(row, col) on a NotationDef reads or writes that cell's Prefix;
    ''' indices outside 0 to 4 throw IndexOutOfRangeException.
    ''' </summary>
    Default Public Property NotationPrefix(ByVal row As Integer, ByVal col As Integer) As String

        Get
            Return m_Notation(row, col).Prefix
        End Get
        Set(ByVal value As String)
            m_Notation(row, col).Prefix = value
        End Set

    End Property

    Public Property NotationSuffix(ByVal row As Integer, ByVal col As Integer) As String

        Get
            Return m_Notation(row, col).Suffix
        End Get

        Set(ByVal value As String)
            m_Notation(row, col).Suffix = value
        End Set

    End Property

    Public Property NotationVisibility(ByVal row, ByVal col) As Boolean

        Get
            Return m_Notation(row, col).Visible
        End Get

        Set(ByVal Value As Boolean)
            If (row = 2 And col = 4) Then
            End If
            m_Notation(row, col).Visible = Value
        End Set

    End Property

    ''' <summary>
    ''' Active decides whether ActiveRegionCnt counts the cell and whether the two hit tests report
    ''' it.
    ''' </summary>
    Public Property NotationActive(ByVal row, ByVal col) As Boolean

        Get
            Return m_Notation(row, col).Active
        End Get

        Set(ByVal Value As Boolean)
            m_Notation(row, col).Active = Value
        End Set

    End Property

    Public Property NotationAlignment(ByVal row, ByVal col) As ContentAlignment

        Get
            Return m_Notation(row, col).Alignment
        End Get

        Set(ByVal Value As ContentAlignment)
            m_Notation(row, col).Alignment = Value
        End Set

    End Property

    ''' <summary>
    ''' Returns a two-element array: index 0 holds the widest and index 1 the tallest text size over
    ''' all cells. Both start at 0, so the result is never below zero.
    ''' </summary>
    Public Function CalcTextSize(ByRef g As Graphics, ByVal afnt As Font, ByRef rect As RectangleF) As Single()

        Dim iCol As Integer
        Dim iRow As Integer
        Dim lcl_fnt As Font = New Font(m_FontName, m_FontSize, m_FontStyle)
        Dim ret_sz(1) As Single

        ' Each of the 25 regions is measured with a font built from FontName, FontSize and
        ' FontStyle, against ClientRect.
        For iRow = 0 To NUM_ROWS - 1
            For iCol = 0 To NUM_COLS - 1
                Dim sz As SizeF = m_Notation(iRow, iCol).TextSize(g, lcl_fnt, m_ClientRect)
                ' The widest and the tallest text of all regions.
                ret_sz(0) = lclMax(ret_sz(0), sz.Width)
                ret_sz(1) = lclMax(ret_sz(1), sz.Height)
            Next iCol
        Next iRow
        ' The measuring font is created on each call and disposed here, once every cell has been
        ' measured.
        lcl_fnt.Dispose()

        Return ret_sz

    End Function

    ''' <summary>
    ''' Lays the regions out for a client rectangle in device pixels. The margins start from
    ''' bdr.Borders; with dynamic borders on, the top and bottom grow to the tallest visible text of
    ''' rows 0 and 4 and the sides to the widest visible text of columns 0 and 4, up to MAX_BORDER,
    ''' and go to bdr.DynamicBorders. Rows and columns 0 and 4 lie in the margins, 1 to 3 split the
    ''' grid in thirds.
    ''' </summary>
    Public Sub SetUpNotation(ByVal g As Graphics, ByVal rect As RectangleF, ByVal bdr As BorderDefinition)

        ' Cloned so that growing the margins never alters bdr.Borders itself; each entry is a
        ' fraction of the rectangle's width or height.
        Dim bdrs() As Single = CType(bdr.Borders.Clone(), Single())
        ' Six edges per axis bound five columns and five rows; cell (r, c) spans edges c to c+1
        ' across and r to r+1 down.
        Dim xEdge(NUM_COLS), yEdge(NUM_ROWS) As Single
        Dim i, iRow, iCol As Integer

        ClientRect = rect
        ' Runs before the margin loop, which reads each cell's MeasuredSize; the maxima it returns
        ' are not used here.
        CalcTextSize(g, Nothing, m_ClientRect)

        If bdr.DynamicBordersEnabled Then
            ' Text sizes become fractions of the rectangle. A 12-pixel-tall visible top-row text
            ' in a 200-pixel-tall rectangle gives 0.06, which replaces a top border of 0.05 but
            ' not one of 0.08. Hidden cells never widen a margin.
            For i = 0 To NUM_COLS - 1
                If m_Notation(TOP_ROW, i).Visible Then _
                    bdrs(Gbl.SIDES.TOP) = lclMax(bdrs(Gbl.SIDES.TOP), m_Notation(TOP_ROW, i).MeasuredSize.Height / rect.Height)
                If m_Notation(BOT_ROW, i).Visible Then _
                    bdrs(Gbl.SIDES.BOTTOM) = lclMax(bdrs(Gbl.SIDES.BOTTOM), m_Notation(BOT_ROW, i).MeasuredSize.Height / rect.Height)
            Next i
            For i = 0 To NUM_ROWS - 1
                If m_Notation(i, LEFT_COL).Visible Then _
                    bdrs(Gbl.SIDES.LEFT) = lclMax(bdrs(Gbl.SIDES.LEFT), m_Notation(i, LEFT_COL).MeasuredSize.Width / rect.Width)
                If m_Notation(i, RIGHT_COL).Visible Then _
                    bdrs(Gbl.SIDES.RIGHT) = lclMax(bdrs(Gbl.SIDES.RIGHT), m_Notation(i, RIGHT_COL).MeasuredSize.Width / rect.Width)
            Next i
            ' Caps each side at MAX_BORDER after the growth above; with dynamic borders off, the
            ' Borders values pass through uncapped.
            For i = Gbl.SIDES.FIRST_SIDE To Gbl.SIDES.LAST_SIDE
                bdrs(i) = lclMin(bdrs(i), BorderDefinition.MAX_BORDER)
            Next i
        End If
        ' Stores the result on bdr and reads it back, so the layout below uses what the
        ' DynamicBorders property returns rather than the local array. With dynamic borders off,
        ' this is a plain copy of Borders.
        bdr.DynamicBorders = bdrs
        bdrs = bdr.DynamicBorders

        ' Edges: the left margin, the grid in thirds, the right margin; top to bottom likewise.
        xEdge(0) = rect.Left
        ' Example: Left 0, Width 300, and left and right borders of 0.1 give edges 0, 30, 110,
        ' 190, 270, 300. The margin columns are 30 wide and the three inner columns 80 each.
        xEdge(1) = rect.Left + rect.Width * bdrs(Gbl.SIDES.LEFT)
        xEdge(4) = rect.Right - rect.Width * bdrs(Gbl.SIDES.RIGHT)
        xEdge(2) = xEdge(1) + (xEdge(4) - xEdge(1)) / 3
        xEdge(3) = xEdge(1) + (xEdge(4) - xEdge(1)) * 2 / 3
        xEdge(5) = rect.Right
        yEdge(0) = rect.Top
        yEdge(1) = rect.Top + rect.Height * bdrs(Gbl.SIDES.TOP)
        yEdge(4) = rect.Bottom - rect.Height * bdrs(Gbl.SIDES.BOTTOM)
        yEdge(2) = yEdge(1) + (yEdge(4) - yEdge(1)) / 3
        yEdge(3) = yEdge(1) + (yEdge(4) - yEdge(1)) * 2 / 3
        yEdge(5) = rect.Bottom
        For iRow = 0 To NUM_ROWS - 1
            For iCol = 0 To NUM_COLS - 1
                ' FromLTRB builds each region from its bounding edges, so neighbouring regions
                ' share an edge and together tile the whole rectangle.
                m_Notation(iRow, iCol).RegionRect = RectangleF.FromLTRB(xEdge(iCol), yEdge(iRow), xEdge(iCol + 1), yEdge(iRow + 1))
            Next iCol
        Next iRow

    End Sub

    ''' <summary>
    ''' Counts the cells whose Active flag is set, giving a result from 0 to 25.
    ''' </summary>
    Public Function ActiveRegionCnt() As Integer

        Dim count As Integer = 0
        Dim iCol As Integer
        Dim iRow As Integer

        For iRow = 0 To NUM_ROWS - 1
            For iCol = 0 To NUM_COLS - 1
                If (m_Notation(iRow, iCol).Active) Then count = count + 1
            Next iCol
        Next iRow

        Return count

    End Function

    ''' <summary>
    ''' RefText and Text read and write the same Text of a cell.
    ''' </summary>
    Public Property RefText(ByVal row, ByVal col) As String

        Get
            Return m_Notation(row, col).Text
        End Get
        Set(ByVal value As String)
            m_Notation(row, col).Text = value
        End Set

    End Property

    Public Property Text(ByVal row As Integer, ByVal col As Integer) As String

        Get
            Return m_Notation(row, col).Text
        End Get

        Set(ByVal Value As String)
            m_Notation(row, col).Text = Value
        End Set

    End Property

    Public Function TextOrigin(ByVal row As Integer, ByVal col As Integer) As PointF

        Return m_Notation(row, col).TextOrigin

    End Function

    ''' <summary>
    ''' Returns the cell stored in the grid, giving access to members not wrapped here, such as
    ''' RegionRect or MeasuredSize.
    ''' </summary>
    Public Function CellDef(ByVal row As Integer, ByVal col As Integer) As NotationCell

        Return m_Notation(row, col)

    End Function

    ''' <summary>
    ''' Draws the cell's CompleteText, not just its Text, at TextOrigin; a cell whose TextFits is
    ''' False is skipped silently.
    ''' </summary>
    Public Sub PaintText(ByVal g As Graphics, ByVal fnt As Font, ByVal br As Brush, _
                        ByVal row As Integer, ByVal col As Integer)
        'Paint text if it fits in a cell.
        If m_Notation(row, col).TextFits Then
            g.DrawString(m_Notation(row, col).CompleteText, fnt, br, m_Notation(row, col).TextOrigin)
        End If

    End Sub

    Public Sub PaintNotation(ByVal g As Graphics, ByVal fnt As Font, ByVal br As Brush)

        Dim iCol As Integer
        Dim iRow As Integer

        For iRow = 0 To NUM_ROWS - 1
            For iCol = 0 To NUM_COLS - 1
                ' Only visible cells draw. Displayable cells go through PaintText, and a cell
                ' whose only problem is length gets up to three shortened tries. Any other cell
                ' draws nothing.
                If (m_Notation(iRow, iCol).Visible) Then
                    If (m_Notation(iRow, iCol).Displayable) Then
                        Me.PaintText(g, fnt, br, iRow, iCol)
                    ElseIf (m_Notation(iRow, iCol).DisplayProblemIsLengthOnly) Then
                        ' Texts of ten characters or fewer are not shortened and stay undrawn.
                        ' Each try cuts the last six characters and appends "...", a net loss of
                        ' three: a 20-character text becomes 17, then 14, then 11 characters. The
                        ' first try whose width, measured with fnt, fits within RegionSize.Width
                        ' is drawn, and only the width is compared. Later tries run only while the
                        ' current text is still longer than ten, so a 12-character text gets just
                        ' its 9-character try.
                        If (m_Notation(iRow, iCol).Text.Length > 10) Then
                            Dim new_txt As String = Left(m_Notation(iRow, iCol).Text, m_Notation(iRow, iCol).Text.Length - 6) + "..."
                            If (m_Notation(iRow, iCol).RegionSize.Width >= g.MeasureString(new_txt, fnt).Width) Then
                                g.DrawString(new_txt, fnt, br, m_Notation(iRow, iCol).TextOrigin)
                            ElseIf (new_txt.Length > 10) Then
                                new_txt = Left(new_txt, new_txt.Length - 6) + "..."
                                If (m_Notation(iRow, iCol).RegionSize.Width >= g.MeasureString(new_txt, fnt).Width) Then
                                    g.DrawString(new_txt, fnt, br, m_Notation(iRow, iCol).TextOrigin)
                                ElseIf (new_txt.Length > 10) Then
                                    new_txt = Left(new_txt, new_txt.Length - 6) + "..."
                                    If (m_Notation(iRow, iCol).RegionSize.Width >= g.MeasureString(new_txt, fnt).Width) Then
                                        g.DrawString(new_txt, fnt, br, m_Notation(iRow, iCol).TextOrigin)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next iCol
        Next iRow

    End Sub

    ''' <summary>
    ''' Scans rows top to bottom and, within a row, columns left to right; the first active cell
    ''' whose region contains pt is returned through Row and Col. With no match, both are set to -1
    ''' and the result is False.
    ''' </summary>
    Public Function PointInActiveCell(ByVal pt As PointF, ByRef Row As Integer, ByRef Col As Integer) As Boolean

        Dim iRow As Integer
        Dim iCol As Integer

        For iRow = 0 To NUM_ROWS - 1
            For iCol = 0 To NUM_COLS - 1
                If (m_Notation(iRow, iCol).PointInRect(pt)) Then
                    If (m_Notation(iRow, iCol).Active) Then
                        Row = iRow
                        Col = iCol
                        Return True
                    End If
                    ' Leaving the column loop after a hit on an inactive cell skips the rest of
                    ' that row but still searches the later rows.
                    Exit For
                End If
            Next iCol
        Next iRow
        Row = -1
        Col = -1
        Return False

    End Function

    ''' <summary>
    ''' Same scan as PointInActiveCell, but it tests each cell's PointOverText instead of its
    ''' region, and returns -1, -1 and False when no active cell matches.
    ''' </summary>
    Public Function PointOverActiveText(ByVal pt As PointF, ByRef Row As Integer, ByRef Col As Integer) As Boolean

        Dim iRow As Integer
        Dim iCol As Integer

        For iRow = 0 To NUM_ROWS - 1
            For iCol = 0 To NUM_COLS - 1
                If (m_Notation(iRow, iCol).PointOverText(pt)) Then
                    If (m_Notation(iRow, iCol).Active) Then
                        Row = iRow
                        Col = iCol
                        Return True
                    End If
                    ' As in PointInActiveCell, this leaves the current row only, not the whole
                    ' search.
                    Exit For
                End If
            Next iCol
        Next iRow
        Row = -1
        Col = -1
        Return False

    End Function

    ''' <summary>
    ''' Every cell starts with Gbl.DUMMY_TEXT and records its own row and column.
    ''' </summary>
    Public Sub New()

        Dim iCol As Integer
        Dim iRow As Integer

        For iRow = 0 To NUM_ROWS - 1
            For iCol = 0 To NUM_COLS - 1
                m_Notation(iRow, iCol) = New NotationCell
                m_Notation(iRow, iCol).Text = Gbl.DUMMY_TEXT
                m_Notation(iRow, iCol).Row = iRow
                m_Notation(iRow, iCol).Col = iCol
            Next iCol
        Next iRow

        ' Columns 0 and 3 (RIGHT_COL - 1) align right, columns 1 and 4 align left, and column 2 is
        ' centred. Rows 0 and 3 align bottom, rows 1 and 4 align top, and row 2 aligns middle.
        ' Margin texts therefore sit against the grid from outside, and interior texts sit against
        ' its outer edges from inside.
        m_Notation(TOP_ROW, LEFT_COL).Alignment = ContentAlignment.BottomRight
        m_Notation(TOP_ROW + 1, LEFT_COL).Alignment = ContentAlignment.TopRight
        m_Notation(TOP_ROW + 2, LEFT_COL).Alignment = ContentAlignment.MiddleRight
        m_Notation(BOT_ROW - 1, LEFT_COL).Alignment = ContentAlignment.BottomRight
        m_Notation(BOT_ROW, LEFT_COL).Alignment = ContentAlignment.TopRight

        m_Notation(TOP_ROW, RIGHT_COL - 1).Alignment = ContentAlignment.BottomRight
        m_Notation(TOP_ROW + 1, RIGHT_COL - 1).Alignment = ContentAlignment.TopRight
        m_Notation(TOP_ROW + 2, RIGHT_COL - 1).Alignment = ContentAlignment.MiddleRight
        m_Notation(BOT_ROW - 1, RIGHT_COL - 1).Alignment = ContentAlignment.BottomRight
        m_Notation(BOT_ROW, RIGHT_COL - 1).Alignment = ContentAlignment.TopRight

        m_Notation(TOP_ROW, LEFT_COL + 2).Alignment = ContentAlignment.BottomCenter
        m_Notation(TOP_ROW + 1, LEFT_COL + 2).Alignment = ContentAlignment.TopCenter
        m_Notation(TOP_ROW + 2, LEFT_COL + 2).Alignment = ContentAlignment.MiddleCenter
        m_Notation(BOT_ROW - 1, LEFT_COL + 2).Alignment = ContentAlignment.BottomCenter
        m_Notation(BOT_ROW, LEFT_COL + 2).Alignment = ContentAlignment.TopCenter

        m_Notation(TOP_ROW, LEFT_COL + 1).Alignment = ContentAlignment.BottomLeft
        m_Notation(TOP_ROW + 1, LEFT_COL + 1).Alignment = ContentAlignment.TopLeft
        m_Notation(TOP_ROW + 2, LEFT_COL + 1).Alignment = ContentAlignment.MiddleLeft
        m_Notation(BOT_ROW - 1, LEFT_COL + 1).Alignment = ContentAlignment.BottomLeft
        m_Notation(BOT_ROW, LEFT_COL + 1).Alignment = ContentAlignment.TopLeft

        m_Notation(TOP_ROW, RIGHT_COL).Alignment = ContentAlignment.BottomLeft
        m_Notation(TOP_ROW + 1, RIGHT_COL).Alignment = ContentAlignment.TopLeft
        m_Notation(TOP_ROW + 2, RIGHT_COL).Alignment = ContentAlignment.MiddleLeft
        m_Notation(BOT_ROW - 1, RIGHT_COL).Alignment = ContentAlignment.BottomLeft
        m_Notation(BOT_ROW, RIGHT_COL).Alignment = ContentAlignment.TopLeft

    End Sub
End Class
