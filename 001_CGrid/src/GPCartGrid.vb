' Implements a Windows Forms user control that draws a Cartesian grid in world coordinates, with
' text notation around it, an optional trace carrying markers and gates, and a translucent
' highlight rectangle. Each paint draws the notation in device pixels first, then sets a
' world-to-device matrix so the grid, trace and highlight are drawn in world units. Mouse handlers
' go the other way: they map pixel positions to world points with the device-scaling matrix and
' raise grid or notation events only when the point falls in the grid or on active text. The grid,
' border and notation objects exist from construction, but the trace exists only after the Trace
' property is first assigned. Until then the marker and gate members do nothing and return
' defaults.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''''''''''''''''''''''''''' General purpose control: Cart Grid ''''''''''''''''''''''''''''''''''''''

<ToolboxBitmap(GetType(GPCartGrid), "GPCartGrid.ico")> _
Public Class GPCartGrid

#Region "global variable declarations "
    ''' <summary>
    ''' Marker drawing styles, stored per marker index through MkrStyle and handed to the trace for
    ''' drawing.
    ''' </summary>
    Enum MkrStyles
        SOLID_DIAMOND = 0
        OPEN_DIAMOND = 1
        SOLID_TRIANGLE = 2
        OPEN_TRIANGLE = 3
        TEE = 4
        BOLD_TEE = 5
    End Enum

    Enum GateStyles
        SOLID_LINE = 0
        DASHED_LINE = 1
        DOTTED_LINE = 2
    End Enum

    ''' <summary>
    ''' LEFT, RIGHT and the OUTTER names reuse the values of SIDEA and SIDEB, so they compare equal
    ''' to them. SidePos and ActiveSide accept any of them interchangeably.
    ''' </summary>
    Enum GateSide
        NONE = 0
        SIDEA = 1
        SIDEB = 2
        LEFT = SIDEA
        RIGHT = SIDEB
        OUTTER_LEFT_SIDE = SIDEA
        OUTTER_RIGHT_SIDE = SIDEB
    End Enum

    Enum IMODE
        NONE = 0
        MARKERS = 1
        GATES = 2
    End Enum

    Private DEFAULT_GRID_COLOR As System.Drawing.Color = Color.DarkGray
    Private DEFAULT_TRACE_COLOR As System.Drawing.Color = Color.LimeGreen
    Private DEFAULT_NOTATION_COLOR As System.Drawing.Color = Color.White
    ''' <summary>
    ''' The Borders description gives borders as a fraction of the control's width and height. On
    ''' that reading, 0.05 on a 400-pixel-wide control leaves 20 pixels at the left and right.
    ''' </summary>
    Private DEFAULT_BORDER As Single = 0.05

    ''' <summary>
    ''' Holds the world boundary, division counts and grid color. Its boundary and PointInGrid
    ''' decide whether each mouse handler raises a grid event.
    ''' </summary>
    Private m_grid As New GridDefinition()
    Private m_border As New BorderDefinition(DEFAULT_BORDER, DEFAULT_BORDER, DEFAULT_BORDER, DEFAULT_BORDER)
    ''' <summary>
    ''' Lays out and paints the text around the grid in device pixels. It also answers whether a
    ''' pixel point lies over clickable text, and returns that text's row and column.
    ''' </summary>
    Private m_notation As New NotationDef()
    ''' <summary>
    ''' Stays Nothing until the Trace property is first assigned. Each marker and gate wrapper
    ''' checks it before forwarding, but the peak and visibility functions at the end do not.
    ''' </summary>
    Private m_trace As Trace
    Private m_matrix As Matrix

    ''' <summary>
    ''' The font name and size are mirrored into the notation object and into GridFontName and
    ''' GridFontSize, which Paint reads to build its font.
    ''' </summary>
    Private m_notationColor As Color = DEFAULT_NOTATION_COLOR, m_fontName As String = "Arial", m_fontSize As Single = 8
    Private m_gridColor As Color = DEFAULT_GRID_COLOR
    Private m_traceColor As Color = DEFAULT_TRACE_COLOR
    ''' <summary>
    ''' Both cursors start as the default cursor. The constructor then replaces the normal cursor
    ''' with whatever cursor the designer assigned.
    ''' </summary>
    Private m_NormalCursor As Cursor = Cursors.Default, m_ActiveAreaCursor As Cursor = Cursors.Default
    Private m_DynamicBordersEnabled As Boolean = True
    Private m_IMode As IMODE = IMODE.NONE
    ''' <summary>
    ''' On by default, but the highlight rectangle starts empty, so nothing visible is filled until
    ''' a rectangle is set.
    ''' </summary>
    Private m_highlightOn As Boolean = True

    ''' <summary>
    ''' Kept in world units, because Paint fills it after the world transform is applied.
    ''' </summary>
    Private m_highLightRect As New RectangleF()
    Private m_highLightColor As Color = Color.LimeGreen
    ''' <summary>
    ''' A percentage from 0 to 100, converted to an alpha of 0 to 255 in Paint.
    ''' </summary>
    Private m_highLightOpacity As Single = 30

#End Region

#Region " group declaration "

    Public Event NotationClick(ByVal sender As GPCartGrid, ByVal e As NotationEventArgs)
    ''' <summary>
    ''' Grid events carry both the raw mouse pixel position and the mapped world point in ScaledPt.
    ''' They are raised only for points inside the grid boundary.
    ''' </summary>
    Public Event GridClick(ByVal sender As GPCartGrid, ByVal e As GridEventArgs)
    Public Event GridMouseMove(ByVal sender As GPCartGrid, ByVal e As GridEventArgs)
    Public Event GridMouseUp(ByVal sender As GPCartGrid, ByVal e As GridEventArgs)
    Public Event GridMouseDn(ByVal sender As GPCartGrid, ByVal e As GridEventArgs)

#End Region

#Region " constructors "

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Read after InitializeComponent, so a cursor set in the designer becomes the cursor that
        ' MouseMove restores when leaving active text.
        m_NormalCursor = Cursor
        m_border.DynamicBordersEnabled = m_DynamicBordersEnabled
        ' The dynamic borders start equal to the fixed minimum borders.
        m_border.DynamicBorders = m_border.Borders
        If (Not m_trace Is Nothing) Then m_trace.MkrNotationColor = m_notationColor
    End Sub

#End Region

#Region " group paint "

    Private Sub GPCartGrid_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' set up the control's style bits
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

#End Region

#Region " group properties "

    '////////////////////////////// local properties \\\\\\\\\\\\\\\\\\\\\\\\\\\\\

    <Description("Sets the color of the text displayed on the control"), Category("Appearance")> _
    Public Property NotationColor() As Color
        Get
            Return m_notationColor
        End Get
        Set(ByVal Value As Color)
            ' The notation font color is what Paint's text brush uses. The same color is pushed
            ' into an existing trace for marker numbers, and Trace's setter repeats this for a
            ' trace created later.
            m_notation.FontColor = Value
            m_notationColor = Value
            If Not m_trace Is Nothing Then m_trace.MkrNotationColor = m_notationColor
            Refresh()
        End Set
    End Property

    <Description("Sets the name of font displayed on the control"), Category("Appearance")> _
    Public Property FontName() As String
        Get
            Return m_fontName
        End Get
        Set(ByVal Value As String)
            ' Unlike the color setters, the font setters do not call Refresh, so a new font shows
            ' on the next paint.
            m_fontName = Value
            m_notation.FontName = Value
            GridFontName = m_fontName
        End Set
    End Property

    <Description("Sets the size of the text displayed on the control"), Category("Appearance")> _
    Public Property FontSize() As Single
        Get
            Return m_fontSize
        End Get
        Set(ByVal Value As Single)
            m_notation.FontSize = Value
            m_fontSize = Value
            GridFontSize = m_fontSize
        End Set
    End Property

    <Description("Sets the color of the grid lines"), Category("Appearance")> _
    Public Property GridColor() As Color
        Get
            Return m_gridColor
        End Get
        Set(ByVal Value As Color)
            ' Paint builds its pen from m_grid.GridColor, so the grid object must hold the color,
            ' not just the field.
            m_gridColor = Value
            m_grid.GridColor = Value
            Refresh()
        End Set
    End Property

    <Description("Sets the color of the trace visible during run time."), Category("Appearance")> _
    Public Property TraceColor() As Color
        Get
            Return m_traceColor
        End Get
        Set(ByVal Value As Color)
            ' When no trace exists yet, the color is only kept in the field.
            m_traceColor = Value
            If Not m_trace Is Nothing Then m_trace.TraceColor = Value
            Refresh()
        End Set
    End Property

    <Description("The cursor that appears when the cursor move over active areas"), Category("Appearance")> _
    Public Property ActiveAreaCursor() As Cursor
        Get
            Return m_ActiveAreaCursor
        End Get
        Set(ByVal Value As Cursor)
            m_ActiveAreaCursor = Value
        End Set
    End Property

    '////////////////////////////// grid properties \\\\\\\\\\\\\\\\\\\\\\\\\\\\\
    <Description("Sets the world coordinate boundaries of the grid (left, top, right, bottom)"), Category("Layout")> _
    Public Property GridDifinition() As Single()
        Get
            Return m_grid.GridBoundary
        End Get
        Set(ByVal Value() As Single)
            ' The array is ordered left, top, right, bottom in world units. Setting it does not
            ' repaint, though every later coordinate mapping uses the new boundary.
            m_grid.GridBoundary = Value
        End Set
    End Property

    Public Property GridDefinitionTmAmp() As Single()
        Get
            ' Alias of GridDifinition sharing the same boundary array.
            Return GridDifinition
        End Get
        Set(ByVal Value() As Single)
            GridDifinition = Value
        End Set
    End Property

    ' the lower vertical limit of the grid
    Public ReadOnly Property GridRangeTGVMin() As Single
        Get
            ' Reads the bottom entry of the world boundary, whose index Gbl.SIDES.BOTTOM supplies.
            Return m_grid.GridBoundary(Gbl.SIDES.BOTTOM)
        End Get
    End Property

    ' fucntions to set and get the grid border
    <Description("Sets the minimum border as a fraction of the control's width and height (left, top, right, bottom)."), Category("Layout")> _
    Public Property Borders() As Single()
        Get
            Return (m_border.Borders)
        End Get
        Set(ByVal Value() As Single)
            ' Takes the same four-element left, top, right, bottom order as GridDifinition, but as
            ' fractions of the control size.
            m_border.Borders = Value
            Refresh()
        End Set
    End Property

    <Description("Sets the minimum border as a fraction of the control's width and height (left, top, right, bottom)."), Category("Layout")> _
    Public Property DynamicBorders() As Boolean
        Get
            Return (m_DynamicBordersEnabled)
        End Get
        Set(ByVal Value As Boolean)
            ' Stored in both places: the field answers the getter, and the border object decides
            ' how borders are computed when the matrices are built.
            m_DynamicBordersEnabled = Value
            m_border.DynamicBordersEnabled = Value
            Refresh()
        End Set
    End Property

    ' Properties for setting the number of divisions for the grid
    <Description("Sets the number of vertical divisions (horizontal lines -1) ."), Category("Layout")> _
    Public Property VerticalDivisions() As Integer
        Get
            Return (m_grid.VerticalDivisions)
        End Get
        Set(ByVal Value As Integer)
            ' Repaints at once, because the grid lines are drawn from the division counts.
            m_grid.VerticalDivisions = Value
            Refresh()
        End Set
    End Property

    <Description("Sets the number of horizonatal divisions (vertical lines -1) ."), Category("Layout")> _
    Public Property HorizontalDivisions() As Integer
        Get
            Return m_grid.HorizontalDivisions
        End Get
        Set(ByVal Value As Integer)
            m_grid.HorizontalDivisions = Value
            Refresh()
        End Set
    End Property

    Public Property InteractiveMode() As IMODE
        Get
            Return m_IMode
        End Get
        Set(ByVal Value As IMODE)
            m_IMode = Value
        End Set
    End Property

    '////////////////////////////// marker properties \\\\\\\\\\\\\\\\\\\\\\\\\\\\\
    <Description("Sets the sytle of marker"), Category("Appearance")> _
    Default Public Property MkrStyle(ByVal idx As Integer) As MkrStyles
        Get
            ' As the default property, control(i) reads marker i's style. Without a trace the
            ' getter reports SOLID_DIAMOND and the setter is silently dropped.
            If Not m_trace Is Nothing Then
                Return m_trace.MkrStyle(idx)
            End If
            Return MkrStyles.SOLID_DIAMOND
        End Get
        Set(ByVal Value As MkrStyles)
            If Not m_trace Is Nothing Then m_trace.MkrStyle(idx) = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the other marker wrappers, this returns a fixed default (OFF) when no trace exists, and
    ''' none of the marker setters repaints the control.
    ''' </summary>
    Public Property MarkerState(ByVal idx As Integer) As Markers.MkrStates
        Get
            If Not m_trace Is Nothing Then
                Return m_trace.MkrState(idx)
            End If
            Return Markers.MkrStates.OFF
        End Get
        Set(ByVal Value As Markers.MkrStates)
            If Not m_trace Is Nothing Then m_trace.MkrState(idx) = Value
        End Set
    End Property

    Public Property MkrColor(ByVal idx As Integer) As Color
        Get
            If Not m_trace Is Nothing Then
                Return (m_trace.MkrColor(idx))
            End If
            Return (New Color())
        End Get
        Set(ByVal Value As Color)
            If Not m_trace Is Nothing Then m_trace.MkrColor(idx) = Value
        End Set
    End Property

    Public Property MkrSize(ByVal idx As Integer) As Markers.MkrSizes
        Get
            If Not m_trace Is Nothing Then
                Return m_trace.MkrSize(idx)
            End If
            Return Markers.MkrSizes.DYNAMIC
        End Get
        Set(ByVal Value As Markers.MkrSizes)
            If Not m_trace Is Nothing Then m_trace.MkrSize(idx) = Value
        End Set
    End Property

    <Description("Displays the marker number"), Category("Appearance")> _
    Public Property MkrNotationOn() As Boolean
        Get
            If Not m_trace Is Nothing Then
                Return m_trace.MkrNotationOn
            End If
            Return False
        End Get
        Set(ByVal Value As Boolean)
            If Not m_trace Is Nothing Then m_trace.MkrNotationOn = Value
        End Set
    End Property

    Public Sub AllMarkersOff()
        If Not m_trace Is Nothing Then m_trace.AllMarkersOff()
    End Sub

    Public Property ActiveMkr() As Integer
        Get
            If Not m_trace Is Nothing Then
                Return (m_trace.ActiveMkr)
            End If
            ' -1 is returned when there is no trace.
            Return -1
        End Get
        Set(ByVal Value As Integer)
            If Not m_trace Is Nothing Then m_trace.ActiveMkr = Value
        End Set
    End Property

    ' sets the location of the marker. the marker must first be turned on
    Public Property MkrPos(ByVal idx As Integer) As PointF
        Get
            If Not m_trace Is Nothing Then
                Return m_trace.MkrPos(idx)
            End If
            ' Nothing for a PointF structure yields (0, 0). Callers cannot tell a marker at the
            ' origin from a missing trace.
            Return Nothing
        End Get
        Set(ByVal Value As PointF)
            If Not m_trace Is Nothing Then m_trace.MkrPos(idx) = Value
        End Set
    End Property

    ' set the marker on and off
    Public Sub MkrOn(ByVal idx As Integer, ByVal pt As PointF)
        ' The position is passed straight to the trace. Like the other marker calls, nothing is
        ' repainted here.
        If Not m_trace Is Nothing Then m_trace.MkrOn(idx, pt)
    End Sub

    Public Sub MkrOff(ByVal idx As Integer)
        If Not m_trace Is Nothing Then m_trace.MkrOff(idx)
    End Sub

    ''' <summary>
    ''' Both delta-marker positions forward unchanged to the trace, one read relative and one
    ''' absolute, with (0, 0) when there is no trace.
    ''' </summary>
    Public Property DltaMkrRelPos(ByVal idx As Integer) As PointF
        Get
            If Not m_trace Is Nothing Then
                Return (m_trace.DltaMkrRelPos(idx))
            End If
            Return Nothing
        End Get
        Set(ByVal Value As PointF)
            If Not m_trace Is Nothing Then m_trace.DltaMkrRelPos(idx) = Value
        End Set
    End Property

    Public Property DltaMkrAbsPos(ByVal idx As Integer) As PointF
        Get
            If Not m_trace Is Nothing Then
                Return (m_trace.DltaMkrAbsPos(idx))
            End If
            Return Nothing
        End Get
        Set(ByVal Value As PointF)
            If Not m_trace Is Nothing Then m_trace.DltaMkrAbsPos(idx) = Value
        End Set
    End Property

    '////////////////////////////// notation properties \\\\\\\\\\\\\\\\\\\\\\\\\\\\\

    ' returns the current alignment of the notation
    Public Property NotationAlignment(ByVal row As Integer, ByVal col As Integer) As ContentAlignment
        Get
            ' The notation members go straight to the notation object and work with or without a
            ' trace. They do not repaint.
            Return (m_notation.NotationAlignment(row, col))
        End Get
        Set(ByVal Value As ContentAlignment)
            m_notation.NotationAlignment(row, col) = Value
        End Set
    End Property

    Public Property NotationVisibility(ByVal row As Integer, ByVal col As Integer) As Boolean
        Get
            Return (m_notation.NotationVisibility(row, col))
        End Get
        Set(ByVal Value As Boolean)
            m_notation.NotationVisibility(row, col) = Value
        End Set
    End Property

    Public Property NotationClickEnabled(ByVal row As Integer, ByVal col As Integer) As Boolean
        Get
            Return (m_notation.NotationActive(row, col))
        End Get
        Set(ByVal Value As Boolean)
            m_notation.NotationActive(row, col) = Value
        End Set
    End Property

    Public Property NotationText(ByVal row As Integer, ByVal col As Integer) As String
        Get
            ' The prefix, text and suffix are held separately per row and column.
            Return (m_notation.Text(row, col))
        End Get
        Set(ByVal Value As String)
            m_notation.Text(row, col) = Value
        End Set
    End Property

    Public Property NotationSuffix(ByVal row As Integer, ByVal col As Integer) As String
        Get
            Return (m_notation.NotationSuffix(row, col))
        End Get
        Set(ByVal Value As String)
            m_notation.NotationSuffix(row, col) = Value
        End Set
    End Property

    Public Property NotationPrefix(ByVal row As Integer, ByVal col As Integer) As String
        Get
            Return (m_notation.NotationPrefix(row, col))
        End Get
        Set(ByVal Value As String)
            m_notation.NotationPrefix(row, col) = Value
        End Set
    End Property

    '////////////////////////////// trace properties \\\\\\\\\\\\\\\\\\\\\\\\\\\
    Public Property Trace() As PointF()
        Get
            ' The getter returns the trace's NewTrace data, or Nothing before any trace has been
            ' set.
            If Not m_trace Is Nothing Then
                Return m_trace.NewTrace
            End If
            Return Nothing
        End Get
        Set(ByVal Value As PointF())
            If m_trace Is Nothing Then
                ' The first assignment creates the trace, and only then do marker and gate
                ' settings start to take effect.
                m_trace = New Trace(Value)
                m_trace.MkrNotationColor = m_notationColor
            Else
                ' Later assignments feed new points into the existing trace object through
                ' CopyNewTraceData instead of replacing it.
                m_trace.CopyNewTraceData(Value)
                m_trace.MkrNotationColor = m_notationColor
            End If
        End Set
    End Property

    '////////////////////////////// gates properties \\\\\\\\\\\\\\\\\\\\\\\\\\\
    Public Sub AllGatesOff()
        If Not m_trace Is Nothing Then m_trace.AllGatesOff()
    End Sub

    Public Property ActiveGate() As Integer
        Get
            If m_trace Is Nothing Then
                ' With no trace, the getter reports gate 0.
                Return 0
            End If
            Return (m_trace.ActiveGate)
        End Get
        Set(ByVal Value As Integer)
            If Not m_trace Is Nothing Then m_trace.ActiveGate = Value
        End Set
    End Property

    Public Property GateState(ByVal idx As Integer) As Gates.GATE_STATES
        Get
            If Not m_trace Is Nothing Then
                Return (m_trace.GateState(idx))
            End If
            Return (Gates.GATE_STATES.GATE_OFF)
        End Get
        Set(ByVal Value As Gates.GATE_STATES)
            If Not m_trace Is Nothing Then m_trace.GateState(idx) = Value
        End Set
    End Property

    Public Property GateNotationSize(ByVal idx As Integer) As Gates.GATE_NOTATION_SIZE
        Get
            If Not m_trace Is Nothing Then
                Return (m_trace.GateNotationSize(idx))
            End If
            Return Gates.GATE_NOTATION_SIZE.DYNAMIC
        End Get
        Set(ByVal Value As Gates.GATE_NOTATION_SIZE)
            If Not m_trace Is Nothing Then m_trace.GateNotationSize(idx) = Value
        End Set
    End Property

    Public Property GateColor(ByVal idx As Integer) As Color
        Get
            If Not m_trace Is Nothing Then
                Return m_trace.GateColor(idx)
            End If
            Return New Color()
        End Get
        Set(ByVal Value As Color)
            If Not m_trace Is Nothing Then m_trace.GateColor(idx) = Value
        End Set
    End Property

    Public Property GateStyle(ByVal idx As Integer) As GateStyles
        Get
            If Not m_trace Is Nothing Then
                Return m_trace.GateStyle(idx)
            End If
            Return GateStyles.SOLID_LINE
        End Get
        Set(ByVal Value As GateStyles)
            If Not m_trace Is Nothing Then m_trace.GateStyle(idx) = Value
        End Set
    End Property

    ' functions to set and get the gate positions
    ' GatePosition(idx,side), idx = 1..N (number of gates) side= 1 for side A, 2 for side B
    Public Property SidePos(ByVal idx As Integer, ByVal side As GateSide) As Single
        Get
            If Not m_trace Is Nothing Then
                Return m_trace.SidePos(idx, side)
            End If
            Return 0
        End Get
        Set(ByVal Value As Single)
            If Not m_trace Is Nothing Then m_trace.SidePos(idx, side) = Value
        End Set
    End Property

    Public Property ActiveSidePos(ByVal idx As Integer) As Single
        Get
            If Not m_trace Is Nothing Then
                Return m_trace.ActiveSidePos(idx)
            End If
            Return 0
        End Get
        Set(ByVal Value As Single)
            If Not m_trace Is Nothing Then m_trace.ActiveSidePos(idx) = Value
        End Set
    End Property

    Public Property GatePosition(ByVal idx As Integer) As Single()
        Get
            If Not m_trace Is Nothing Then
                Return m_trace.GatePosition(idx)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As Single())
            If Not m_trace Is Nothing Then m_trace.GatePosition(idx) = Value
        End Set
    End Property

    Public Sub GateOn(ByVal idx As Integer, ByVal sides As Single())
        If Not m_trace Is Nothing Then m_trace.GateOn(idx, sides)
    End Sub

    Public Sub GateOff(ByVal idx As Integer)
        ' Switches the gate off by writing its state, rather than through a dedicated trace call.
        If Not m_trace Is Nothing Then m_trace.GateState(idx) = Gates.GATE_STATES.GATE_OFF
    End Sub

    Public Property GateNotationOn() As Boolean
        Get
            If Not m_trace Is Nothing Then Return m_trace.GateNotationOn
            Return False
        End Get
        Set(ByVal Value As Boolean)
            If Not m_trace Is Nothing Then m_trace.GateNotationOn = Value
        End Set
    End Property

    ''' <summary>
    ''' idx has no declared type, so it is an Object and passed late-bound to the trace.
    ''' </summary>
    Public Property ActiveSide(ByVal idx) As GateSide
        Get
            If Not m_trace Is Nothing Then
                Return (m_trace.GateActiveSide(idx))
            End If
            ' New GateSide is the zero value, NONE.
            Return (New GateSide)
        End Get
        Set(ByVal Value As GateSide)
            If Not m_trace Is Nothing Then m_trace.GateActiveSide(idx) = Value
        End Set
    End Property

#End Region

#Region " group functions "

    '#### CoordinateMapping ####
    Public Function Device2WorldCoordinates(ByVal pt As PointF) As PointF

        'create the matix for mapping from device to world
        Dim m As Matrix = DeviceScaling(ClientRectangle, m_grid, m_border)
        ' A one-element array is used because Matrix.TransformPoints works on arrays and
        ' overwrites them in place.
        Dim mapped(0) As PointF
        mapped(0).X = pt.X
        mapped(0).Y = pt.Y
        m.TransformPoints(mapped)
        m.Dispose()
        Return (mapped(0))
    End Function

    Public Function Device2WorldCoordinates(ByVal pt() As PointF) As PointF()

        'create the matix for mapping from device to world
        Dim m As Matrix = DeviceScaling(ClientRectangle, m_grid, m_border)
        ' Cloning keeps the caller's array unchanged, since TransformPoints rewrites the array it
        ' is given. PointF is a structure, so the clone holds independent copies.
        Dim mapped() As PointF = CType(pt.Clone(), PointF())
        m.TransformPoints(mapped)
        m.Dispose()
        Return (mapped)
    End Function

    Public Function World2DeviceCoordinates(ByVal pt As PointF) As PointF
        'create the matix for mapping from world to device
        Dim m As Matrix = WorldScaling(ClientRectangle, m_grid, m_border)
        Dim mapped(0) As PointF
        mapped(0).X = pt.X
        mapped(0).Y = pt.Y
        m.TransformPoints(mapped)
        m.Dispose()
        Return (mapped(0))
    End Function

    Public Function World2DeviceCoordinates(ByVal pt() As PointF) As PointF()

        'create the matix for mapping from world to device
        Dim m As Matrix = WorldScaling(ClientRectangle, m_grid, m_border)
        Dim mapped() As PointF = CType(pt.Clone(), PointF())
        m.TransformPoints(mapped)
        m.Dispose()
        Return (mapped)
    End Function

    '#### NotationMapping ####
    Public Sub SetNotationVisibility(ByVal row As Integer, ByVal col As Integer, ByVal visible As Boolean)
        ' These Set and Get pairs duplicate the indexed Notation properties above and reach the
        ' same notation data.
        m_notation.NotationVisibility(row, col) = visible
    End Sub

    Public Function GetNotationVisibility(ByVal row As Integer, ByVal col As Integer) As Boolean
        Return (m_notation.NotationVisibility(row, col))
    End Function

    Public Sub SetNotationText(ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        m_notation.Text(row, col) = text
    End Sub

    Public Function GetNotationText(ByVal row As Integer, ByVal col As Integer) As String
        Return (m_notation.Text(row, col))
    End Function

    Public Sub SetNotationSuffix(ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        m_notation.NotationSuffix(row, col) = text
    End Sub

    Public Function GetNotationSuffix(ByVal row As Integer, ByVal col As Integer) As String
        Return (m_notation.NotationSuffix(row, col))
    End Function

    '#### NotationMapping ####
    Public Sub SetNotationClickEnabled(ByVal row As Integer, ByVal col As Integer, ByVal enabled As Boolean)
        m_notation.NotationActive(row, col) = enabled
    End Sub

    Public Function GetNotationClickEnabled(ByVal row As Integer, ByVal col As Integer) As Boolean
        Return (m_notation.NotationActive(row, col))
    End Function

    Public Sub InactivateGate(ByVal idx)
        If Not (m_trace Is Nothing) Then m_trace.InactivateGate(idx)
    End Sub

    Public Sub ActivateGate(ByVal idx)
        If Not (m_trace Is Nothing) Then m_trace.ActivateGate(idx)
    End Sub

    Public Sub InactivateAllGates()
        If Not (m_trace Is Nothing) Then
            ' Visits every gate index from Gates.FIRST_GATE through Gates.LAST_GATE inclusive.
            For i As Integer = Gates.FIRST_GATE To Gates.LAST_GATE
                m_trace.InactivateGate(i)
            Next i
        End If
    End Sub

    ''''''''''' Response to mouse clicks ''''''''''''
    Private Sub GPCartGrid_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        ' PointOverActiveText fills row and col. Their starting value is 0, because they are
        ' declared without one.
        Dim row, col As Integer

        'create the matix for mapping from device to world
        Dim worldPt(0) As PointF
        worldPt(0).X = e.X
        worldPt(0).Y = e.Y
        ' map it to world
        Dim m As Matrix = DeviceScaling(ClientRectangle, m_grid, m_border)
        m.TransformPoints(worldPt)
        m.Dispose()
        ' Clickable text is tested first, in pixel coordinates, so a click on active text raises
        ' NotationClick even if the same point also lies inside the grid.
        If (Not m_notation.PointOverActiveText(New PointF(e.X, e.Y), row, col)) Then
            ' A click outside the grid that misses active text raises no event.
            If (m_grid.PointInGrid(worldPt(0))) Then
                Dim args As New GridEventArgs()
                args.MouseX = e.X
                args.MouseY = e.Y
                args.ScaledPt.X = worldPt(0).X
                args.ScaledPt.Y = worldPt(0).Y
                args.MouseBtns = e.Button
                RaiseEvent GridClick(Me, args)
            ElseIf row >= 0 And col >= 0 AndAlso Not m_notation.NotationVisibility(row, col) Then
                Exit Sub
            End If
        Else
            Dim args As New NotationEventArgs()
            args.Row = row
            args.Col = col
            ' ScaledRect gets only the world X and Y of the click point. Its size is left
            ' untouched.
            args.ScaledRect.X = worldPt(0).X
            args.ScaledRect.Y = worldPt(0).Y
            args.MouseX = e.X
            args.MouseY = e.Y
            args.MouseBtns = e.Button
            RaiseEvent NotationClick(Me, args)
        End If
    End Sub

    Private Sub GPCartGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' GridMouseDn is raised only when a trace exists and ActiveGate is zero or more. Without
        ' those, presses raise no event at all.
        If Not m_trace Is Nothing AndAlso m_trace.ActiveGate >= 0 Then
            ' it is possible to active click either of the side of the activated gate
            Dim worldPt(0) As PointF
            Dim m As Matrix
            worldPt(0).X = e.X
            worldPt(0).Y = e.Y

            ' map it the device coordinate to world coordinate
            m = DeviceScaling(ClientRectangle, m_grid, m_border)
            m.TransformPoints(worldPt)
            m.Dispose()

            ' set the active side of the trace
            m_trace.GateActiveSide(m_trace.ActiveGate) = m_trace.ClosestSide(m_trace.ActiveGate, worldPt(0).X)

            ' The active side was already set before this test, so a press outside the grid still
            ' moves the gate's active side; only the event is limited to the grid.
            If (m_grid.PointInGrid(worldPt(0))) Then
                Dim args As New GridEventArgs()
                args.MouseX = e.X
                args.MouseY = e.Y
                args.ScaledPt.X = worldPt(0).X
                args.ScaledPt.Y = worldPt(0).Y
                args.MouseBtns = e.Button
                RaiseEvent GridMouseDn(Me, args)
            End If
        End If
    End Sub

    Private Sub GPCartGrid_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Dim row, col As Integer
        'create the matix for mapping from device to world
        Dim worldPt(0) As PointF
        ' determine if the cursor is over anactive notation area
        ' and set a new curson if we are
        If (m_notation.PointOverActiveText(New PointF(e.X, e.Y), row, col) AndAlso _
            m_notation.NotationVisibility(row, col)) Then
            Cursor = m_ActiveAreaCursor
        Else
            Cursor = m_NormalCursor
        End If
        worldPt(0).X = e.X
        worldPt(0).Y = e.Y
        ' map it to world
        Dim m As Matrix = DeviceScaling(ClientRectangle, m_grid, m_border)
        m.TransformPoints(worldPt)
        m.Dispose()
        ' GridMouseMove fires only while the mapped world point is inside the grid boundary.
        If (m_grid.PointInGrid(worldPt(0))) Then
            Dim args As New GridEventArgs()
            args.MouseX = e.X
            args.MouseY = e.Y
            args.ScaledPt.X = worldPt(0).X
            args.ScaledPt.Y = worldPt(0).Y
            args.MouseBtns = e.Button
            RaiseEvent GridMouseMove(Me, args)
        End If
    End Sub

    Private Sub GPCartGrid_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        Dim worldPt(0) As PointF
        worldPt(0).X = e.X
        worldPt(0).Y = e.Y

        ' map it to world
        Dim m As Matrix = DeviceScaling(ClientRectangle, m_grid, m_border)
        m.TransformPoints(worldPt)
        m.Dispose()
        ' The release is mapped the same way as a press, but fires regardless of any trace or
        ' active gate.
        If (m_grid.PointInGrid(worldPt(0))) Then
            Dim args As New GridEventArgs()
            args.MouseX = e.X
            args.MouseY = e.Y
            args.ScaledPt.X = worldPt(0).X
            args.ScaledPt.Y = worldPt(0).Y
            args.MouseBtns = e.Button
            RaiseEvent GridMouseUp(Me, args)
        End If
    End Sub

    ''''''''' the main method for drawing on the device '''''''''''''
    Private Sub GPCartGrid_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The font, pen and brush are created before the size check, so each exit path has to
        ' dispose them.
        Dim g As Graphics = e.Graphics
        Dim gridFont As Font = New Font(GridFontName, GridFontSize, m_notation.FontStyle)
        Dim p As Pen = New Pen(m_grid.GridColor, -1)
        Dim br As Brush = New SolidBrush(m_notation.FontColor)
        Dim state As GraphicsState = g.Save()
        Try
            ' With a client area of 10 pixels or less in either direction, the control draws
            ' nothing and disposes the drawing objects.
            If (ClientRectangle.Height <= 10 Or ClientRectangle.Width <= 10) Then
                br.Dispose()
                p.Dispose()
                gridFont.Dispose()
                Exit Sub
            End If
            ' The notation is set up and painted with an identity transform, so its layout is in
            ' device pixels from ClientRectangle and the borders.
            g.ResetTransform()
            m_notation.SetUpNotation(g, ClientRectangle, m_border)
            m_notation.PaintNotation(g, gridFont, br)
            ' Setting the matrix copies it into the graphics object, which is why the matrix can
            ' be disposed straight away. From here the grid, trace and highlight are drawn in
            ' world units.
            Dim mWorld As Matrix = WorldScaling(ClientRectangle, m_grid, m_border)
            g.Transform = mWorld
            mWorld.Dispose()
            ' MakeHairline runs after the world transform is applied, adjusting the pen to the
            ' transform that the grid and trace lines are drawn with.
            MakeHairline(p, g)
            m_grid.DrawGrid(g, p)

            If Not m_trace Is Nothing Then
                ' The trace draws after the grid so it lies on top of the grid lines, and it
                ' receives the grid for its boundaries.
                m_trace.Paint(g, m_grid)
            End If

            If (m_highlightOn) Then
                ' draw the highlight rectangle
                Dim hlColor = Color.FromArgb(m_highLightOpacity * 255 / 100.0, m_highLightColor)
                Dim hlBrush As New SolidBrush(hlColor)
                ' Drawn last so the translucent fill tints the grid and trace beneath it. The
                ' rectangle is in world units under the current transform.
                g.FillRectangle(hlBrush, m_highLightRect)
                hlBrush.Dispose()
            End If
            ' Restores the graphics state saved before drawing, undoing the world transform.
            g.Restore(state)
            br.Dispose()
            p.Dispose()
            gridFont.Dispose()
        Catch appE As System.ApplicationException
        End Try
    End Sub

    ' Return the rectangle in device coordinates that encloses the grid
    Public Function GridDisplayCoordinates() As System.Drawing.Rectangle
        ' Maps the world boundary's left-top and right-bottom corners to pixels with the
        ' world-to-device matrix, then builds a Rectangle from them.
        Dim rect As New Rectangle
        Dim gridExtent(3) As Single
        Dim pts(1) As PointF
        Dim g As Graphics = CreateGraphics()
        ' The grid's boundary array replaces the local four-element array. Indexes 0 to 3 are
        ' left, top, right and bottom.
        gridExtent = m_grid.GridBoundary
        pts(0).X = gridExtent(0)
        pts(0).Y = gridExtent(1)
        pts(1).X = gridExtent(2)
        pts(1).Y = gridExtent(3)
        Dim mWorld As Matrix = WorldScaling(ClientRectangle, m_grid, m_border)
        g.Transform = mWorld
        mWorld.TransformPoints(pts)
        mWorld.Dispose()
        ' Rectangle holds integers, so the mapped Single values are rounded. A left corner mapped
        ' to 50.4 gives X = 50.
        rect.X = pts(0).X
        rect.Y = pts(0).Y
        ' Width and height are the differences of the mapped corners.
        rect.Width = pts(1).X - pts(0).X
        rect.Height = pts(1).Y - pts(0).Y
        g.Dispose()
        Return (rect)
    End Function

    Public ReadOnly Property GridDisplayCoordinatesPxl() As System.Drawing.Rectangle
        Get
            Return GridDisplayCoordinates()
        End Get
    End Property

    ' Highlighted rectangle overlays
    Public Sub HighlightedRectangle(ByVal IsVisible As Boolean, ByVal rect As RectangleF)
        ' Reuses the current opacity and color and changes only visibility and rectangle.
        HighlightedRectangle(IsVisible, m_highLightOpacity, m_highLightColor, rect)
    End Sub
    Public Sub SetHighlightedRectangle(ByVal IsVisible As Boolean, ByVal rect As RectangleF)
        HighlightedRectangle(IsVisible, rect)
    End Sub
    ''' <summary>
    ''' Takes a rectangle in device pixels and maps both corners to world units with the
    ''' device-to-world matrix. It stores the result for Paint, but does not repaint.
    ''' </summary>
    Public Sub HighlightedRectangle(ByVal IsVisible As Boolean, ByVal Opacity As Integer, _
                                    ByVal color As Color, ByVal rect As RectangleF)
        Dim corners(1) As PointF, mDevice As Matrix
        mDevice = DeviceScaling(ClientRectangle, m_grid, m_border)
        m_highlightOn = IsVisible
        m_highLightOpacity = Opacity
        m_highLightColor = color
        corners(0).X = rect.X
        corners(0).Y = rect.Y
        corners(1).X = rect.X + rect.Width
        corners(1).Y = rect.Y + rect.Height
        mDevice.TransformPoints(corners)
        mDevice.Dispose()
        ' The Y origin comes from the second corner, and the height is the first corner's Y minus
        ' the second's. This gives a positive height when the mapping reverses the vertical
        ' direction, as when world Y grows upward.
        m_highLightRect.X = corners(0).X
        m_highLightRect.Y = corners(1).Y
        m_highLightRect.Width = corners(1).X - corners(0).X
        m_highLightRect.Height = corners(0).Y - corners(1).Y
    End Sub

    ' Highlighted scaled rectangle overlays
    Public Sub HighlightedScaledRect(ByVal IsVisible As Boolean, ByVal rect As RectangleF)
        HighlightedScaledRect(IsVisible, m_highLightOpacity, m_highLightColor, rect)
    End Sub
    ''' <summary>
    ''' Takes the rectangle already in world units and stores it unchanged. Like the pixel version,
    ''' it does not repaint.
    ''' </summary>
    Public Sub HighlightedScaledRect(ByVal IsVisible As Boolean, ByVal Opacity As Integer, _
                                     ByVal color As Color, ByVal rect As RectangleF)
        m_highlightOn = IsVisible
        m_highLightOpacity = Opacity
        m_highLightColor = color
        m_highLightRect = rect
    End Sub

    ' set the highlight color
    Public Property HighlightColor() As Color
        Get
            Return (m_highLightColor)
        End Get
        Set(ByVal Value As Color)
            ' The highlight setters only store values. The change appears on the next paint.
            m_highLightColor = Value
        End Set
    End Property
    Public Property HighlightOpacity() As Integer
        Get
            Return (m_highLightOpacity)
        End Get
        Set(ByVal Value As Integer)
            m_highLightOpacity = Value
        End Set
    End Property
    ''' <summary>
    ''' The rectangle is returned in world units, whichever method set it.
    ''' </summary>
    Public Function HighlightedRect() As RectangleF
        Return (m_highLightRect)
    End Function
    Public Function HighlightedRectTmAmp() As RectangleF
        Return HighlightedRect()
    End Function

    ' turn the highlight on and off
    Public Sub HighLightOff()
        ' These switches only set the flag Paint tests. Nothing is repainted here.
        m_highlightOn = False
    End Sub
    Public Sub HighLightOn()
        m_highlightOn = True
    End Sub
    Public Function HighlightIsOn() As Boolean
        Return (m_highlightOn)
    End Function

    ' Updated peak search functions

    ' Returns the next peak
    Public Function IndexOfNextPk(ByVal startIdx As Long) As Long
        ' These peak functions call the trace without a Nothing check, so Trace must be assigned
        ' before any of them is used.
        Return (m_trace.NextPeak(startIdx))
    End Function
    ' returns the array of indexes (trace point) of all peaks in the trace 
    Public Function IndexOfAllPeaks() As Long()
        Return (m_trace.IndexOfPeaks())
    End Function
    ' Find all the peaks in the Trace, with newest pk[0] to oldest pk[n-1]
    Public Function AllPeaks() As PointF()
        Return (m_trace.GetPeaks())
    End Function
    Public Function AllPeaksThreshold(ByVal threshold As Single) As PointF()
        Return (m_trace.GetPeaksUsingThreshold(threshold))
    End Function
    ' Find all the peaks in the Trace, with smallest pk[0] to largest pk[n-1]
    Public Function AllPeaksAscending() As PointF()
        Return (m_trace.GetAscendingPeaks())
    End Function
    Public Function AllPeaksAscendingThreshold(ByVal threshold As Single) As PointF()
        Return (m_trace.GetAscendingPeaksThreshold(threshold))
    End Function
    ' Find all the peaks in the Trace, smallest time to largest time
    Public Function AllPeakTimeSort() As PointF()
        Return (m_trace.GetPeaksTime())
    End Function
    Public Function AllPeakTimeSortThreshold(ByVal threshold As Single) As PointF()
        Return (m_trace.GetPeaksTimeThreshold(threshold))
    End Function

    ' Find all the peaks in the Trace, largest time to smallest time
    Public Function AllPeakTimeInverseSort() As PointF()
        ' Takes the time-ordered peaks from the trace and reverses the returned array in place,
        ' giving largest time first.
        Dim pks() As PointF = m_trace.GetPeaksTime()
        Array.Reverse(pks)
        Return (pks)
    End Function
    Public Function AllPeakTimeInverseSortThreshold(ByVal threshold As Single) As PointF()
        ' Same reversal applied to the peaks that pass the threshold.
        Dim pks() As PointF = m_trace.GetPeaksTimeThreshold(threshold)
        Array.Reverse(pks)
        Return (pks)
    End Function

    ' Return true if the marker is visible during a scroll operation
    Public Function MarkerIsVisible(ByVal idx As Integer) As Boolean
        ' Passes the grid so the trace can compare the marker against the current grid boundary.
        ' Requires Trace to have been set.
        Return m_trace.MarkerIsVisible(idx, m_grid)
    End Function

    ' Return true if the gate is visible during a scroll operation
    Public Function GateIsVisible(ByVal idx As Integer) As Boolean
        ' Passes the grid so the trace can compare the gate against the current grid boundary.
        ' Like the marker version, it requires Trace to have been set.
        Return m_trace.GateIsVisible(idx, m_grid)
    End Function

#End Region

End Class
