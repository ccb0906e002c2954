#Region " Imports "

Imports System.Drawing
Imports System.Math

#End Region

Public Class Markers

#Region " Defines "

  ' --------------------
  ' -----  Markers -----
  ' --------------------
  Public Const FIRST_MKR As Integer = 0
  ''' <summary>
  ''' NUM_MKRS must equal LAST_MKR - FIRST_MKR + 1. DEFAULT_MARKER_COLORS holds one colour for each
  ''' index, in the same order.
  ''' </summary>
  Public Const LAST_MKR As Integer = 9 ' Also see below
  Public Const NUM_MKRS As Integer = 10 ' Also see below       ' Should be coordinated with GP10 program
  Public Const DEFAULT_MKR_STYLE = GPCartGrid.MkrStyles.SOLID_TRIANGLE
  Public Const DEFAULT_MKR_SIZE = MkrSizes.DYNAMIC
  Public DEFAULT_MARKER_COLORS() As Color = _
    {Color.Red, _
     Color.Blue, _
     Color.Green, _
     Color.OrangeRed, _
     Color.DarkGreen, _
     Color.BlueViolet, _
     Color.DarkViolet, _
     Color.SlateGray, _
     Color.SeaGreen, _
     Color.DeepSkyBlue}
  Public Const DEFAULT_REL_HEIGHT As Single = 0.02 ' In plot points heights 
  Public Const DEFAULT_REL_WIDTH As Single = 0.02 ' In plot points heights 

#End Region

#Region " STRUC_MKR "

  ' --------------------------------
  ' -----  NORMAL_MARKER (IDX) -----
  ' --------------------------------
  Private Structure STRUC_MKR
    ''' <summary>
    ''' There is one slot for each marker number. NormalMkr and DeltaMkr are absolute positions.
    ''' IsVisible tests DeltaMkr only in the DELTA state.
    ''' </summary>
    Dim Color As Color
    Dim MkrState As MkrStates
    Dim NormalMkr As PointF
    Dim DeltaMkr As PointF
    Dim MkrStyle As GPCartGrid.MkrStyles
    Dim MkrSize As MkrSizes
    Dim MkrActv As Boolean    ' Note there is an associated plot global active marker
  End Structure

#End Region

#Region " Marker Values "

  Public Enum MkrSizes
    ''' <summary>
    ''' DYNAMIC is 0, so a zero-initialised slot starts with a dynamic size.
    ''' </summary>
    DYNAMIC
    VERY_SMALL
    SMALL
    MEDIUM
    LARGE
    VERY_LARGE
  End Enum
  Public Enum MkrStates
    ''' <summary>
    ''' OFF is 0, so a zero-initialised slot starts hidden.
    ''' </summary>
    OFF
    NORMAL
    DELTA
    NOT_A_MARKER = OFF
    Location = NORMAL
    [ON] = NORMAL
    DLTA = DELTA
  End Enum

#End Region

#Region " Private Declares "

  ' -------------------------------
  ' -----  Markers Indexing   -----
  ' -------------------------------
  Private m_mkrs() As STRUC_MKR
  ''' <summary>
  ''' Valid marker numbers are FIRST_MKR through LAST_MKR, which is 0 to 9. Every indexed setter
  ''' ignores writes outside that range.
  ''' </summary>
  Private Function ValidMkrIndex(ByVal idx As Integer) As Boolean
    Return ((idx >= FIRST_MKR) And (idx <= LAST_MKR))
  End Function

  ' -----------------------------------
  ' -----  Medium Marker Per SOM  -----
  ' -----------------------------------
  Dim m_mkrSizeSet As Boolean
  Private m_mediumMkrSize As SizeF

#End Region

#Region " Public Declares "

#Region " Free Marker Number Color "

  Public Property MkrNotationColor() As Color
    Get
      Return m_txtColor
    End Get
    Set(ByVal Value As Color)
      m_txtColor = Value
    End Set
  End Property
  Private m_txtColor As Color

#End Region

#Region " Free Marker Number On "

  Public Property MkrNotationOn() As Boolean
    Get
      Return m_mkrNotationOn
    End Get
    Set(ByVal Value As Boolean)
      m_mkrNotationOn = Value
    End Set
  End Property
  Private m_mkrNotationOn As Boolean

#End Region

  ' ---------------------------
  ' -----  Marker Styles  -----
  ' ---------------------------
  Default Public Property MkrStyle(ByVal idx As Integer) As GPCartGrid.MkrStyles
    Get
      ' This is the default property, so an instance can be indexed directly by marker number. An
      ' out-of-range index reads SOLID_DIAMOND, and a write with such an index is ignored.
      If ValidMkrIndex(idx) Then
        Return m_mkrs(idx).MkrStyle
      End If
      Return GPCartGrid.MkrStyles.SOLID_DIAMOND
    End Get
    Set(ByVal Value As GPCartGrid.MkrStyles)
      If ValidMkrIndex(idx) Then
        m_mkrs(idx).MkrStyle = Value
      End If
    End Set
  End Property

  ' ---------------------------
  ' -----  Marker Sizes   -----
  ' ---------------------------
  Public Property MkrSize(ByVal idx As Integer) As MkrSizes
    Get
      ' An out-of-range index reads DEFAULT_MKR_SIZE, and a write with such an index is ignored.
      If ValidMkrIndex(idx) Then
        Return m_mkrs(idx).MkrSize
      End If
      Return DEFAULT_MKR_SIZE
    End Get
    Set(ByVal Value As MkrSizes)
      If ValidMkrIndex(idx) Then
        m_mkrs(idx).MkrSize = Value
      End If
    End Set
  End Property

  ' -----------------------------------
  ' -----  Markers Color    -----
  ' -----------------------------------
  Public Property MkrColor(ByVal idx As Integer) As Color
    Get
      If ValidMkrIndex(idx) Then
        Return m_mkrs(idx).Color
      End If
    End Get
    Set(ByVal Value As Color)
      If ValidMkrIndex(idx) Then
        m_mkrs(idx).Color = Value
      End If
    End Set
  End Property

  ' --------------------------------------------
  ' -----  Markers Existence/State/Display -----
  ' --------------------------------------------
  Public Property MkrState(ByVal idx As Integer) As MkrStates
    ' States for each high precision markers:
    ' 0 - Marker absent, not on display
    ' 1 - Marker present in trace array and on display
    ' 2 - Delta marker present in trace array and on display
    Get
      If ValidMkrIndex(idx) Then
        Return m_mkrs(idx).MkrState
      End If
      Return MkrStates.OFF
    End Get
    Set(ByVal Value As MkrStates)
      If ValidMkrIndex(idx) Then
        If Value <> m_mkrs(idx).MkrState Then
          ' Entering DELTA copies the normal position, so the delta marker starts on it and
          ' DeltaRelPos reads (0, 0). Assigning the current state again does nothing, so an
          ' existing delta position is kept.
          If (Value = MkrStates.DELTA) Then m_mkrs(idx).DeltaMkr = m_mkrs(idx).NormalMkr
          m_mkrs(idx).MkrState = Value
        End If
      End If
    End Set
  End Property

  ' -----------------------------------------
  ' -----  Markers Absolute Positioning -----
  ' -----------------------------------------
  Public Property MkrPos(ByVal idx As Integer) As PointF
    Get
      If ValidMkrIndex(idx) Then
        Return m_mkrs(idx).NormalMkr
      End If
    End Get
    Set(ByVal Value As PointF)
      If ValidMkrIndex(idx) Then
        m_mkrs(idx).NormalMkr = Value
      End If
    End Set
  End Property

  ' --------------------------------------------------------
  ' -----  Delta Markers Absolute (cartesian) Positioning  -----
  ' --------------------------------------------------------
  Public Property DeltaAbsPos(ByVal idx As Integer) As PointF
    Get
      If ValidMkrIndex(idx) Then
        Return m_mkrs(idx).DeltaMkr
      End If
    End Get
    Set(ByVal Value As PointF)
      If ValidMkrIndex(idx) Then
        m_mkrs(idx).DeltaMkr = Value
      End If
    End Set
  End Property

  ' -----------------------------------
  ' -----  Delta Markers Relative -----
  ' -----------------------------------
  ' -----  X AND Y VALUES ARE OFFSETS FROM NORMAL MKR -----
  Public Property DeltaRelPos(ByVal idx As Integer) As PointF
    Get
      ' Example: a normal marker at (10, 5) and a delta at (13, 4) read as (3, -1).
      If ValidMkrIndex(idx) Then
        Return New PointF _
        (m_mkrs(idx).DeltaMkr.X - m_mkrs(idx).NormalMkr.X, _
         m_mkrs(idx).DeltaMkr.Y - m_mkrs(idx).NormalMkr.Y)
      End If
    End Get
    Set(ByVal Value As PointF)
      ' The offset is added to the current normal position and stored as an absolute point. A
      ' later MkrPos change leaves DeltaMkr where it is, so the relative value read back will
      ' change.
      If ValidMkrIndex(idx) Then
        m_mkrs(idx).DeltaMkr.X = _
          m_mkrs(idx).NormalMkr.X + Value.X
        m_mkrs(idx).DeltaMkr.Y = _
          m_mkrs(idx).NormalMkr.Y + Value.Y

      End If
    End Set
  End Property

#End Region

#Region " Marker Active Query "

  Public Property ActiveMarker() As Integer
    Get
      ' Returns the lowest active index, or -1 when no marker is active.
      Dim idx As Integer
      For idx = FIRST_MKR To LAST_MKR
        If m_mkrs(idx).MkrActv Then Return idx
      Next
      Return -1
    End Get
    Set(ByVal Value As Integer)
      ' All flags are cleared before one is set, so at most one marker is active. Any out-of-range
      ' value, such as -1, leaves no marker active.
      Dim idxMkr As Integer
      For idxMkr = FIRST_MKR To LAST_MKR
        m_mkrs(idxMkr).MkrActv = False
      Next
      If ValidMkrIndex(Value) Then
        m_mkrs(Value).MkrActv = True
      End If
    End Set
  End Property

#End Region

#Region " Visible Marker Query "

  Public Function IsVisible _
    (ByVal idx As Integer, ByVal grid As GridDefinition) As Boolean
    Dim left, right, bottom, top As Single
    ' OFF is never visible. DELTA counts as visible only when both the normal and the delta
    ' positions pass the boundary test.
    Select Case m_mkrs(idx).MkrState
      Case MkrStates.OFF
        Return False
      Case MkrStates.NORMAL
        ' Boundary(0) and (2) are passed as the X range, and boundary(1) and (3), in that order,
        ' as the Y range.
        grid.GetGridBoundary(left, bottom, right, top)
        Return (Gbl.Between(m_mkrs(idx).NormalMkr.X, left, right) And _
                Gbl.Between(m_mkrs(idx).NormalMkr.Y, bottom, top))
      Case MkrStates.DELTA
        grid.GetGridBoundary(left, bottom, right, top)
        Return (Gbl.Between(m_mkrs(idx).NormalMkr.X, left, right) And _
                Gbl.Between(m_mkrs(idx).NormalMkr.Y, bottom, top)) And _
               (Gbl.Between(m_mkrs(idx).DeltaMkr.X, left, right) And _
                Gbl.Between(m_mkrs(idx).DeltaMkr.Y, bottom, top))
    End Select
  End Function

#End Region

#Region " High Precision Cartesian Marker Entry by Location - Variable Marker Density "

  ' -------------------------------------------------------------------------
  ' -----  These routines are modified versions of their namesakes     -----
  ' -----  found within the framework.  Its purpose is to allow for a  -----
  ' -----  reduced amount of data points throughout a plot.  The a not -----
  ' -----  consistently hi res throughout a plot.  Note the sampling   -----
  ' -----  on Weather Plots. Basic differences are x,tr parameters are -----
  ' -----  shared between grid and Trace classes of the framework.  Two -----
  ' -----  new parameters have been added.  Barrel and grid param.     -----
  ' -----  The former must be increased by one for the second call to  -----
  ' -----  the right.  If both left and right are in error, there is a -----
  ' -----  problem. Grid is needed for plot coordinates to device      -----
  ' -----  coordinates. Note null may be passed for its parameter as  -----
  ' -----  below when the plot is not being displayed by a View Port. -----
  ' -------------------------------------------------------------------------
  Public Shared Function IndexOfClosestX(ByVal x As Single, ByVal tr As Trace) As Integer
    ' Returns the index of the trace point whose X is nearest x. When x is equally far from two
    ' neighbours, the higher index wins. The trace must hold at least one point.
    Dim idx As Integer
    Dim idxLeft As Integer = 0
    Dim idxRight As Integer = tr.Length - 1
    Do
      ' "/" yields a Double, and the assignment rounds half to even, so the probe is not a plain
      ' floor. A span of 0..4 gives 2.5, which becomes 2, while 0..6 gives 3.5, which becomes 4.
      ' The search assumes X never decreases with index.
      idx = idxLeft + ((idxRight - idxLeft + 1) / 2)
      If (tr.Pt(idx).X >= x) Then
        idxRight = idx
      Else
        idxLeft = idx
      End If
    Loop Until (Abs(idxRight - idxLeft) <= 2)

    '-----  Swap if out of order  -----
    If (idxRight < idxLeft) Then
      Dim idxTemp As Integer
      idxTemp = idxRight
      idxRight = idxLeft
      idxLeft = idxTemp
    End If
    '-----  Make sure we are not off the left end of the trace  -----
    If (idxLeft > 0) Then
      idxLeft = idxLeft - 1
    End If
    '-----  Make sure we are not off the right end of the trace  -----
    If (idxRight < tr.Length - 1) Then
      idxRight = idxRight + 1
    End If
    '-----  May have found it - Check special cases -----
    If (Abs(idxRight - idxLeft) = 0) Then
      Return (idxRight)
    End If
    ' When x is at or past either end of the widened window, that end index is returned without
    ' scanning.
    If (x <= tr.Pt(idxLeft).X) Then
      Return (idxLeft)
    End If
    If (x >= tr.Pt(idxRight).X) Then
      Return (idxRight)
    End If
    '-----  Determine index of closest point -----
    Dim idx1 As Integer
    For idx1 = idxLeft To idxRight - 1
      If (x >= tr.Pt(idx1).X And x <= tr.Pt(idx1 + 1).X) Then
        ' Strict less-than sends an exact midpoint to idx1 + 1. Example: neighbours at 10 and 20
        ' with x = 15 return the point at 20.
        If (Abs(x - tr.Pt(idx1).X) < Abs(x - tr.Pt(idx1 + 1).X)) Then
          Return (idx1)
        Else
          Return (idx1 + 1)
        End If
      End If
    Next
    Return idxRight
  End Function


  ' ----------------------------------------------------------------------
  ' -----  This routine has been modified from the original.  Given  -----
  ' -----  an intended x coordinate and a trace, this routine can    -----
  ' -----  quickly return the index of a bounding x.  The bounding   -----
  ' -----  value on the left is always older (lower index) than that -----
  ' -----  of the right.  The term bounding has been loosely defined -----
  ' -----  - excuse me. The individual is expected to compare the    -----
  ' -----  requested x value to check for equality to the bounding   -----
  ' -----  value.  If the requested x value is too large, the right  -----
  ' -----  most index is returned. If the requested x value is not   -----
  ' -----  in the trace, the indices on the left of right of the    -----
  ' -----  immediately bounding values on the plot are returned.    -----
  ' -----  Notes: If the bounding point is at its end, the right   -----
  ' -----  most (right) point is the point on the plot that is      -----
  ' -----  closest to the right boundary of the plot in Z plane.   -----
  '------------------------------------------------------------------------
  Public Shared Function IndexOfClosest_Modified _
    (ByVal x As Single, ByVal tr As Trace, ByVal grid As GridDefinition) _
     As Integer

    ' ---------------------------------------------
    ' -----  Defines global figure boundaries -----
    ' ---------------------------------------------
    Dim leftMostXBoundary As Single
    Dim leftMostYBoundary As Single
    Dim rightMostXBoundary As Single
    Dim rightMostYBoundary As Single
    ' The arguments are ordered so that boundary(1) lands in rightMostYBoundary and boundary(3) in
    ' leftMostYBoundary. Only rightMostXBoundary, which is boundary(2), is read below.
    grid.GetGridBoundary _
      (leftMostXBoundary, rightMostYBoundary _
       , rightMostXBoundary, leftMostYBoundary)

    Dim idx As Integer
    Dim idxLeft As Integer = 0
    Dim idxRight As Integer = tr.Length - 1
    ' Points past the grid's right edge are dropped from the search range, so the result lies at
    ' or left of that edge unless the trim reaches index 0. The trace must hold at least one
    ' point.
    If (tr.Pt(idxRight).X > rightMostXBoundary) Then
      Do While tr.Pt(idxRight).X > rightMostXBoundary
        idxRight = idxRight - 1
        If idxRight = 0 Then Exit Do
      Loop
      If idxRight < 0 Then
        idxRight = 0
      End If
    End If

    Do
      idx = idxLeft + ((idxRight - idxLeft + 1) / 2)
      If (tr.Pt(idx).X >= x) Then
        idxRight = idx
      Else
        idxLeft = idx
      End If
    Loop Until (Abs(idxRight - idxLeft) <= 2)

    '-----  May have found it - Check special cases -----
    If idxRight - idxLeft = 2 Then
      If (x < tr.Pt(idxRight - 1).X) Then
        If (x < (tr.Pt(idxLeft).X + tr.Pt(idxRight - 1).X) / 2.0) Then
          Return (idxLeft)
        Else
          Return (idxRight - 1)
        End If
      Else
        If (x < (tr.Pt(idxRight - 1).X + tr.Pt(idxRight).X) / 2.0) Then
          Return (idxRight - 1)
        Else
          Return (idxRight)
        End If
      End If
    ElseIf (Abs(idxRight - idxLeft) = 1) Then ' Modified here
      ' An exact midpoint goes to idxRight here as well.
      If (x < (tr.Pt(idxRight).X + tr.Pt(idxLeft).X) / 2) Then
        Return (idxLeft)
      Else
        Return (idxRight)
      End If
    ElseIf (Abs(idxRight - idxLeft) = 0) Then ' Modified here
      Return (idxRight)
    End If
  End Function

#End Region

#Region " Rendering "

#Region " Marker Notation "

  ''' <summary>
  ''' Draws the one-based marker number beside the normal marker, so index 0 shows "1".
  ''' </summary>
  Private Sub DrawNormalMarkerNotation _
    (ByVal mkrIdx As Integer, ByVal g As Graphics, ByVal fnt As Font, _
     ByVal br As Brush, ByVal xUnit As Single, ByVal yUnit As Single, _
     ByVal YUnitsTall As Single)
    Dim tMatrix As Drawing2D.Matrix = g.Transform
    Dim Pts(0) As PointF
    ' The anchor is half an xUnit left of the marker and YUnitsTall yUnits away along Y. It is
    ' then converted from world coordinates to device pixels.
    Pts(0).X = (MkrPos(mkrIdx).X - xUnit / 2)
    Pts(0).Y = MkrPos(mkrIdx).Y + YUnitsTall * yUnit
    tMatrix.TransformPoints(Pts)
    ' With the transform reset, the text is drawn in device pixels, so the plot transform does not
    ' scale or flip the font. The saved copy restores the transform afterwards.
    g.ResetTransform()
    ' Moving up by the text height puts the bottom of the text on the anchor instead of its top.
    Pts(0).Y -= g.MeasureString((mkrIdx + 1).ToString, fnt).ToPointF.Y
    g.DrawString((mkrIdx + 1).ToString, fnt, br, Pts(0))
    g.Transform = tMatrix
    tMatrix.Dispose()
  End Sub

  ' ---------------------------
  ' -----  Draw Asterisk  -----
  ' ---------------------------
  Private Sub DrawAsterisk _
    (ByVal mkrIdx As Integer, ByVal g As Graphics, ByVal fnt As Font, _
     ByVal br As Brush, ByVal xUnit As Single, ByVal yUnit As Single, _
     ByVal YUnitsTall As Single)
    ' Draws "*" at the same anchor as the normal marker number, on top of it.
    Dim tMatrix As Drawing2D.Matrix = g.Transform
    Dim Pts(0) As PointF
    Pts(0).X = (MkrPos(mkrIdx).X - xUnit / 2)
    Pts(0).Y = MkrPos(mkrIdx).Y + YUnitsTall * yUnit
    tMatrix.TransformPoints(Pts)
    g.ResetTransform()
    Pts(0).Y -= g.MeasureString("*", fnt).ToPointF.Y
    g.DrawString("*", fnt, br, Pts(0))
    g.Transform = tMatrix
    tMatrix.Dispose()
  End Sub

  ' ---------------------------------------
  ' -----  Draw Delta Marker Notation -----
  ' ---------------------------------------
  Private Sub DrawDeltaMarkerNotation _
    (ByVal mkrIdx As Integer, ByVal g As Graphics, ByVal fnt As Font, _
     ByVal br As Brush, ByVal xUnit As Single, ByVal yUnit As Single, _
     ByVal YUnitsTall As Single)
    ' The delta label is offset by YUnitsTall yUnits in the opposite Y direction from the normal
    ' label. Its top, not its bottom, sits on the anchor.
    Dim tMatrix As Drawing2D.Matrix = g.Transform
    Dim Pts(0) As PointF
    Pts(0).X = (DeltaAbsPos(mkrIdx).X - xUnit / 2)
    Pts(0).Y = DeltaAbsPos(mkrIdx).Y - YUnitsTall * yUnit
    tMatrix.TransformPoints(Pts)
    g.ResetTransform()
    g.DrawString((mkrIdx + 1).ToString, fnt, br, Pts(0))
    g.Transform = tMatrix
    tMatrix.Dispose()
  End Sub


  ' ------------------------------------------------
  ' -----  Draw Asterisk On Delta Marker Number -----
  ' ------------------------------------------------
  Private Sub DrawDeltaAsterisk _
    (ByVal mkrIdx As Integer, ByVal g As Graphics, ByVal fnt As Font, _
     ByVal br As Brush, ByVal xUnit As Single, ByVal yUnit As Single, _
     ByVal YUnitsTall As Single)
    ' Draws "*" at the same anchor as the delta marker number.
    Dim tMatrix As Drawing2D.Matrix = g.Transform
    Dim Pts(0) As PointF
    Pts(0).X = (DeltaAbsPos(mkrIdx).X - xUnit / 2)
    Pts(0).Y = DeltaAbsPos(mkrIdx).Y - YUnitsTall * yUnit
    tMatrix.TransformPoints(Pts)
    g.ResetTransform()
    g.DrawString("*", fnt, br, Pts(0))
    g.Transform = tMatrix
    tMatrix.Dispose()
  End Sub

#End Region

#Region " Marker Symbol "

  ''' <summary>
  ''' Draws one symbol w wide and h tall in world units with its tip on pt and its body on the side
  ''' that h points to.
  ''' </summary>
  Private Sub DrawMkrSymbol _
    (ByVal g As Graphics, ByVal pt As PointF, ByVal style As GPCartGrid.MkrStyles, _
     ByVal c As Color, ByVal w As Single, ByVal h As Single)
    Dim pn As New Pen(c, -1)
    MakeHairline(pn, g)
    Dim br As New SolidBrush(c)
    Dim diamond() As PointF = {pt, New PointF(pt.X + w / 2, pt.Y + h / 2), _
                               New PointF(pt.X, pt.Y + h), New PointF(pt.X - w / 2, pt.Y + h / 2)}
    Dim triangle() As PointF = {pt, New PointF(pt.X + w / 2, pt.Y + h), New PointF(pt.X - w / 2, pt.Y + h)}
    Select Case style
      Case GPCartGrid.MkrStyles.SOLID_DIAMOND
        g.FillPolygon(br, diamond)
      Case GPCartGrid.MkrStyles.OPEN_DIAMOND
        g.DrawPolygon(pn, diamond)
      Case GPCartGrid.MkrStyles.SOLID_TRIANGLE
        g.FillPolygon(br, triangle)
      Case GPCartGrid.MkrStyles.OPEN_TRIANGLE
        g.DrawPolygon(pn, triangle)
      Case GPCartGrid.MkrStyles.TEE
        g.DrawLine(pn, pt.X, pt.Y, pt.X, pt.Y + h)
        g.DrawLine(pn, pt.X - w / 2, pt.Y + h, pt.X + w / 2, pt.Y + h)
      Case GPCartGrid.MkrStyles.BOLD_TEE
        ' Stem and bar are a quarter of the symbol thick.
        g.FillRectangle(br, Gbl.FixRectangle(New RectangleF(pt.X - w / 8, pt.Y, w / 4, h)))
        g.FillRectangle(br, Gbl.FixRectangle(New RectangleF(pt.X - w / 2, pt.Y + h * 3 / 4, w, h / 4)))
    End Select
    pn.Dispose()
    br.Dispose()
  End Sub

  ''' <summary>
  ''' Paints marker idx in the current world transform: its symbol above the normal position and,
  ''' for a delta marker, a second one hanging below the delta position, then the marker number
  ''' (notation on) or "*" for the active marker (notation off).
  ''' </summary>
  Public Sub PaintMkr(ByVal idx As Integer, ByVal tr As Trace, ByVal g As Graphics, ByVal grid As GridDefinition)
    If Not ValidMkrIndex(idx) OrElse m_mkrs(idx).MkrState = MkrStates.OFF Then Exit Sub

    Dim scale As Single
    Select Case m_mkrs(idx).MkrSize
      Case MkrSizes.VERY_SMALL
        scale = 0.5
      Case MkrSizes.SMALL
        scale = 0.75
      Case MkrSizes.LARGE
        scale = 1.5
      Case MkrSizes.VERY_LARGE
        scale = 2
      Case Else
        scale = 1
    End Select
    ' A medium marker is DEFAULT_REL_WIDTH of the grid wide and DEFAULT_REL_HEIGHT of it tall. The
    ' height keeps the sign of the grid's Y range, so a positive yUnit points to the top boundary.
    m_mediumMkrSize = New SizeF(DEFAULT_REL_WIDTH * grid.GetCartGridWidth(), _
                                DEFAULT_REL_HEIGHT * grid.GetCartGridHeight())
    Dim xUnit As Single = m_mediumMkrSize.Width * scale
    Dim yUnit As Single = m_mediumMkrSize.Height * scale

    DrawMkrSymbol(g, m_mkrs(idx).NormalMkr, m_mkrs(idx).MkrStyle, m_mkrs(idx).Color, xUnit, yUnit)
    If m_mkrs(idx).MkrState = MkrStates.DELTA Then
      DrawMkrSymbol(g, m_mkrs(idx).DeltaMkr, m_mkrs(idx).MkrStyle, m_mkrs(idx).Color, xUnit, -yUnit)
    End If

    Dim fnt As New Font(Gbl.GridFontName, Math.Max(Gbl.GridFontSize, 6.0F))
    Dim br As New SolidBrush(m_txtColor)
    If m_mkrNotationOn Then
      DrawNormalMarkerNotation(idx, g, fnt, br, xUnit, yUnit, 1)
      If m_mkrs(idx).MkrState = MkrStates.DELTA Then DrawDeltaMarkerNotation(idx, g, fnt, br, xUnit, yUnit, 1)
    ElseIf m_mkrs(idx).MkrActv Then
      DrawAsterisk(idx, g, fnt, br, xUnit, yUnit, 1)
      If m_mkrs(idx).MkrState = MkrStates.DELTA Then DrawDeltaAsterisk(idx, g, fnt, br, xUnit, yUnit, 1)
    End If
    fnt.Dispose()
    br.Dispose()
  End Sub

#End Region

#End Region

#Region " Constructor "

  Public Sub New()
    ' One slot for each marker number, off, in its default colour, style and size.
    m_mkrs = New STRUC_MKR(LAST_MKR) {}
    For idx As Integer = FIRST_MKR To LAST_MKR
      m_mkrs(idx).Color = DEFAULT_MARKER_COLORS(idx)
      m_mkrs(idx).MkrStyle = DEFAULT_MKR_STYLE
      m_mkrs(idx).MkrSize = DEFAULT_MKR_SIZE
    Next
  End Sub

#End Region

End Class
