Namespace Global.CDF

    ''' <summary>
    ''' Plots a power distribution: X is power in dBm from MinPower to MaxPower, Y is probability.
    ''' CUMMULATIVE draws Y from 0 to 1 (CDF or CCDF); PDF draws Y from 0 to the highest bin.
    ''' </summary>
    Public Class CDFDisplay
        Inherits System.Windows.Forms.Control

        Public Enum DISPLAY_MODE
            CUMMULATIVE = 0
            PDF = 1
        End Enum

        Private Const DIVISIONS As Integer = 10

        Private m_traceColor As Color = Color.LimeGreen
        Private m_gridColor As Color = Color.DarkGray
        Private m_fontColor As Color = Color.White
        Private m_gridBackground As Color = Color.Black
        Private m_displayMode As DISPLAY_MODE = DISPLAY_MODE.CUMMULATIVE
        Private m_minPower As Single = -40
        Private m_maxPower As Single = 20
        Private m_trace() As PointF

        Public Sub New()
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or _
                        ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Me.BackColor = Color.Black
            Me.ForeColor = Color.White
        End Sub

        Public Property TraceColor() As Color
            Get
                Return m_traceColor
            End Get
            Set(ByVal value As Color)
                m_traceColor = value
                Invalidate()
            End Set
        End Property

        Public Property GridColor() As Color
            Get
                Return m_gridColor
            End Get
            Set(ByVal value As Color)
                m_gridColor = value
                Invalidate()
            End Set
        End Property

        Public Property FontColor() As Color
            Get
                Return m_fontColor
            End Get
            Set(ByVal value As Color)
                m_fontColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Colour of the plot area inside the axes; BackColor fills the rest.
        ''' </summary>
        Public Property GridBackground() As Color
            Get
                Return m_gridBackground
            End Get
            Set(ByVal value As Color)
                m_gridBackground = value
                Invalidate()
            End Set
        End Property

        Public Property DisplayMode() As DISPLAY_MODE
            Get
                Return m_displayMode
            End Get
            Set(ByVal value As DISPLAY_MODE)
                m_displayMode = value
                Invalidate()
            End Set
        End Property

        Public Property MinPower() As Single
            Get
                Return m_minPower
            End Get
            Set(ByVal value As Single)
                m_minPower = value
                Invalidate()
            End Set
        End Property

        Public Property MaxPower() As Single
            Get
                Return m_maxPower
            End Get
            Set(ByVal value As Single)
                m_maxPower = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The curve, X in dBm and Y in probability. Nothing draws the grid alone.
        ''' </summary>
        Public Property Trace() As PointF()
            Get
                Return m_trace
            End Get
            Set(ByVal value As PointF())
                m_trace = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim lblSize As SizeF = g.MeasureString("-000.0", Me.Font)
            Dim plot As Rectangle
            Dim yMax As Single = 1.0!
            Dim i As Integer

            g.Clear(Me.BackColor)
            plot = New Rectangle(CInt(lblSize.Width) + 6, CInt(lblSize.Height), _
                                 Me.ClientSize.Width - CInt(lblSize.Width) - 18, _
                                 Me.ClientSize.Height - 3 * CInt(lblSize.Height))
            If plot.Width < 10 Or plot.Height < 10 Then Exit Sub

            ' PDF bins are fractions well below 1, so the Y axis runs up to the highest bin.
            If m_displayMode = DISPLAY_MODE.PDF And m_trace IsNot Nothing Then
                yMax = 0
                For Each p As PointF In m_trace
                    If p.Y > yMax Then yMax = p.Y
                Next
                If yMax <= 0 Then yMax = 1.0!
            End If

            Using bkBrush As New SolidBrush(m_gridBackground), gridPen As New Pen(m_gridColor), _
                  fontBrush As New SolidBrush(m_fontColor)
                g.FillRectangle(bkBrush, plot)
                gridPen.DashStyle = Drawing2D.DashStyle.Dot
                For i = 0 To DIVISIONS
                    Dim x As Single = plot.Left + CSng(i * plot.Width / DIVISIONS)
                    Dim y As Single = plot.Bottom - CSng(i * plot.Height / DIVISIONS)
                    g.DrawLine(gridPen, x, plot.Top, x, plot.Bottom)
                    g.DrawLine(gridPen, plot.Left, y, plot.Right, y)

                    Dim xTxt As String = (m_minPower + i * (m_maxPower - m_minPower) / DIVISIONS).ToString("0.0")
                    Dim yTxt As String = (i * yMax / DIVISIONS).ToString(IIf(yMax < 0.1, "0.000", "0.00"))
                    Dim xSz As SizeF = g.MeasureString(xTxt, Me.Font)
                    Dim ySz As SizeF = g.MeasureString(yTxt, Me.Font)
                    g.DrawString(xTxt, Me.Font, fontBrush, x - xSz.Width / 2, plot.Bottom + 2)
                    g.DrawString(yTxt, Me.Font, fontBrush, plot.Left - ySz.Width - 2, y - ySz.Height / 2)
                Next
                gridPen.DashStyle = Drawing2D.DashStyle.Solid
                g.DrawRectangle(gridPen, plot)
                Dim unit As String = "dBm"
                Dim uSz As SizeF = g.MeasureString(unit, Me.Font)
                g.DrawString(unit, Me.Font, fontBrush, plot.Left + (plot.Width - uSz.Width) / 2, plot.Bottom + 2 + lblSize.Height)
            End Using

            If m_trace Is Nothing OrElse m_trace.Length < 2 OrElse m_maxPower <= m_minPower Then Exit Sub
            Dim pxl(m_trace.Length - 1) As PointF
            For i = 0 To m_trace.Length - 1
                pxl(i).X = plot.Left + CSng((m_trace(i).X - m_minPower) / (m_maxPower - m_minPower) * plot.Width)
                pxl(i).Y = plot.Bottom - CSng(m_trace(i).Y / yMax * plot.Height)
            Next
            Using trPen As New Pen(m_traceColor)
                g.SetClip(plot)
                g.DrawLines(trPen, pxl)
                g.ResetClip()
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' Builds distribution curves from power samples. tr is filled in place: its points get X
    ''' evenly from minPwr to maxPwr (dBm) and Y the probability. data holds the samples in Y (dBm).
    ''' scale returns the highest Y.
    ''' </summary>
    Public Class TraceCreator

        ''' <summary>
        ''' The finite sample values, sorted.
        ''' </summary>
        Private Shared Function SortedSamples(ByVal data() As PointF) As Single()
            Dim s As New List(Of Single)
            If data IsNot Nothing Then
                For Each p As PointF In data
                    If Not Single.IsNaN(p.Y) And Not Single.IsInfinity(p.Y) Then s.Add(p.Y)
                Next
            End If
            s.Sort()
            Return s.ToArray()
        End Function

        Private Shared Function XAt(ByVal tr() As PointF, ByVal k As Integer, ByVal minPwr As Single, ByVal maxPwr As Single) As Single
            If tr.Length < 2 Then Return minPwr
            Return minPwr + CSng(k * CDbl(maxPwr - minPwr) / (tr.Length - 1))
        End Function

        ''' <summary>
        ''' Y = fraction of the samples at or below X (rises from 0 to 1).
        ''' </summary>
        Public Shared Sub CDF(ByVal tr() As PointF, ByVal data() As PointF, ByVal minPwr As Single, _
                              ByVal maxPwr As Single, ByRef scale As Single)
            FillCDF(tr, SortedSamples(data), minPwr, maxPwr)
            scale = 1.0!
        End Sub

        ''' <summary>
        ''' The CDF of the sorted samples s into tr; Y is 0 throughout when there are none.
        ''' </summary>
        Private Shared Sub FillCDF(ByVal tr() As PointF, ByVal s() As Single, ByVal minPwr As Single, ByVal maxPwr As Single)
            Dim n As Integer = 0

            For k As Integer = 0 To tr.Length - 1
                tr(k).X = XAt(tr, k, minPwr, maxPwr)
                Do While n < s.Length AndAlso s(n) <= tr(k).X
                    n += 1
                Loop
                tr(k).Y = CSng(IIf(s.Length = 0, 0.0!, n / s.Length))
            Next
        End Sub

        ''' <summary>
        ''' Y = fraction of the samples above X (1 - CDF).
        ''' </summary>
        Public Shared Sub CCDF(ByVal tr() As PointF, ByVal data() As PointF, ByVal minPwr As Single, _
                               ByVal maxPwr As Single, ByRef scale As Single)
            Dim s() As Single = SortedSamples(data)

            FillCDF(tr, s, minPwr, maxPwr)
            scale = 1.0!
            If s.Length = 0 Then Exit Sub
            For k As Integer = 0 To tr.Length - 1
                tr(k).Y = 1.0! - tr(k).Y
            Next
        End Sub

        ''' <summary>
        ''' Y = fraction of all samples in the res-dB bin (bins start at minPwr) that holds X, so a
        ''' histogram of the samples between minPwr and maxPwr whose bins sum to 1.
        ''' </summary>
        Public Shared Sub PDF(ByVal tr() As PointF, ByVal data() As PointF, ByVal minPwr As Single, _
                              ByVal maxPwr As Single, ByVal res As Single, ByRef scale As Single)
            Dim s() As Single = SortedSamples(data)
            Dim bins() As Integer
            Dim nBins As Integer
            Dim b As Integer

            If res <= 0 Then res = 0.5!
            nBins = Math.Max(1, CInt(Math.Ceiling((maxPwr - minPwr) / res)))
            ReDim bins(nBins - 1)
            For Each v As Single In s
                If v >= minPwr And v <= maxPwr Then
                    b = Math.Min(nBins - 1, CInt(Math.Floor((v - minPwr) / res)))
                    bins(b) += 1
                End If
            Next
            scale = 0
            For k As Integer = 0 To tr.Length - 1
                tr(k).X = XAt(tr, k, minPwr, maxPwr)
                b = Math.Min(nBins - 1, Math.Max(0, CInt(Math.Floor((tr(k).X - minPwr) / res))))
                tr(k).Y = CSng(IIf(s.Length = 0, 0.0!, bins(b) / s.Length))
                If tr(k).Y > scale Then scale = tr(k).Y
            Next
        End Sub

    End Class

End Namespace
