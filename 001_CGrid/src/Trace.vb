Imports System.Drawing

''' <summary>
''' Class that describes the data for each trace.
''' </summary>
''' <remarks></remarks>
Public Class Trace

   Const DEFAULT_PK_EXCURSION_CRIT As Double = 3.0               ' default critical peak excursion that identifies a peak 

   ''' <summary>
   ''' True only after CloneTrace accepted an array of at least two points. CopyNewTraceData never
   ''' changes it.
   ''' </summary>
   Private m_validTrace As Boolean = False

   ''' <summary>
   ''' Starts empty rather than Nothing, so Length returns 0 before any data arrives.
   ''' </summary>
   Private m_trace As PointF() = New PointF() {}

   ''' <summary>
   ''' Floored copy of m_trace, rebuilt by each IndexOfPeaksThreshold call. It stays empty until
   ''' then, so NextPeakThreshold returns -1 before the first call.
   ''' </summary>
   Private m_thresholdTrace As PointF() = New PointF() {}

   Private m_traceColor As Color = Color.LimeGreen

   Private m_mkrs As Markers = New Markers

   Private m_gates As Gates = New Gates

   ''' <summary>
   ''' This is the minimum rise and fall in Y units that both peak searches need before they count a
   ''' peak.
   ''' </summary>
   Private m_pkExcursionCrit As Double = DEFAULT_PK_EXCURSION_CRIT

   Public Function MarkerIsVisible(ByVal idx As Integer, ByVal grid As GridDefinition) As Boolean
      Return m_mkrs.IsVisible(idx, grid)
   End Function

   Public Function GateIsVisible(ByVal idx As Integer, ByVal grid As GridDefinition) As Boolean
      Return m_gates.IsVisible(idx, grid)
   End Function

   ''' <summary>
   ''' Marker indexes 0 to 9 are the same range that Paint and CopyNewTraceData walk. Keep the loops
   ''' in step.
   ''' </summary>
   Public Sub AllMarkersOff()
      Dim i As Integer
      For i = Markers.FIRST_MKR To Markers.LAST_MKR
         m_mkrs.MkrState(i) = Markers.MkrStates.OFF
      Next
   End Sub

   ''' <summary>
   ''' Set/Get the integer index of the currently active marker
   ''' in the array of markers for this trace.
   ''' </summary>
   ''' <value>The active marker index.</value>
   ''' <returns>The active marker index.</returns>
   ''' <remarks>
   ''' ACTIVE MARKER
   ''' The marker property will allow the user to reference  
   ''' markers normally 
   '''   myMyTrace.MKR(index).State 
   '''   myMyTrace.MKR(index).Size 
   '''   myMyTrace.MKR(index).Style 
   '''   myMyTrace.MKR(index).Color 
   '''   myMyTrace.MKR(Marker.BEGINX).X = PointF(someX, someY) 
   '''   myMyTrace.MKR(Marker.BEGINX).Pos = PointF(someX, someY)
   '''   myMyTrace.MKR(BEGINX).RelPos = newLoc 
   '''   ctlGrid.inst.activeMKR = (Marker.ENDX) 
   '''   myMyTrace.mkr.DltaAbsPos = newDelta 
   ''' </remarks>
   Public Property ActiveMkr() As Integer
      Get
         ActiveMkr = m_mkrs.ActiveMarker
      End Get
      Set(ByVal Value As Integer)
         m_mkrs.ActiveMarker = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/get the state of the marker based upon its index into the array of markers.
   ''' </summary>
   ''' <param name="idx"></param>
   ''' <value>The requested marker state.</value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Default Public Property MkrState(ByVal idx As Integer) As Markers.MkrStates
      Get
         MkrState = m_mkrs.MkrState(idx)
      End Get
      Set(ByVal Value As Markers.MkrStates)
         m_mkrs.MkrState(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/get the specified marker's size
   ''' </summary>
   ''' <param name="idx">Actual index constant or index from an enumeration.</param>
   ''' <value>The requested size.</value>
   ''' <returns>The current marker's size.</returns>
   ''' <remarks></remarks>
   Public Property MkrSize(ByVal idx As Integer) As Markers.MkrSizes
      Get
         MkrSize = m_mkrs.MkrSize(idx)
      End Get
      Set(ByVal Value As Markers.MkrSizes)
         m_mkrs.MkrSize(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/get the specified marker's style
   ''' </summary>
   ''' <param name="idx">Actual index constant or index from an enumeration.</param>
   ''' <value>The requested style.</value>
   ''' <returns>The current marker's style.</returns>
   ''' <remarks></remarks>
   Public Property MkrStyle(ByVal idx As Integer) As GPCartGrid.MkrStyles
      Get
         MkrStyle = m_mkrs.MkrStyle(idx)
      End Get
      Set(ByVal Value As GPCartGrid.MkrStyles)
         m_mkrs.MkrStyle(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/get the specified marker's color
   ''' </summary>
   ''' <param name="idx">Actual index constant or index from an enumeration.</param>
   ''' <value>The requested color</value>
   ''' <returns>The current marker's color</returns>
   ''' <remarks></remarks>
   Public Property MkrColor(ByVal idx As Integer) As Drawing.Color
      Get
         MkrColor = m_mkrs.MkrColor(idx)
      End Get
      Set(ByVal Value As Drawing.Color)
         m_mkrs.MkrColor(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/get the specified marker's position value
   ''' </summary>
   ''' <param name="idx">Actual index constant or index from an enumeration.</param>
   ''' <value>New marker position coordinate.</value>
   ''' <returns>Current marker coordinate.</returns>
   ''' <remarks></remarks>
   Public Property MkrPos(ByVal idx As Integer) As PointF
      Get
         MkrPos = m_mkrs.MkrPos(idx)
      End Get
      Set(ByVal Value As Drawing.PointF)
         m_mkrs.MkrPos(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Scans forward from startIdx for one peak: Y must first rise by at least m_pkExcursionCrit
   ''' above the lowest point seen so far, then fall by at least that much below the highest point
   ''' since. It returns the index of that highest point, or -1. With crit 3 and Y values 0, 1, 5,
   ''' 6, 2, 2 from index 0, it returns 3.
   ''' </summary>
   Public Function NextPeak(ByVal startIdx As Long) As Long
      Dim Maxima As Boolean = False
      Dim Minima As Boolean = False
      Dim Done As Boolean = False
      Dim max As Long = startIdx
      Dim min As Long = startIdx
      Dim upperBound As Long = m_trace.GetUpperBound(0)
      Dim i As Long = -1

      i = startIdx
      min = startIdx
      Do
         i += 1
         ' The point at the upper bound is never compared, so it can neither start nor end a peak.
         ' An empty or one-point trace ends here at once and returns -1.
         If i >= upperBound Then
            Done = True
         ElseIf (m_trace(i).Y - m_trace(min).Y) >= m_pkExcursionCrit Then
            max = i
            Maxima = True
         ElseIf m_trace(i).Y < m_trace(min).Y Then
            min = i
         End If
      Loop While Not Maxima And Not Done

      ' The second phase follows the rise, moving max to each higher point, until a point drops
      ' crit below it.
      If Not Done And Maxima Then
         min = i
         Do
            i += 1
            If i >= upperBound Then
               Done = True
            ElseIf (m_trace(max).Y - m_trace(i).Y) >= m_pkExcursionCrit Then
               Minima = True
            ElseIf m_trace(i).Y > m_trace(max).Y Then
               max = i
            End If
         Loop While Not Minima And Not Done
      End If

      ' A rise that has no later fall of crit before the end, such as a trace still climbing,
      ' gives -1. That ends the caller's scan.
      If Maxima And Minima Then Return max
      Return -1
   End Function

   Public Function IndexOfPeaks() As Long()
      ' The trace length is an upper bound on the number of peaks. The array is trimmed below.
      Dim peaksIdx As Long() = New Long(m_trace.Length - 1) {}
      Dim count As Long = -1
      Dim startIdx As Long = 0
      Dim i As Long

      For i = 0 To peaksIdx.GetUpperBound(0)
         ' Each hit lies past its start index, so feeding it back continues after the last peak.
         ' The loop bound caps the number of calls at the trace length.
         startIdx = NextPeak(startIdx)
         If startIdx = -1 Then Exit For
         count += 1
         peaksIdx(count) = startIdx
      Next

      ' count stays -1 when no peak is found, and the caller then gets an empty array, not
      ' Nothing.
      If count >= 0 Then
         ReDim Preserve peaksIdx(count)
      Else
         peaksIdx = New Long() {}
      End If
      Return peaksIdx
   End Function

   ''' <summary>
   ''' Same search as NextPeak, but on the floored copy left by the last IndexOfPeaksThreshold call.
   ''' </summary>
   Public Function NextPeakThreshold(ByVal startIdx As Long) As Long
      Dim Maxima As Boolean = False
      Dim Minima As Boolean = False
      Dim Done As Boolean = False
      Dim max As Long = startIdx
      Dim min As Long = startIdx
      Dim upperBound As Long = m_thresholdTrace.GetUpperBound(0)
      Dim i As Long = -1

      i = startIdx
      min = startIdx
      Do
         i += 1
         If i >= upperBound Then
            Done = True
         ElseIf (m_thresholdTrace(i).Y - m_thresholdTrace(min).Y) >= m_pkExcursionCrit Then
            max = i
            Maxima = True
         ElseIf m_thresholdTrace(i).Y < m_thresholdTrace(min).Y Then
            min = i
         End If
      Loop While Not Maxima And Not Done

      If Not Done And Maxima Then
         min = i
         Do
            i += 1
            If i >= upperBound Then
               Done = True
            ElseIf (m_thresholdTrace(max).Y - m_thresholdTrace(i).Y) >= m_pkExcursionCrit Then
               Minima = True
            ElseIf m_thresholdTrace(i).Y > m_thresholdTrace(max).Y Then
               max = i
            End If
         Loop While Not Minima And Not Done
      End If

      If Maxima And Minima Then Return max
      Return -1
   End Function


   ''' <summary>
   ''' Finds peaks while treating every Y below threshold as threshold. The running minimum cannot
   ''' drop under the floor, so with threshold -40 and crit 3 a peak must reach at least -37.
   ''' </summary>
   Public Function IndexOfPeaksThreshold(ByVal threshold As Single) As Long()
      Dim peaksIdx As Long() = New Long(m_trace.Length - 1) {}
      Dim count As Long = -1
      Dim startIdx As Long = 0
      Dim i As Long
      ' Same length and order as m_trace, so the returned indexes address m_trace directly.
      m_thresholdTrace = New PointF(UBound(m_trace)) {}
      Array.Copy(m_trace, m_thresholdTrace, m_trace.Length)
      For i = LBound(m_thresholdTrace) To UBound(m_thresholdTrace)
         m_thresholdTrace(i).Y = Math.Max(threshold, m_thresholdTrace(i).Y)
      Next

      For i = 0 To peaksIdx.GetUpperBound(0)
         startIdx = NextPeakThreshold(startIdx)
         If startIdx = -1 Then Exit For
         count += 1
         peaksIdx(count) = startIdx
      Next

      If count >= 0 Then
         ReDim Preserve peaksIdx(count)
      Else
         peaksIdx = New Long() {}
      End If
      Return peaksIdx
   End Function



   ''' <summary>
   ''' Returns the first index of the largest Y; ties keep the earlier point. Index 0 is read
   ''' unconditionally, so the trace must hold at least one point.
   ''' </summary>
   Public Function IndexOfTraceMaximum() As Long
      Dim i As Long
      Dim max As Long = 0
      Dim maxPt As PointF = m_trace(max)
      For i = LBound(m_trace) + 1 To UBound(m_trace)
         If maxPt.Y < m_trace(i).Y Then
            maxPt = m_trace(i)
            max = i
         End If
      Next
      Return max
   End Function

   ''' <summary>
   ''' Returns the first index of the smallest Y. It also needs at least one point.
   ''' </summary>
   Public Function IndexOfTraceMinimum() As Long
      Dim i As Long
      Dim min As Long = 0
      Dim minPt As PointF = m_trace(min)
      For i = LBound(m_trace) + 1 To UBound(m_trace)
         If minPt.Y > m_trace(i).Y Then
            minPt = m_trace(i)
            min = i
         End If
      Next
      Return min
   End Function

   ''' <summary>
   ''' Returns peaks in index order. With no peak found, the else branch returns only the highest
   ''' point of the whole trace.
   ''' </summary>
   Public Function GetPeaksTime() As PointF()
      Dim i As Long
      Dim peaksIdx As Long() = IndexOfPeaks()
      If UBound(peaksIdx) >= 0 Then
         Dim peaks As PointF() = New PointF(UBound(peaksIdx)) {}
         For i = LBound(peaks) To UBound(peaks)
            peaks(i) = m_trace(peaksIdx(i))
         Next
         Return peaks
      Else
         Dim peaks As PointF() = New PointF(0) {}
         peaks(0) = m_trace(IndexOfTraceMaximum())
         Return peaks

      End If
   End Function


   Public Function GetPeaksTimeThreshold(ByVal threshold As Single) As PointF()
      Dim i As Long
      Dim peaksIdx As Long() = IndexOfPeaksThreshold(threshold)

      If UBound(peaksIdx) >= 0 Then
         Dim peaks As PointF() = New PointF(UBound(peaksIdx)) {}
         For i = LBound(peaks) To UBound(peaks)
            ' Points are read from m_trace, so each Y is the real value, not the floored one.
            peaks(i) = m_trace(peaksIdx(i))
         Next
         Return peaks
      Else
         Dim peaks As PointF() = New PointF(0) {}
         peaks(0) = m_trace(IndexOfTraceMaximum())
         Return peaks
      End If
   End Function

   Public Function GetPeaksUsingThreshold(ByVal threshold As Single) As PointF()
      Dim i As Long
      Dim peaksIdx As Long() = IndexOfPeaksThreshold(threshold)

      If UBound(peaksIdx) >= 0 Then
         Dim peaks As PointF() = New PointF(UBound(peaksIdx)) {}
         For i = LBound(peaks) To UBound(peaks)
            peaks(i) = m_trace(peaksIdx(i))
         Next
         ' The order comes from the Gbl.DescendingY comparer. GetPeaksTimeThreshold returns the
         ' same points in index order.
         Array.Sort(peaks, New Gbl.DescendingY)
         Return peaks
      Else
         Dim peaks As PointF() = New PointF(0) {}
         peaks(0) = m_trace(IndexOfTraceMaximum())
         Return peaks
      End If
   End Function

   Public Function GetPeaks() As PointF()
      Dim i As Long
      Dim peaksIdx As Long() = IndexOfPeaks()
      If UBound(peaksIdx) >= 0 Then
         Dim peaks As PointF() = New PointF(UBound(peaksIdx)) {}
         For i = LBound(peaks) To UBound(peaks)
            peaks(i) = m_trace(peaksIdx(i))
         Next
         Array.Sort(peaks, New Gbl.DescendingY)
         Return peaks
      Else
         Dim peaks As PointF() = New PointF(0) {}
         peaks(0) = m_trace(IndexOfTraceMaximum())
         Return peaks
      End If
   End Function

   ''' <summary>
   ''' The fallback here returns the lowest point of the trace, not the highest as in GetPeaks.
   ''' </summary>
   Public Function GetAscendingPeaks() As PointF()
      Dim i As Long
      Dim peaksIdx As Long() = IndexOfPeaks()
      If UBound(peaksIdx) >= 0 Then
         Dim peaks As PointF() = New PointF(UBound(peaksIdx)) {}
         For i = LBound(peaks) To UBound(peaks)
            peaks(i) = m_trace(peaksIdx(i))
         Next
         Array.Sort(peaks, New Gbl.AscendingY)
         Return peaks
      Else
         Dim peaks As PointF() = New PointF(0) {}
         peaks(0) = m_trace(IndexOfTraceMinimum())
         Return peaks
      End If
   End Function

   Public Function GetAscendingPeaksThreshold(ByVal threshold As Single) As PointF()
      Dim i As Long
      Dim peaksIdx As Long() = IndexOfPeaksThreshold(threshold)

      If UBound(peaksIdx) >= 0 Then
         Dim peaks As PointF() = New PointF(UBound(peaksIdx)) {}
         For i = LBound(peaks) To UBound(peaks)
            peaks(i) = m_trace(peaksIdx(i))
         Next
         Array.Sort(peaks, New Gbl.AscendingY)

         Return peaks
      Else
         Dim peaks As PointF() = New PointF(0) {}
         peaks(0) = m_trace(IndexOfTraceMinimum())
         Return peaks
      End If
   End Function
   
   ''' <summary>
   ''' Turn on marker and set its position.
   ''' </summary>
   ''' <param name="idx"></param>
   ''' <param name="pt"></param>
   ''' <remarks></remarks>
   Public Sub MkrOn(ByVal idx As Integer, ByVal pt As PointF)
      m_mkrs.MkrState(idx) = Markers.MkrStates.NORMAL
      m_mkrs.MkrPos(idx) = pt
   End Sub

   ''' <summary>
   ''' Turn marker off.
   ''' </summary>
   ''' <param name="idx"></param>
   ''' <remarks></remarks>
   Public Sub MkrOff(ByVal idx As Integer)
      m_mkrs.MkrState(idx) = Markers.MkrStates.OFF
   End Sub

   ''' <summary>
   ''' Get/Set the position of the delta marker relative to the left edge of the grid.
   ''' </summary>
   ''' <value>The new relative delta marker position.</value>
   ''' <returns>The PointF value that most closely represents this pos.</returns>
   ''' <remarks></remarks>
   Public Property DltaMkrRelPos(ByVal idx As Integer) As PointF
      Get
         DltaMkrRelPos = m_mkrs.DeltaRelPos(idx)
      End Get
      Set(ByVal Value As PointF)
         m_mkrs.DeltaRelPos(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Get/Set the coordinate of the delta marker in absolute (screen) distances.  
   ''' (i.e. if user specifies it, the marker will be placed exactly at this coordinate.  
   ''' However, if the delta marker moves relative to the left grid edge, this position will change, too 
   '''   NOTE: Used to scroll delta markers.
   ''' Delta Markers should appear at correct relative position after Y-zoom 
   ''' </summary>
   ''' <value>The new absolute delta marker position.</value>
   ''' <returns>The PointF value that most closely represents this pos.</returns>
   ''' <remarks></remarks>
   Public Property DltaMkrAbsPos(ByVal idx As Integer) As PointF
      Get
         DltaMkrAbsPos = m_mkrs.DeltaAbsPos(idx)
      End Get
      Set(ByVal Value As PointF)
         m_mkrs.DeltaAbsPos(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/Get the color of the current marker lines and labels for this trace.
   ''' </summary>
   ''' <value>The new notation color.</value>
   ''' <returns>The current marker and gate notation color.</returns>
   ''' <remarks></remarks>
   Public Property MkrNotationColor() As Color
      Get
         MkrNotationColor = m_mkrs.MkrNotationColor
      End Get
      Set(ByVal Value As Color)
         ' One setter drives both the marker and the gate notation color. The getter reads only
         ' the marker side.
         m_mkrs.MkrNotationColor = Value
         m_gates.GateNotationColor = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/get whether marker labels and lines are painted.
   ''' </summary>
   ''' <value>True/False to turn marker notation on.</value>
   ''' <returns>True/False based upon current state.</returns>
   ''' <remarks></remarks>
   Public Property MkrNotationOn As Boolean
      Get
         MkrNotationOn = m_mkrs.MkrNotationOn
      End Get
      Set(ByVal Value As Boolean)
         m_mkrs.MkrNotationOn = Value
      End Set
   End Property

   ''' <summary>
   ''' Gate indexes 0 to 4 are the range that Paint and CopyNewTraceData also walk.
   ''' </summary>
   Public Sub AllGatesOff()
      Dim i As Integer
      For i = Gates.FIRST_GATE To Gates.LAST_GATE
         m_gates.GateState(i) = Gates.GATE_STATES.GATE_OFF
      Next
   End Sub


   ''' <summary>
   ''' Set/Get the probe tip active gate. 
   ''' Tie the Active Gate to the GRID's ACTIVE Gate!
   ''' </summary>
   ''' <value>The new active gate.</value>
   ''' <returns>The value of the active gate.</returns>
   ''' <remarks></remarks>
   Public Property ActiveGate() As Integer
      Get
         ActiveGate = m_gates.ActiveGate
      End Get
      Set(ByVal Value As Integer)
         m_gates.ActiveGate = Value
      End Set
   End Property

   Public Function ClosestSide(ByVal idx As Integer, ByVal val As Single) As GPCartGrid.GateSide
      ClosestSide = m_gates.ClosestSide(idx, val)
   End Function

   ''' <summary>
   ''' Set/Get the state of the gate
   ''' </summary>
   ''' <param name="idx">Index into the array of gates.</param>
   ''' <value>The new state.</value>
   ''' <returns>The current state.</returns>
   ''' <remarks></remarks>
   Public Property GateState(ByVal idx As Integer) As Gates.GATE_STATES
      Get
         GateState = m_gates.GateState(idx)
      End Get
      Set(ByVal Value As Gates.GATE_STATES)
         m_gates.GateState(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/Get the specified gate's notation size 
   ''' </summary>
   ''' <param name="idx"></param>
   ''' <value>The new notation size for the specified gate.</value>
   ''' <returns>The notation size for the specified gate.</returns>
   ''' <remarks></remarks>
   Public Property GateNotationSize(ByVal idx As Integer) As Gates.GATE_NOTATION_SIZE
      Get
         GateNotationSize = m_gates.GateNotationSize(idx)
      End Get
      Set(ByVal Value As Gates.GATE_NOTATION_SIZE)
         m_gates.GateNotationSize(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/Get the color of the current gate lines and labels for this trace.
   ''' </summary>
   ''' <value>The new notation color.</value>
   ''' <returns>The current gate notation color.</returns>
   ''' <remarks></remarks>
   Public Property GateColor(ByVal idx As Integer) As Drawing.Color
      Get
         GateColor = m_gates.GateColor(idx)
      End Get
      Set(ByVal Value As Drawing.Color)
         m_gates.GateColor(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/Get the gate style for the specified gate.
   ''' </summary>
   ''' <param name="idx">The index of the gate within the array of gates.</param>
   ''' <value>The new style to set this gate with.</value>
   ''' <returns>The current style for this gate.</returns>
   ''' <remarks></remarks>
   Public Property GateStyle(ByVal idx As Integer) As GPCartGrid.GateStyles
      Get
         GateStyle = m_gates.GateStyle(idx)
      End Get
      Set(ByVal Value As GPCartGrid.GateStyles)
         m_gates.GateStyle(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/get the position of the side of the gate specified by the index.
   ''' </summary>
   ''' <param name="idx">Index into the array of gates.</param>
   ''' <param name="side">The specific side of the gate.</param>
   ''' <value>The new Y direction setting.</value>
   ''' <returns>The current Y direction setting.</returns>
   ''' <remarks></remarks>
   Public Property SidePos(ByVal idx As Integer, ByVal side As GPCartGrid.GateSide) As Single
      Get
         SidePos = m_gates.SidePos(idx, side)
      End Get
      Set(ByVal Value As Single)
         m_gates.SidePos(idx, side) = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/retrieve the current active side of the active gate
   ''' </summary>
   ''' <value>The requested active gate.</value>
   ''' <returns>The index of the current active gate.</returns>
   ''' <remarks>
   ''' ACTIVE GATE
   ''' What used to be a gate property is now a Trace property:
   ''' Now the gate will be used like the marker:
   '''   myTrace.GAT(IDX).Size
   '''   myTrace.GAT(IDX).Left = PointF(someX, someY)
   '''   myTrace.GAT(IDX).Left.Pos = PointF(someX, someY)
   '''   myTrace.GAT(LEFT).X = newLoc
   '''   ctlGrid.Grid.activeGate = LEFT
   ''' </remarks>
   Public Property GateActiveSide(ByVal idx As Integer) As GPCartGrid.GateSide
      Get
         GateActiveSide = m_gates.ActiveSide(idx)
      End Get
      Set(ByVal Value As GPCartGrid.GateSide)
         m_gates.ActiveSide(idx) = Value
      End Set
   End Property

   Public Property ActiveSidePos(ByVal idx As Integer) As Single
      Get
         ActiveSidePos = m_gates.ActiveSidePos(idx)
      End Get
      Set(ByVal Value As Single)
         m_gates.ActiveSidePos(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/get specified gate's active position.
   ''' </summary>
   ''' <param name="idx">The index of the gate.</param>
   ''' <value>The new gate position.</value>
   ''' <returns>The current Gate position at index given.</returns>
   ''' <remarks></remarks>
   Public Property GatePosition(ByVal idx As Integer) As Single()
      Get
         GatePosition = m_gates.GatePosition(idx)
      End Get
      Set(ByVal Value As Single())
         m_gates.GatePosition(idx) = Value
      End Set
   End Property

   ''' <summary>
   ''' Turn specified gate on and set its position
   ''' </summary>
   ''' <param name="idx">The gate to turn on.</param>
   ''' <param name="sides">The current gate position.</param>
   ''' <remarks></remarks>
   Public Sub GateOn(ByVal idx As Integer, ByVal sides() As Single)
      ' sides holds the two side positions at index 0 and 1. CopyNewTraceData reads both for every
      ' gate.
      m_gates.GateState(idx) = Gates.GATE_STATES.GATE_ON
      m_gates.GatePosition(idx) = sides
   End Sub

   Public Sub GateOff(ByVal idx As Integer)
      m_gates.GateState(idx) = Gates.GATE_STATES.GATE_OFF
   End Sub

   ''' <summary>
   ''' Set/get the current status of showing the gate notation
   ''' </summary>
   ''' <value>Set to True to show gate notaion.</value>
   ''' <returns>True/False - Displaying gate notation?</returns>
   ''' <remarks></remarks>
   Public Property GateNotationOn() As Boolean
      Get
         GateNotationOn = m_gates.GateNotationOn
      End Get
      Set(ByVal Value As Boolean)
         m_gates.GateNotationOn = Value
      End Set
   End Property

   ''' <summary>
   ''' Set/get this trace's color.  The color is used when painting
   ''' the actual array of points stored with this object.
   ''' </summary>
   ''' <value>The new trace color.</value>
   ''' <returns>The current trace color.</returns>
   ''' <remarks></remarks>
   Public Property TraceColor() As Color
      Get
         TraceColor = m_traceColor
      End Get
      Set(ByVal Value As Color)
         m_traceColor = Value
      End Set
   End Property

   Private Sub CloneTrace(ByVal tr() As PointF)
      m_validTrace = False
      Try
         ' Accepts only a non-Nothing array of at least two points. Anything else keeps the
         ' previous m_trace but marks it invalid.
         If Not (tr Is Nothing) AndAlso tr.GetUpperBound(0) > 0 Then
            ' Cloning a PointF array copies the structures, so later changes to tr do not reach
            ' m_trace.
            m_trace = CType(tr.Clone, PointF())
            m_validTrace = True
         End If
      Catch exc As Exception
         m_validTrace = False
      End Try
   End Sub

   ''' <summary>
   ''' Returns -1 only if m_trace is Nothing. The initial empty array gives 0.
   ''' </summary>
   Public Function Length() As Integer
      If Not (m_trace Is Nothing) Then
         Length = m_trace.Length
      Else
         Length = -1
      End If
   End Function

   ''' <summary>
   ''' An index at or past Length gives an empty PointF at 0,0 instead of an exception.
   ''' </summary>
   Public Function Pt(ByVal idx) As PointF
      If Not (m_trace Is Nothing) Then
         If idx < m_trace.Length Then
            Pt = m_trace(idx)
         Else
            Pt = New PointF
         End If
      Else
         Pt = New PointF
      End If
   End Function

   Public Function ValidTrace() As Boolean
      ValidTrace = m_validTrace
   End Function

   Public Sub Paint(ByVal g As Graphics, ByVal grid As GridDefinition)
      Dim p As New Drawing.Pen(m_traceColor, -1)
      MakeHairline(p, g)
      If (Length() > 0) Then
         Try
            If m_trace Is Nothing Then Exit Sub
            Dim i, j As Integer
            Dim r As New RectangleF
            Dim minX, maxX, minY, maxY As Single
            grid.GetGridBoundary(minX, minY, maxX, maxY)
            r.X = minX
            r.Y = minY
            r.Width = maxX - minX
            r.Height = maxY - minY
            ' Painting is clipped to the grid boundary rectangle.
            g.SetClip(r)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            ' These replacements are written back into m_trace, so later peak searches, NewTrace
            ' and markers see them. A Y of 30 becomes -80, not 23.
            For i = m_trace.GetLowerBound(0) To m_trace.GetUpperBound(0)
               ' NaN fails every comparison, so without this test it would pass both range checks
               ' below unchanged.
               If Double.IsNaN(m_trace(i).Y) Then
                  m_trace(i).Y = -80
               ElseIf Double.IsInfinity(m_trace(i).Y) Then
                  m_trace(i).Y = -80
               ElseIf m_trace(i).Y > 23.0 Then
                  m_trace(i).Y = -80
               End If
               If (m_trace(i).Y < -80) Then m_trace(i).Y = -80
            Next i

            g.DrawLines(p, m_trace)

            ' PAINT THE MARKERS
            For i = Markers.FIRST_MKR To Markers.LAST_MKR
               ' A marker within the trace's first and last X snaps to the nearest sample after the
               ' cleanup above, so it takes the replaced Y values; a delta marker's delta position
               ' does the same. Outside them a marker keeps its place, out of view.
               If (m_mkrs.MkrState(i) <> Markers.MkrStates.OFF) And WithinX(m_mkrs.MkrPos(i).X) Then _
                  m_mkrs.MkrPos(i) = m_trace(Markers.IndexOfClosestX(m_mkrs.MkrPos(i).X, Me))
               If (m_mkrs.MkrState(i) = Markers.MkrStates.DELTA) And WithinX(m_mkrs.DeltaAbsPos(i).X) Then _
                  m_mkrs.DeltaAbsPos(i) = m_trace(Markers.IndexOfClosestX(m_mkrs.DeltaAbsPos(i).X, Me))

               ' Visibility is tested after snapping, on the new position.
               If (m_mkrs.IsVisible(i, grid)) Then
                  m_mkrs.PaintMkr(i, Me, g, grid)
               End If
            Next i

            ' PAINT THE GATES
            For j = Gates.FIRST_GATE To Gates.LAST_GATE
               If (m_gates.IsVisible(j, grid)) Then
                  m_gates.PaintGate(j, Me, g, grid)
               End If
            Next j
            p.Dispose()
         Catch exc As Exception
            If Not p Is Nothing Then p.Dispose()
         End Try
      Else
         p.Dispose()
      End If
   End Sub

   ''' <summary>
   ''' Returns the points whose X lies within the grid's X bounds, with Y clamped to its Y bounds.
   ''' It returns Nothing when the trace is invalid or no point is in range. The two scans take the
   ''' first X at or past the left bound and the last X at or before the right one.
   ''' </summary>
   Public Function GridBoundTrace(ByVal grid As GridDefinition) As PointF()
      If m_validTrace Then
         Dim i, j, k As Integer
         Dim bbx1, bbx2, bby1, bby2 As Single
         Dim start As Integer = -1
         Dim [end] As Integer = -1

         ' GridBoundary(0) and (2) bound X; (1) and (3) bound Y.
         bbx1 = grid.GridBoundary(0)
         bbx2 = grid.GridBoundary(2)
         bby1 = grid.GridBoundary(1)
         bby2 = grid.GridBoundary(3)
         For i = 0 To m_trace.GetUpperBound(0)
            If m_trace(i).X >= bbx1 Then
               start = i
               Exit For
            End If
         Next
         If start >= 0 Then
            For j = m_trace.GetUpperBound(0) To start Step -1
               If m_trace(j).X <= bbx2 Then
                  [end] = j
                  Exit For
               End If
            Next
         Else
            Return Nothing
         End If

         If start >= 0 And [end] >= 0 And [end] >= start Then
            Dim t(0 To (([end] - start))) As PointF
            j = 0
            For k = start To [end]
               t(j).X = m_trace(k).X
               ' A Y at or below bby2 becomes bby2, and one at or above bby1 becomes bby1. The
               ' bby2 test is applied first.
               t(j).Y = IIf(m_trace(k).Y <= bby2, bby2, IIf(m_trace(k).Y >= bby1, bby1, m_trace(k).Y))
               j += 1
            Next k
            Return t
         Else
            Return Nothing
         End If
      Else
         Return Nothing
      End If
   End Function

   ''' <summary>
   ''' Only NORMAL markers report a position. OFF and DELTA markers give 0,0.
   ''' </summary>
   Public Function MarkerPos(ByVal idx As Integer) As PointF
      If m_mkrs.MkrState(idx) = Markers.MkrStates.NORMAL Then
         Return m_mkrs.MkrPos(idx)
      End If
      Return New PointF
   End Function

   Public Sub CopyNewTraceData(ByVal pts() As PointF)
      Dim idx As Integer = -1
      Dim i As Integer
      Dim gatePos As Single()

      ' An empty array is ignored and the previous data stays.
      If pts.Length = 0 Then Exit Sub
      ' The buffer is reused when the lengths match, so the copy is in place.
      If (m_trace.Length <> pts.Length) Then _
         ReDim m_trace(pts.GetUpperBound(0))
      ' Copy before snapping, because IndexOfClosestX searches Me, which must already hold the new
      ' points.
      Array.Copy(pts, m_trace, pts.Length)

      ' LOCATE AND RESET THE NEW LOCATION OF ANY ON MARKERS
      For i = Markers.FIRST_MKR To Markers.LAST_MKR
         If (m_mkrs.MkrState(i) = Markers.MkrStates.NORMAL) Then
            ' Only markers strictly inside the first and last X of the new data move. A marker at
            ' or beyond either end keeps its old point.
            If (m_mkrs.MkrPos(i).X > pts(0).X And m_mkrs.MkrPos(i).X < pts(pts.GetUpperBound(0)).X) Then
               'Find the closest data point to the mkr's pos and set the marker to that position
               idx = Markers.IndexOfClosestX(m_mkrs.MkrPos(i).X, Me)
               m_mkrs.MkrPos(i) = m_trace(idx)
            End If
         ElseIf (m_mkrs.MkrState(i) = Markers.MkrStates.DELTA) Then
            ' The main and the delta position are each tested and snapped on their own.
            If (m_mkrs.MkrPos(i).X > pts(0).X And m_mkrs.MkrPos(i).X < pts(pts.GetUpperBound(0)).X) Then
               'Find the closest data point to the mkr's pos and set the marker to that position
               idx = Markers.IndexOfClosestX(m_mkrs.MkrPos(i).X, Me)
               m_mkrs.MkrPos(i) = m_trace(idx)
            End If
            If (m_mkrs.DeltaAbsPos(i).X > pts(0).X And m_mkrs.DeltaAbsPos(i).X < pts(pts.GetUpperBound(0)).X) Then
               'Find the closest data point to the delta marker's Absolute pos and
               'set the delta marker's next new position
               idx = Markers.IndexOfClosestX(m_mkrs.DeltaAbsPos(i).X, Me)
               m_mkrs.DeltaAbsPos(i) = m_trace(idx)
            End If
         End If
      Next i

      ' LOCATE AND RESET THE NEW LOCATION OF ANY ON GATES
      For i = Gates.FIRST_GATE To Gates.LAST_GATE
         ' Only a gate that is on is snapped. Each side within the new data's X range moves to the
         ' X of its nearest data point; a side outside it keeps its place.
         If (m_gates.GateState(i) = Gates.GATE_STATES.OFF) Then Continue For
         gatePos = m_gates.GatePosition(i)
         For side As Integer = 0 To 1
            If WithinX(gatePos(side)) Then _
               gatePos(side) = m_trace(Gates.IndexOfClosestX(gatePos(side), Me)).X
         Next side
         m_gates.GatePosition(i) = gatePos
      Next i
   End Sub

   ''' <summary>
   ''' True when x lies within the trace's first and last X.
   ''' </summary>
   Private Function WithinX(ByVal x As Single) As Boolean
      Return x >= m_trace(0).X And x <= m_trace(m_trace.GetUpperBound(0)).X
   End Function

   Public Sub InactivateGate(ByVal idx As Integer)
      m_gates.InactivateGate(idx)
   End Sub

   Public Sub ActivateGate(ByVal idx As Integer)
      m_gates.ActivateGate(idx)
   End Sub

   ''' <summary>
   ''' The getter hands out a copy, so callers cannot change the stored points. The setter follows
   ''' CloneTrace's two-point rule.
   ''' </summary>
   Public Property NewTrace() As PointF()
      Get
         If Not (m_trace Is Nothing) Then
            NewTrace = CType(m_trace.Clone, PointF())
         Else
            NewTrace = Nothing
         End If
      End Get
      Set(ByVal Value As PointF())
         CloneTrace(Value)
      End Set
   End Property

   ''' <summary>
   ''' Fewer than two points leave the initial empty trace, marked invalid.
   ''' </summary>
   Public Sub New(ByVal tr() As PointF)
      CloneTrace(tr)
   End Sub
End Class
