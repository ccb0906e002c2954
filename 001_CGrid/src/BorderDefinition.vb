''' <summary>
''' Holds four side border widths, each a Single from 0 to 0.25 inclusive, plus a second set of
''' dynamic borders and a flag that enables them. Every write path, whether a property setter,
''' SetBorders, SetDynamicBorders or a constructor, builds or receives a four-element array and
''' passes it to one of two private validators. A validator copies the array only if it has four
''' elements and all values are in range. Otherwise it drops the input silently and the previous
''' values stay. The shared properties return new arrays filled with the limits.
''' </summary>
Public Class BorderDefinition
#Region "VARIABLES"
    ' DEFAULT VALUES
    Private Const DEFAULT_BORDER As Single = 0
    Public Const MAX_BORDER As Single = 0.25
    Public Const MIN_BORDER As Single = 0

    ''' <summary>
    ''' Both arrays have four elements, indexed by the Gbl.SIDES values.
    ''' </summary>
    Private m_Borders(3) As Single
    Private m_DynamicBorders(3) As Single

    Private m_DynamicBordersEnabled As Boolean = False
#End Region

#Region "FUNCTIONS"
    ''' <summary>
    ''' The bounds are inclusive, so 0.25 passes and 0.26 fails.
    ''' </summary>
    Private Function VALID_BORDER(ByVal val As Single) As Boolean
        Return ((val >= MIN_BORDER) And (val <= MAX_BORDER))
    End Function
    ''' <summary>
    ''' All four values are checked before any is copied, so a rejected call never leaves a partial
    ''' update. For example, {0.1, 0.3, 0, 0} returns False and m_Borders is unchanged.
    ''' </summary>
    Private Function SET_BORDER_ARRAY(ByVal value() As Single) As Boolean
        If (value.GetUpperBound(0) = 3) Then
            Dim eachBorder As Integer
            For eachBorder = Gbl.SIDES.FIRST_SIDE To Gbl.SIDES.LAST_SIDE
                If (VALID_BORDER(value(eachBorder)) = False) Then
                    Return False
                End If
            Next

            m_Borders(0) = value(0)
            m_Borders(1) = value(1)
            m_Borders(2) = value(2)
            m_Borders(3) = value(3)

            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Applies the same rules as SET_BORDER_ARRAY but writes the dynamic set; DynamicBordersEnabled
    ''' is not consulted here.
    ''' </summary>
    Private Function SET_DYNAMIC_BORDER_ARRAY(ByVal value() As Single) As Boolean
        If (value.GetUpperBound(0) = 3) Then
            Dim eachBorder As Integer
            For eachBorder = Gbl.SIDES.FIRST_SIDE To Gbl.SIDES.LAST_SIDE
                If (VALID_BORDER(value(eachBorder)) = False) Then
                    Return False
                End If
            Next

            m_DynamicBorders(0) = value(0)
            m_DynamicBorders(1) = value(1)
            m_DynamicBorders(2) = value(2)
            m_DynamicBorders(3) = value(3)

            Return True
        End If
        Return False
    End Function
#End Region

#Region "PROPERTIES"
    ''' <summary>
    ''' The getter returns the stored array itself, not a copy, so a caller's element writes change
    ''' the borders directly and skip validation.
    ''' </summary>
    Public Property Borders() As Single()
        Get
            Return m_Borders
        End Get
        Set(ByVal Value As Single())
            ' The Boolean result is discarded, so an invalid assignment is ignored without any
            ' error.
            SET_BORDER_ARRAY(Value)
        End Set
    End Property
    Public Property DynamicBorders() As Single()
        Get
            Return m_DynamicBorders
        End Get
        Set(ByVal Value As Single())
            SET_DYNAMIC_BORDER_ARRAY(Value)
        End Set
    End Property
    Public Property DynamicBordersEnabled() As Boolean
        Get
            Return m_DynamicBordersEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_DynamicBordersEnabled = Value
        End Set
    End Property
    Public Shared ReadOnly Property MaximumBorders() As Single()
        Get
            ' A new array is built on each call, so callers can modify the result without
            ' affecting the constants.
            Dim newBorders(3) As Single
            newBorders(0) = MAX_BORDER
            newBorders(1) = MAX_BORDER
            newBorders(2) = MAX_BORDER
            newBorders(3) = MAX_BORDER
            Return newBorders
        End Get
    End Property
    Public Shared ReadOnly Property MinimumBorders() As Single()
        Get
            Dim newBorders(3) As Single

            newBorders(0) = MIN_BORDER
            newBorders(1) = MIN_BORDER
            newBorders(2) = MIN_BORDER
            newBorders(3) = MIN_BORDER
            Return newBorders
        End Get
    End Property
#End Region

#Region "FUNCTIONS"
    ''' <summary>
    ''' Arguments are placed by Gbl.SIDES index. One out-of-range value rejects all four.
    ''' </summary>
    Public Sub SetBorders(ByVal left As Single, ByVal top As Single, ByVal right As Single, ByVal bottom As Single)
        Dim newBorders(3) As Single

        newBorders(Gbl.SIDES.LEFT) = left
        newBorders(Gbl.SIDES.TOP) = top
        newBorders(Gbl.SIDES.RIGHT) = right
        newBorders(Gbl.SIDES.BOTTOM) = bottom

        SET_BORDER_ARRAY(newBorders)
    End Sub
    Public Sub SetDynamicBorders(ByVal left As Single, ByVal top As Single, ByVal right As Single, ByVal bottom As Single)
        Dim newBorders(3) As Single

        newBorders(Gbl.SIDES.LEFT) = left
        newBorders(Gbl.SIDES.TOP) = top
        newBorders(Gbl.SIDES.RIGHT) = right
        newBorders(Gbl.SIDES.BOTTOM) = bottom

        SET_DYNAMIC_BORDER_ARRAY(newBorders)
    End Sub
#End Region

#Region "CONSTRUCTORS"
    ''' <summary>
    ''' Only m_Borders is set explicitly; m_DynamicBorders keeps the Single default of zero.
    ''' </summary>
    Public Sub New()
        Dim eachBorder As Integer
        For eachBorder = Gbl.SIDES.FIRST_SIDE To Gbl.SIDES.LAST_SIDE
            m_Borders(eachBorder) = DEFAULT_BORDER
        Next
    End Sub
    Public Sub New(ByVal value() As Single)
        ' If the array is rejected, the borders stay at the field default of zero.
        SET_BORDER_ARRAY(value)
    End Sub
    Public Sub New(ByVal left As Single, ByVal top As Single, ByVal right As Single, ByVal bottom As Single)
        Dim newBorders(3) As Single

        newBorders(Gbl.SIDES.LEFT) = left
        newBorders(Gbl.SIDES.TOP) = top
        newBorders(Gbl.SIDES.RIGHT) = right
        newBorders(Gbl.SIDES.BOTTOM) = bottom

        SET_BORDER_ARRAY(newBorders)
    End Sub
#End Region
End Class
