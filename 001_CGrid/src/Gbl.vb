''' <summary>
''' Gathers shared helpers for the grid drawing code: label font settings, a side enumeration that
''' indexes boundary and border arrays, an inclusive range test, a rectangle normalizer, a pen
''' hairline adjustment and four PointF comparers. WorldScaling builds the matrix that places the
''' grid inside the drawing area, leaving border margins given as fractions of the area.
''' DeviceScaling inverts that matrix to map device points back to grid coordinates.
''' </summary>
Module Gbl

    ' CONSTANTS
    Public GridFontName As String = "Arial"
    ''' <summary>
    ''' PaintGate builds gate label fonts from the larger of this size and 6.
    ''' </summary>
    Public GridFontSize As Single = 10
    Public Const DUMMY_TEXT As String = " "

    ''' <summary>
    ''' LEFT, TOP, RIGHT and BOTTOM index the GridBoundary and DynamicBorders arrays. FIRST_SIDE and
    ''' LAST_SIDE repeat the first and last index, and NUMBER_OF_SIDES is the count.
    ''' </summary>
    Public Enum SIDES
        FIRST_SIDE = 0
        LEFT = 0
        TOP = 1
        RIGHT = 2
        BOTTOM = 3
        LAST_SIDE = 3
        NUMBER_OF_SIDES = 4
    End Enum

    ''' <summary>
    ''' Inclusive at both ends and independent of argument order, so Between(5, 10, 0) is True.
    ''' </summary>
    Public Function Between(ByVal testVal As Single, ByVal val1 As Single, ByVal val2 As Single) As Boolean
        If val1 <= val2 Then
            Return (testVal >= val1 And testVal <= val2)
        Else
            Return (testVal >= val2 And testVal <= val1)
        End If
    End Function

    ''' <summary>
    ''' Returns a rectangle with the same area but non-negative width and height. X = 10 with Width
    ''' = -4 has Right = 6, so the result has X = 6 and Width = 4.
    ''' </summary>
    Public Function FixRectangle(ByVal rectIn As System.Drawing.RectangleF) As System.Drawing.RectangleF
        Dim rctOut As New System.Drawing.RectangleF

        If rectIn.Right < rectIn.Left Then
            rctOut.X = rectIn.Right
        Else
            rctOut.X = rectIn.X
        End If
        If rectIn.Bottom < rectIn.Top Then
            rctOut.Y = rectIn.Bottom
        Else
            rctOut.Y = rectIn.Y
        End If
        rctOut.Width = Math.Abs(rectIn.Width)
        rctOut.Height = Math.Abs(rectIn.Height)
        Return rctOut
    End Function

    ' The pens of width -1 are meant one device pixel wide whatever the world scaling; a pen
    ' transform that undoes the scaling keeps them so where the graphics library widens them.
    Public Sub MakeHairline(ByVal p As System.Drawing.Pen, ByVal g As System.Drawing.Graphics)
        ' Elements 0 and 3 are the x and y scale of the Graphics transform. The pen is scaled by
        ' their reciprocals, ignoring sign, so a world scale of 50 by -20 gives a pen scale of
        ' 0.02 by 0.05. The step is skipped when either scale is zero, avoiding a division by
        ' zero.
        Dim t As System.Drawing.Drawing2D.Matrix = g.Transform
        Dim el() As Single = t.Elements
        t.Dispose()
        p.Width = 1
        p.ResetTransform()
        If el(0) <> 0 And el(3) <> 0 Then p.ScaleTransform(1 / Math.Abs(el(0)), 1 / Math.Abs(el(3)))
    End Sub

    ' function transforms the grid from world coordinates to device coordinates ie. maps the grid
    ' coordinates to the form/user coordinates so that the grid is centered on the form and
    ' includes a border which scales with the form
    Public Function WorldScaling(ByVal drawingRect As System.Drawing.RectangleF, ByVal grdDef As CGrid.GridDefinition, ByVal bdrDef As CGrid.BorderDefinition) As System.Drawing.Drawing2D.Matrix
        ' the 2x2 local matrix and the 2 offsets x and y, which make up a 3x3 local matrix worldMatrix
        Dim worldMatrix As New System.Drawing.Drawing2D.Matrix
        Dim scaleX, scaleY As Single
        Dim offsetX, offsetY As Single

        scaleX = 0.0
        scaleY = 0.0
        offsetX = 0.0
        offsetY = 0.0

        ' set the scale parameters in worldMatrix
        scaleX = drawingRect.Width * (1 - bdrDef.DynamicBorders(Gbl.SIDES.LEFT) - bdrDef.DynamicBorders(Gbl.SIDES.RIGHT)) / (grdDef.GridBoundary(Gbl.SIDES.RIGHT) - grdDef.GridBoundary(Gbl.SIDES.LEFT))
        scaleY = drawingRect.Height * (1 - bdrDef.DynamicBorders(Gbl.SIDES.TOP) - bdrDef.DynamicBorders(Gbl.SIDES.BOTTOM)) / (grdDef.GridBoundary(Gbl.SIDES.BOTTOM) - grdDef.GridBoundary(Gbl.SIDES.TOP))
        worldMatrix.Scale(scaleX, scaleY, Drawing2D.MatrixOrder.Append)

        ' calculate and set the translation offsets
        offsetX = drawingRect.Width * bdrDef.DynamicBorders(Gbl.SIDES.LEFT) + (-scaleX) * grdDef.GridBoundary(Gbl.SIDES.LEFT)
        offsetY = drawingRect.Height * bdrDef.DynamicBorders(Gbl.SIDES.TOP) + (-scaleY) * grdDef.GridBoundary(Gbl.SIDES.TOP)
        worldMatrix.Translate(offsetX, offsetY, Drawing2D.MatrixOrder.Append)
        Return worldMatrix
    End Function

    Public Function DeviceScaling(ByVal drawingRect As System.Drawing.RectangleF, ByVal grdDef As CGrid.GridDefinition, ByVal bdrDef As CGrid.BorderDefinition) As System.Drawing.Drawing2D.Matrix
        Dim scalmtrx As System.Drawing.Drawing2D.Matrix
        scalmtrx = WorldScaling(drawingRect, grdDef, bdrDef)
        ' Invert changes the matrix in place, so the returned matrix maps device coordinates back
        ' to grid coordinates.
        scalmtrx.Invert()
        Return scalmtrx
    End Function

    ''' <summary>
    ''' Each comparer unboxes both arguments to PointF, so it accepts only PointF values, and it
    ''' returns 0 for equal coordinates. This one orders by ascending Y.
    ''' </summary>
    Public Class AscendingY : Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim p1, p2 As System.Drawing.PointF
            p1 = CType(x, System.Drawing.PointF)
            p2 = CType(y, System.Drawing.PointF)
            If p1.Y < p2.Y Then
                Return -1
            ElseIf p1.Y > p2.Y Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class

    ''' <summary>
    ''' Orders by descending Y, the reverse of AscendingY.
    ''' </summary>
    Public Class DescendingY : Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim p1, p2 As System.Drawing.PointF
            p1 = CType(x, System.Drawing.PointF)
            p2 = CType(y, System.Drawing.PointF)
            If p1.Y > p2.Y Then
                Return -1
            ElseIf p1.Y < p2.Y Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class

    ''' <summary>
    ''' Orders by ascending X.
    ''' </summary>
    Public Class AscendingX : Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim p1, p2 As System.Drawing.PointF
            p1 = CType(x, System.Drawing.PointF)
            p2 = CType(y, System.Drawing.PointF)
            If p1.X < p2.X Then
                Return -1
            ElseIf p1.X > p2.X Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class

    ''' <summary>
    ''' Orders by descending X.
    ''' </summary>
    Public Class DescendingX : Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim p1, p2 As System.Drawing.PointF
            p1 = CType(x, System.Drawing.PointF)
            p2 = CType(y, System.Drawing.PointF)
            If p1.X > p2.X Then
                Return -1
            ElseIf p1.X < p2.X Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class

End Module
