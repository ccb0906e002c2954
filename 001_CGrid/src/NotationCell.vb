' Holds one text notation made of a prefix, text and suffix, plus the rectangle it may occupy, a
' row and column slot from 0 to 4, and an alignment inside that rectangle. TextSize must be called
' with a Graphics and Font first, because it caches the measured size. TextOrigin, PointOverText,
' Displayable, DisplayProblemIsLengthOnly and TextFits all read that cached size, which stays zero
' until TextSize runs. The region setters normalise negative widths and heights, so the origin
' arithmetic can treat Top as the smaller Y.
Imports System.Drawing
Imports System.Math

' --------------------------
' -----  NOTES CLASS -----
' --------------------------

Public Class NotationCell

#Region " Private Member Declares "

  ' --------------------------------
  ' -----  Hold Form Elements  -----
  ' --------------------------------
  Dim m_Row As Integer                      ' Row of notation
  Dim m_Col As Integer                      ' Col of notation
  Dim m_TextAlignment As ContentAlignment   ' Alignnment of notations in note bounded rectangle
  Dim m_Text, m_Prefix, m_Suffix As String  ' Notation value of a given note
  Dim m_Visible As Boolean                  ' True if notation is visible
  Dim m_Active As Boolean                   ' True if notation if active (within the framed rect)
  Dim m_Displayable As Boolean              ' True if notation can be displayed
  Dim m_Origin As PointF                    ' Notation text origin - upper left corner if bounding rectangle
  Dim m_TextSize As SizeF                   ' Notation text size (height and width)
  Dim m_MinSize As SizeF                    ' Minimum allowable notation cell size - determine by script A
  ''' <summary>
  ''' RectFixUp keeps this rectangle's width and height non-negative whenever it is set through
  ''' RegionOrigin, RegionSize or RegionRect.
  ''' </summary>
  Dim m_RegionRect As RectangleF            ' Notation allowable region - specified by SOM

#End Region

#Region " Utilities "

  ' -----------------------------------------
  ' -----  Fix Up Rectangle Orientation  -----
  ' -----------------------------------------
  Private Sub RectFixUp()
      ' A negative width means X was given as the right edge. Moving X left by the width and
      ' taking the absolute value covers the same area: X = 10 with Width = -4 becomes X = 6 with
      ' Width = 4.
      If m_RegionRect.Width < 0 Then
      m_RegionRect.X += m_RegionRect.Width
      m_RegionRect.Width = Abs(m_RegionRect.Width)
    End If
      If m_RegionRect.Height < 0 Then
      m_RegionRect.Y += m_RegionRect.Height
      m_RegionRect.Height = Abs(m_RegionRect.Height)
    End If
  End Sub

  ' -----------------------------------------------
  ' -----  Validator Helper Routine For Ranges  -----
  ' -----------------------------------------------
  Private Function ValidRow(ByVal candidateRow As Integer) As Boolean
    ' There are five slots, 0 to 4 inclusive. The Row and Col setters ignore anything outside that
    ' range and keep the previous value.
    Return (candidateRow >= 0 And candidateRow <= 4)
  End Function

  Private Function ValidCol(ByVal candidateCol As Integer) As Boolean
    Return (candidateCol >= 0 And candidateCol <= 4)
  End Function

  ' ----------------------------------------------------------
  ' -----  Note Text Origin Based on Notation Alignment  -----
  ' ----------------------------------------------------------
  Private Function LclTextOrigin() As PointF
    Dim returnPt As PointF
    ' The first pass picks the vertical position from the alignment's row and the second pass
    ' picks the horizontal position from its column. Until Alignment is assigned, the field holds
    ' 0, which matches no case, so the origin stays at (0, 0).
    Select Case m_TextAlignment
      Case ContentAlignment.TopLeft, _
           ContentAlignment.TopCenter, _
           ContentAlignment.TopRight
        returnPt.Y = m_RegionRect.Top
      Case ContentAlignment.MiddleLeft, _
           ContentAlignment.MiddleCenter, _
           ContentAlignment.MiddleRight
        ' This centres the measured text vertically. For a region at Y = 0 with Height 20 and text
        ' 10 tall, Y = 0 + 10 - 5 = 5.
        returnPt.Y = m_RegionRect.Top + _
                     m_RegionRect.Height / 2 - m_TextSize.Height / 2.0
      Case ContentAlignment.BottomLeft, _
           ContentAlignment.BottomCenter, _
           ContentAlignment.BottomRight
        ' Bottom is Y + Height, so the text's lower edge sits on the region's lower edge. Text
        ' taller than the region starts above it.
        returnPt.Y = m_RegionRect.Bottom - m_TextSize.Height
    End Select
    Select Case m_TextAlignment
      Case ContentAlignment.TopLeft, _
           ContentAlignment.MiddleLeft, _
           ContentAlignment.BottomLeft
        returnPt.X = m_RegionRect.Left
      Case ContentAlignment.TopCenter, _
           ContentAlignment.MiddleCenter, _
           ContentAlignment.BottomCenter
        ' For a region at X = 0 with Width 100 and text 40 wide, X = 0 + 50 - 20 = 30.
        returnPt.X = m_RegionRect.Left + _
                     m_RegionRect.Width / 2.0 - m_TextSize.Width / 2.0
      Case ContentAlignment.TopRight, _
           ContentAlignment.MiddleRight, _
           ContentAlignment.BottomRight
        returnPt.X = m_RegionRect.Right - m_TextSize.Width
    End Select
    Return (returnPt)
  End Function

  ' --------------------------------
  ' -----  Point On Cell Text  -----
  ' --------------------------------
  Friend Function PointOverText(ByVal pt As PointF) As Boolean
    ' This uses the size cached by the last TextSize call. Before any measurement the rectangle is
    ' empty, so Contains returns False for every point.
    Dim textRect As New RectangleF _
    (LclTextOrigin().X, LclTextOrigin().Y, _
     m_TextSize.Width, m_TextSize.Height)
    ' ----------------------------------------------
    ' -----  Do arguments enclose text rectangle -----
    ' ----------------------------------------------
    Return (textRect.Contains(pt.X, pt.Y))
  End Function

#End Region

#Region " Properties : Region Rect Dependent "

#Region " Notation Text Box Size "

  ' ---------------------------------------
  ' -----  Notation Bounding Rectangle  -----
  '----------------------------------------
  ' ******************************
  ' ****** TYPE OF GETS SET
  ' ******************************
  Public Property MaxSize() As SizeF
    Get
      Return m_RegionRect.Size
    End Get
    Set(ByVal Value As SizeF)
      ' Unlike RegionSize and RegionRect, this setter does not call RectFixUp, so a negative size
      ' is stored as given.
      m_RegionRect.Size = Value
    End Set
  End Property

#End Region

#Region " Notation Minimum Size "

  ' -------------------------------
  ' -----  Notation Text Size -----
  ' -------------------------------
  ' MUST BE SET WITH VALUE NON LOCAL - DETERMINED BY SCRIPT A
  Public Property MinSize() As SizeF
    Get
      ' The measured text must reach this size in both dimensions before Displayable or
      ' DisplayProblemIsLengthOnly can return True.
      Return m_MinSize
    End Get
    Set(ByVal Value As SizeF)
      m_MinSize = Value
    End Set
  End Property

#End Region

#Region " Displayable "

  ' ---------------------------------
  ' -----  Notation Displayable -----
  ' ---------------------------------
  ' ******************************
  ' ****** TYPE OF GETS SET
  ' ******************************
  Public ReadOnly Property Displayable() As Boolean
    Get
      ' Returns True only when the measured text is at least MinSize and no larger than the region
      ' in each dimension. With MinSize 10 x 5, a 100 x 20 region and text 120 x 12, the result is
      ' False because of width alone.
      Return (m_MinSize.Width <= m_TextSize.Width And _
              m_MinSize.Height <= m_TextSize.Height And _
              m_RegionRect.Size.Width >= m_TextSize.Width And _
              m_RegionRect.Size.Height >= m_TextSize.Height)
    End Get
  End Property

#End Region

#Region " Displayable : Length Only "

  ' ---------------------------------
  ' -----  Notation Displayable -----
  ' ---------------------------------
  ' ******************************
  ' ****** TYPE OF GETS SET
  ' ******************************
  Public ReadOnly Property DisplayProblemIsLengthOnly() As Boolean
    Get
      ' This is the Displayable test without the width-fits term. The same 120 x 12 text in a 100
      ' x 20 region returns True here, because only the text's length keeps it from fitting.
      Return (m_MinSize.Width <= m_TextSize.Width And _
              m_MinSize.Height <= m_TextSize.Height And _
              m_RegionRect.Size.Height >= m_TextSize.Height)
    End Get
  End Property

#End Region

#End Region

#Region " Properties : Region Rect Independent "

#Region " Notation Row "

  ' --------------------------------
  ' -----  Notation Active Row -----
  ' --------------------------------
  Public Property Row() As Integer
    Get
      Return m_Row
    End Get
    Set(ByVal Value As Integer)
      If ValidRow(Value) Then
        m_Row = Value
      End If
    End Set
  End Property

#End Region

#Region " Notation Col "

  ' --------------------------------
  ' ------  Notation Active Col -----
  ' --------------------------------
  Public Property Col() As Integer
    Get
      Return m_Col
    End Get
    Set(ByVal Value As Integer)
      If ValidCol(Value) Then
        m_Col = Value
      End If
    End Set
  End Property

#End Region

#Region " Notation Text "

  ' --------------------------------
  ' -----  Notation Single Text  -----
  ' --------------------------------
  Public Property Text() As String
    Get
      Return m_Text
    End Get
    Set(ByVal Value As String)
      m_Text = Value
    End Set
  End Property

#End Region

#Region " Notation Visible "

  ' --------------------------------
  ' -----  Notation Visible -----
  ' --------------------------------
  Public Property Visible() As Boolean
    Get
      Return m_Visible
    End Get
    Set(ByVal Value As Boolean)
      m_Visible = Value
    End Set
  End Property

#End Region

#Region " Notation Active "

  ' ---------------------------
  ' -----  Notation Active-----
  ' ---------------------------
  Public Property Active() As Boolean
    Get
      Return m_Active
    End Get
    Set(ByVal Value As Boolean)
      m_Active = Value
    End Set
  End Property

#End Region

#Region " Alignment "

  ' --------------------
  ' -----  Alignment  -----
  ' --------------------
  Public Property Alignment() As ContentAlignment
    Get
      Return m_TextAlignment
    End Get
    Set(ByVal Value As ContentAlignment)
      m_TextAlignment = Value
    End Set
  End Property

#End Region

#Region " Prefix "

  ' ----------------------
  ' -----  Prefix Top  -----
  ' ----------------------
  Public Property Prefix() As String
    Get
      Return (m_Prefix)
    End Get
    Set(ByVal Value As String)
      m_Prefix = Value
    End Set
  End Property

#End Region

#Region " Suffix "

  ' ----------------------
  ' -----  Suffix Top  -----
  ' ----------------------
  Public Property Suffix() As String
    Get
      Return (m_Suffix)
    End Get
    Set(ByVal Value As String)
      m_Suffix = Value
    End Set
  End Property

#End Region

#Region " Text Origin "

  ' ----------------------------
  ' -----  Notation Origin -----
  ' ----------------------------
  Public ReadOnly Property TextOrigin() As PointF
    Get
      ' The origin is recomputed from the current region, alignment and cached text size on every
      ' read, then stored in m_Origin.
      m_Origin = LclTextOrigin()
      Return m_Origin
    End Get
  End Property

#End Region

#Region " Region Origin "

  ' ----------------------------
  ' -----  Notation Origin -----
  '----------------------------
  Public Property RegionOrigin() As PointF
    Get
      Return New PointF(m_RegionRect.X, m_RegionRect.Y)
    End Get
    Set(ByVal Value As PointF)
      m_RegionRect.X = Value.X
      m_RegionRect.Y = Value.Y
      ' Only the position changes here, so RectFixUp alters the rectangle only if a negative size
      ' was stored earlier through MaxSize.
      RectFixUp()
    End Set
  End Property

#End Region

#Region " Region Size "

  ' --------------------------------
  ' -----  Notation Bounding Rectangle  -----
  ' --------------------------------
  Public Property RegionSize() As SizeF
    Get
      Return m_RegionRect.Size
    End Get
    Set(ByVal Value As SizeF)
      m_RegionRect.Size = Value
      RectFixUp()
    End Set
  End Property

#End Region

#Region " Region Rectangle "

  ' -----------------------------------
  ' -----  Notation Bounding Rect -----
  ' -----------------------------------
  Public Property RegionRect() As RectangleF
    Get
      Return (m_RegionRect)
    End Get
    Set(ByVal Value As RectangleF)
      m_RegionRect = Value
      RectFixUp()
    End Set
  End Property

#End Region

#End Region

#Region " Methods "

#Region " Point In Rectangle "

  ' ---------------------------------------------
  ' -----  Determine if point is in rectangle  -----
  ' ---------------------------------------------
  Public Function PointInRect(ByVal pt As PointF) As Boolean
    ' RectangleF.Contains includes the left and top edges but excludes the right and bottom ones.
    Return (m_RegionRect.Contains(pt))
  End Function

#End Region

#Region " Complete Text "

  Public Function CompleteText() As String
    ' The & operator treats a string left as Nothing as empty, so unset prefix, text or suffix
    ' parts simply drop out.
    Return (m_Prefix & m_Text & m_Suffix)
  End Function

#End Region

#Region " Text Size "

  ' ----------------------------------
  ' -----  Measure Notation Text -----
  ' ----------------------------------
  Public Function TextSize(ByVal g As Graphics, ByVal fnt As Font, ByVal rect As RectangleF) As SizeF
    ' Prefix, text and suffix are measured together; the origin and fit tests read the result.
    m_TextSize = g.MeasureString(CompleteText(), fnt)
    ' The size is kept in m_TextSize, and every layout query uses it until TextSize runs again,
    ' for example after the text or font changes.
    Return m_TextSize
  End Function

  ''' <summary>
  ''' Returns the cached measurement without needing a Graphics. It is zero until TextSize has run.
  ''' </summary>
  Friend ReadOnly Property MeasuredSize() As SizeF
    Get
      Return m_TextSize
    End Get
  End Property

#End Region

#Region " Text Fits Box "

  ' --------------------------
  ' -----  Text Fits Box -----
  ' --------------------------
  Public Function TextFits() As Boolean
    ' This checks the fit against the region only, with equal sizes counting as a fit. Unlike
    ' Displayable, it ignores MinSize.
    Return (m_TextSize.Width <= m_RegionRect.Width And _
            m_TextSize.Height <= m_RegionRect.Height)
  End Function

#End Region

#End Region

End Class
