''' <summary>
''' A rubber band box dragged over a control: SetRef fixes one corner, each DrawNewBox moves the
''' opposite corner, erasing the previous box by repainting the control under it and drawing
''' the new one. LastRectangle is the last box drawn, in the control's client pixels.
''' </summary>
Public Class CRubberBoundingRect

    Private m_refPoint As Point
    Private m_refSet As Boolean = False
    Private m_lastRect As Rectangle = Rectangle.Empty
    Private m_ctl As Control

    ''' <summary>
    ''' Starts a drag at pixel (x, y) of the control.
    ''' </summary>
    Public Sub SetRef(ByVal x As Integer, ByVal y As Integer)
        m_refPoint = New Point(x, y)
        m_refSet = True
    End Sub

    ''' <summary>
    ''' True from SetRef until Reset.
    ''' </summary>
    Public ReadOnly Property RefSet() As Boolean
        Get
            Return m_refSet
        End Get
    End Property

    Public ReadOnly Property LastRectangle() As Rectangle
        Get
            Return m_lastRect
        End Get
    End Property

    ''' <summary>
    ''' Draws the box from the reference point to (x, y) on ctl, after erasing the previous box.
    ''' </summary>
    Public Sub DrawNewBox(ByVal ctl As Control, ByVal x As Integer, ByVal y As Integer)
        EraseBox()
        m_ctl = ctl
        m_lastRect = Rectangle.FromLTRB(Math.Min(m_refPoint.X, x), Math.Min(m_refPoint.Y, y), _
                                        Math.Max(m_refPoint.X, x), Math.Max(m_refPoint.Y, y))
        Using g As Graphics = ctl.CreateGraphics(), _
              p As New Pen(Color.FromArgb(255 - ctl.BackColor.R, 255 - ctl.BackColor.G, 255 - ctl.BackColor.B))
            p.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawRectangle(p, m_lastRect)
        End Using
    End Sub

    ''' <summary>
    ''' Ends the drag: erases the box and clears RefSet and LastRectangle.
    ''' </summary>
    Public Sub Reset()
        EraseBox()
        m_refSet = False
        m_lastRect = Rectangle.Empty
        m_ctl = Nothing
    End Sub

    ''' <summary>
    ''' Repaints the control under the last box.
    ''' </summary>
    Private Sub EraseBox()
        If m_ctl Is Nothing OrElse m_ctl.IsDisposed Then Exit Sub
        m_ctl.Invalidate(Rectangle.Inflate(m_lastRect, 2, 2))
        m_ctl.Update()
    End Sub

End Class
