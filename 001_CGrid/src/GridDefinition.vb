' Holds a rectangular grid extent as four Single values (x1, y1, x2, y2), along with horizontal
' and vertical division counts and a colour, and turns them into grid-line coordinates. DrawGrid
' passes every line index through VerticalGridLine and HorizontalGridLine, so on-screen rendering
' and callers that ask for a single line use the same spacing arithmetic. The extent can be set
' and read as an array, as four values or through a constructor. PointInGrid and the width and
' height functions all read that same array.
#Region " Imports "

Imports System.Drawing
Imports System.Math
Imports System.Drawing.Drawing2D

#End Region

Public Class GridDefinition

#Region " Public Defines "

  ' ---------------------------------------------
  ' -----  Defines global figure boundaries -----
  ' ---------------------------------------------
  Public Const MAX_HORZ_DIVS As Integer = 30
  Public Const MIN_HORZ_DIVS As Integer = 1
  Public Const MAX_VERT_DIVS As Integer = 30
  Public Const MIN_VERT_DIVS As Integer = 1
  ''' <summary>
  ''' This is an instance field rather than a Const because Color values cannot be constants.
  ''' m_GridColor copies it during construction, so changing it later does not recolour an existing
  ''' grid.
  ''' </summary>
  Public DEFAULT_GRID_COLOR As Color = Color.Gray

#End Region

#Region " Member Declares "

  ' --------------------------------
  ' -----  Hold Form Elements  -----
  ' --------------------------------
  Private m_HorzDiv As Integer = 10
  Private m_VertDiv As Integer = 10
  ''' <summary>
  ''' Elements 0 to 3 hold x1, y1, x2 and y2. The width, height and line routines subtract in this
  ''' element order, so swapping elements changes the sign of their results.
  ''' </summary>
  Private m_GridBoundary(3) As Single
  Private m_GridColor As Color = DEFAULT_GRID_COLOR

#End Region

#Region " Private Functions "

  ' ---------------------------
  ' -----  Validity Tests -----
  ' ---------------------------
  Private Function VALID_HORZ_DIVS(ByVal val As Integer) As Boolean
    Return ((val <= MAX_HORZ_DIVS) And (val >= MIN_HORZ_DIVS))
  End Function

  Private Function VALID_VERT_DIVS(ByVal val As Integer) As Boolean
    Return ((val <= MAX_VERT_DIVS) And (val >= MIN_VERT_DIVS))
  End Function

  ' ----------------------------------------------------------------
  ' -----  Set grid boundary - Must have an upper bound of 3    -----
  ' ----------------------------------------------------------------
  Private Function SET_GRID_EXTENT _
    (ByVal value() As Single) As Boolean
    ' Only an array with upper bound 3 is copied. Any other length leaves the boundary unchanged
    ' and returns False, and the GridBoundary setter and the array constructor both ignore that
    ' result.
    If (value.GetUpperBound(0) = 3) Then
      m_GridBoundary(0) = value(0)
      m_GridBoundary(1) = value(1)
      m_GridBoundary(2) = value(2)
      m_GridBoundary(3) = value(3)
      Return True
    End If
    Return False
  End Function
#End Region

#Region " Page Setup Form Properties "

  ' --------------------------------
  ' -----  Properties : Number   -----
  ' --------------------------------
  Public Property HorizontalDivisions() As Integer
    Get
      Return m_HorzDiv
    End Get
    Set(ByVal Value As Integer)
      ' A value such as 0 or 31 is dropped silently and the old count stays. This also keeps the
      ' divisor in VerticalGridLine at least 1.
      If VALID_HORZ_DIVS(Value) Then m_HorzDiv = Value
    End Set
  End Property

  Public Property VerticalDivisions() As Integer
    Get
      Return m_VertDiv
    End Get
    Set(ByVal Value As Integer)
      If VALID_VERT_DIVS(Value) Then m_VertDiv = Value
    End Set
  End Property

  ' ---------------------------------
  ' -----  Properties : Extent  -----
  ' ---------------------------------
  Public Property GridBoundary() As Single()
    Get
      ' This returns the member array itself, so writing to an element of the result moves the
      ' grid boundary directly.
      Return m_GridBoundary
    End Get
    Set(ByVal Value As Single())
      SET_GRID_EXTENT(Value)
    End Set
  End Property

  ' ------------------------------
  ' -----  Properties : Color  -----
  ' ------------------------------
  Public Property GridColor() As Color
    Get
      Return m_GridColor
    End Get
    Set(ByVal Value As Color)
      m_GridColor = Value
    End Set
  End Property

  ' ---------------------------
  ' -----  Grid Rendering -----
  ' ---------------------------
  Friend Sub DrawGrid(ByRef g As Graphics, ByRef pn As Pen)
    Dim gridPath As New GraphicsPath
    Dim line_num As Integer
    Dim x1, x2, y1, y2 As Single
    ' A count of n divisions gives n + 1 lines, both edges included. For x from 0 to 100 with 10
    ' divisions, the vertical lines fall at 0, 10, ..., 100.
    For line_num = 0 To m_HorzDiv
      VerticalGridLine(line_num, x1, y1, x2, y2)
      ' Each line is its own figure, so the path never joins the end of one line to the start of
      ' the next.
      gridPath.StartFigure()
      gridPath.AddLine(New PointF(x1, y1), New PointF(x2, y2))
      gridPath.CloseFigure()
    Next
    For line_num = 0 To m_VertDiv
      HorizontalGridLine(line_num, x1, y1, x2, y2)
      gridPath.StartFigure()
      gridPath.AddLine(New PointF(x1, y1), New PointF(x2, y2))
      gridPath.CloseFigure()
    Next
    gridPath.CloseAllFigures()
    g.DrawPath(pn, gridPath)
    gridPath.Dispose()
  End Sub

  ' ---------------------------------------------
  ' -----  Determine if point is in rectangle  -----
  ' ---------------------------------------------
  Public Function PointInGrid(ByVal pt As PointF) As Boolean
    ' A point is inside when Gbl.Between accepts X against elements 0 and 2 and Y against elements
    ' 1 and 3.
    If Gbl.Between(pt.X, m_GridBoundary(0), m_GridBoundary(2)) AndAlso _
       Gbl.Between(pt.Y, m_GridBoundary(1), m_GridBoundary(3)) Then
      Return (True)
    Else
      Return (False)
    End If
  End Function

  ' ----------------------------------------------
  ' -----  Get the cartesian width of  grid  -----
  ' ----------------------------------------------
  Public Function GetCartGridWidth() As Single
    Return (m_GridBoundary(2) - m_GridBoundary(0))
  End Function

  ' -----------------------------------------------
  ' -----  Get the cartesian height of grid  -----
  ' -----------------------------------------------
  Public Function GetCartGridHeight() As Single
    ' This is element 1 minus element 3, so the default boundary gives 100 - 0 = 100. A boundary
    ' with y1 below y2 gives a negative height.
    Return (m_GridBoundary(1) - m_GridBoundary(3))
  End Function

  ' ---------------------------------------------
  ' -----  Set and get the grid boundary    -----
  ' ---------------------------------------------
  Public Sub SetGridBoundary( _
      ByVal x1 As Single, ByVal y1 As Single, _
    ByVal x2 As Single, ByVal y2 As Single)
    m_GridBoundary(0) = x1
    m_GridBoundary(1) = y1
    m_GridBoundary(2) = x2
    m_GridBoundary(3) = y2
  End Sub

  Public Sub GetGridBoundary _
  (ByRef x1 As Single, ByRef y1 As Single, _
   ByRef x2 As Single, ByRef y2 As Single)
    x1 = m_GridBoundary(0)
    y1 = m_GridBoundary(1)
    x2 = m_GridBoundary(2)
    y2 = m_GridBoundary(3)
  End Sub

  ' --------------------------------------------------
  ' -----  Return Vertical Grid Line Coordinates  -----
  ' --------------------------------------------------
  Public Sub VerticalGridLine _
  (ByVal lineNum As Long, _
   ByRef x1 As Single, ByRef y1 As Single, _
   ByRef x2 As Single, ByRef y2 As Single)
    y1 = m_GridBoundary(1)
    y2 = m_GridBoundary(3)
    ' Lines are spaced evenly from element 0 toward element 2. With x from 0 to 100, 4 divisions
    ' and lineNum 1, x1 = 0 + 100 / 4 * 1 = 25.
    x1 = m_GridBoundary(0) + _
         (m_GridBoundary(2) - m_GridBoundary(0)) / m_HorzDiv * lineNum
    x2 = x1
  End Sub

  ' ----------------------------------------------------
  ' -----  Return Horizontal Grid Line Coordinates -----
  ' ----------------------------------------------------
  Public Sub HorizontalGridLine _
  (ByVal lineNum As Long, _
    ByRef x1 As Single, ByRef y1 As Single, _
    ByRef x2 As Single, ByRef y2 As Single)
    x1 = m_GridBoundary(0)
    x2 = m_GridBoundary(2)
    ' Lines run from element 1 toward element 3. With the default 100 to 0, 10 divisions and
    ' lineNum 3, y1 = 100 + (0 - 100) / 10 * 3 = 70.
    y1 = m_GridBoundary(1) + _
         (m_GridBoundary(3) - m_GridBoundary(1)) / m_VertDiv * lineNum
    y2 = y1
  End Sub

#End Region

#Region " Constructors "

  ' ------------------
  ' -----  New -----
  ' --------------
  Public Sub New()
    m_GridBoundary(0) = 0.0 : m_GridBoundary(1) = 100.0
    m_GridBoundary(2) = 100.0 : m_GridBoundary(3) = 0.0
  End Sub

  Public Sub New(ByVal value() As Single)
    ' An array whose upper bound is not 3 is rejected, and the boundary keeps its default element
    ' values instead of the 0 to 100 extent that the parameterless constructor sets.
    SET_GRID_EXTENT(value)
  End Sub

  Public Sub New _
  (ByVal x1 As Single, ByVal y1 As Single, _
   ByVal x2 As Single, ByVal y2 As Single)
    m_GridBoundary(0) = x1 : m_GridBoundary(1) = y1
    m_GridBoundary(2) = x2 : m_GridBoundary(3) = y2
  End Sub

#End Region

End Class
