Option Explicit On
Option Strict On

#Region "Imports"
Imports System.IO
Imports System.Threading.Thread
Imports System.Threading
#End Region 'Imports

#Region "Partial Class frmMain"
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "   Private Methods"
#Region "       Recall"
    ''' <summary>
    ''' Returns the child menu item of a drop down button whose Tag matches the given index.
    ''' </summary>
    ''' <param name="ddbtn">Drop down button whose children are searched.</param>
    ''' <param name="idx">Tag value of the wanted child menu item.</param>
    Private Function GetChildMenu(ByVal ddbtn As ToolStripDropDownButton, ByVal idx As Integer) As ToolStripMenuItem
        Dim childItem As ToolStripMenuItem = Nothing
        For i As Integer = 0 To ddbtn.DropDownItems.Count - 1
            ' CInt of a Tag that is Nothing gives 0, and a non-numeric Tag throws. The first
            ' matching item wins, and Nothing is returned when no child has that Tag.
            If TypeOf ddbtn.DropDownItems(i) Is ToolStripMenuItem AndAlso idx = CInt(ddbtn.DropDownItems(i).Tag) Then
                childItem = CType(ddbtn.DropDownItems(i), ToolStripMenuItem)
                Exit For
            End If
        Next
        Return childItem
    End Function

    'This required the Register Index to be the first element of the Tag array for this menu item.
    'This insured that the correct register to be recalled was passed to this routine.
    ''' <summary>
    ''' Since this is a different instantiation of TableLayoutPanel1, the graticule
    ''' has to be redrawn.
    ''' </summary>
    Private Sub FinishRecallReg(ByVal REG_INDEX As Integer)
        Dim tmpHiLite As RectangleF
        Dim i As Integer
        Dim nxtBtnD As ToolStripDropDownButton ' this is an MkrBtn
        Dim nxtBtnB As ToolStripButton

        ' turn off the timers before updating the GPIB pointer
        tmrMeas.Enabled = False ' continuous sweep
        tmrSingleSweep.Enabled = False ' single sweep

        tmrMeasUpdate()

#Region " Setting Highlight "
        tmpHiLite = gridPanorama.GridDisplayCoordinatesPxl
        subTraceStart = CInt(SRState(REG_INDEX).StartHighLight)
        subTraceStop = CInt(SRState(REG_INDEX).StopHighLight)
        ' This is the fraction of the trace covered by the stored highlight. For example,
        ' start 100 and stop 299 in a 1000-point trace give 200 / 1000 = 0.2 of the grid
        ' width.
        Dim lenPts As Double = ((subTraceStop - subTraceStart + 1) / pts.Length)


        tmpHiLite.Width = CSng(gridPanorama.GridDisplayCoordinatesPxl.Width * lenPts)
        ' The left edge is placed in proportion to the start index. With start 100, UBound 999
        ' and a 500-pixel grid, that is 100 / 999 * 500, about 50 pixels in from the grid's
        ' left edge.
        tmpHiLite.X = CSng(gridPanorama.GridDisplayCoordinatesPxl.Location.X + (subTraceStart / UBound(pts)) * gridPanorama.GridDisplayCoordinatesPxl.Size.Width)
        tmpHiLite.Y = gridPanorama.GridDisplayCoordinatesPxl.Top
        tmpHiLite.Height = gridPanorama.GridDisplayCoordinatesPxl.Height
        ' setting the highlighted rectangle in the panorama grid is currently the only 
        ' part of the code that triggers the creation of the pts array. It is really the creation
        ' of the highlight pts that triggers the sub trace creation - essentially all other parts
        ' of this sub are dependant. 
        gridPanorama.SetHighlightedRectangle( _
             (lenPts < 0.999999), tmpHiLite)

        ' The sub trace is built from subTraceStart and subTraceStop, so it has to come after
        ' those values and the highlight have been set.
        CreateSubTrace()
        PaintTheTrace()
#End Region
#Region "       Modifications for Markers"
        For i = 0 To MAX_MARKERS - 1
            gridMeasure.MarkerState(i) = SRState(REG_INDEX).Mkr(i).MkrState
            Select Case i
                Case 0
                    nxtBtnD = mnuMkr1
                Case 1
                    nxtBtnD = mnuMkr2
                Case 2
                    nxtBtnD = mnuMkr3
                Case 3
                    nxtBtnD = mnuMkr4
                Case 4
                    nxtBtnD = mnuMkr5
            End Select
            Select Case gridMeasure.MarkerState(i)

                '   The MarkerState has to be set before the Active and Inactive buttons are set

                Case CGrid.Markers.MkrStates.OFF
                    SetMkrButtonInactive(nxtBtnD)

                Case CGrid.Markers.MkrStates.ON
                    SetMkrButtonNormal(nxtBtnD)
                Case CGrid.Markers.MkrStates.DELTA
                    SetMkrButtonDelta(nxtBtnD)
            End Select

            ' Normal and delta markers keep their stored X. Y is placed at the bottom of the
            ' highlight rectangle and shifted by the panel height times GridRangeTGVMin.
            gridMeasure.MkrPos(i) = New PointF(CSng(SRState(REG_INDEX).Mkr(i).NmlPos), CSng(tmpHiLite.Y + tmpHiLite.Height + (-pnlChart.Height * gridMeasure.GridRangeTGVMin)))
            gridMeasure.DltaMkrAbsPos(i) = New PointF(CSng(SRState(REG_INDEX).Mkr(i).DltPos), CSng(tmpHiLite.Y + tmpHiLite.Height + (-pnlChart.Height * gridMeasure.GridRangeTGVMin)))
        Next

#End Region
#Region "       Modifications for Gates"
        ' The second argument is the stored reference level minus the stored RefLvlRngRes.
        SetRefLevel(SRState(REG_INDEX).RefLvl, SRState(REG_INDEX).RefLvl - SRState(REG_INDEX).RefLvlRngRes)
        ' Element 0 holds the left gate edge and element 1 the right. The same array is reused
        ' for every gate that was stored as on.
        Dim tmpGat(2 - 1) As Single ' to hold gate positions for the gates if they were stored as on.
        Dim skipMkrSetting As Boolean = False
        For i = 0 To CGrid.Gates.MAX_GATES - 1
            gridMeasure.GateState(i) = SRState(REG_INDEX).Gat(i).GatState

            Select Case i
                Case 0
                    mnuGateMeasA.Text = gateMeas(SRState(REG_INDEX).Gat(i).GatMeas)
                    ' need to check the child of mnuGateMeasA with value = SRState(REG_INDEX).Gat(i).GatMeas
                    UncheckChildMenus(mnuGateMeasA)
                    ' Child menu Tags use the same encoding as GateStateChanges: the gate's
                    ' hundred offset plus the measurement index. For gate C with measurement 5
                    ' that gives 300 + 5 = 305.
                    Dim tmpIdx As Integer = 100 + CInt(SRState(REG_INDEX).Gat(i).GatMeas)
                    GetChildMenu(mnuGateMeasA, tmpIdx).Checked = True
                    measA.Tag = SRState(REG_INDEX).Gat(i).GatMeas
                Case 1
                    mnuGateMeasB.Text = gateMeas(SRState(REG_INDEX).Gat(i).GatMeas)
                    UncheckChildMenus(mnuGateMeasB)
                    Dim tmpIdx As Integer = 200 + CInt(SRState(REG_INDEX).Gat(i).GatMeas)
                    GetChildMenu(mnuGateMeasB, tmpIdx).Checked = True
                    measB.Tag = SRState(REG_INDEX).Gat(i).GatMeas
                Case 2
                    mnuGateMeasC.Text = gateMeas(SRState(REG_INDEX).Gat(i).GatMeas)
                    UncheckChildMenus(mnuGateMeasC)
                    Dim tmpIdx As Integer = 300 + CInt(SRState(REG_INDEX).Gat(i).GatMeas)
                    GetChildMenu(mnuGateMeasC, tmpIdx).Checked = True
                    measC.Tag = SRState(REG_INDEX).Gat(i).GatMeas
                Case 3
                    mnuGateMeasD.Text = gateMeas(SRState(REG_INDEX).Gat(i).GatMeas)
                    UncheckChildMenus(mnuGateMeasD)
                    Dim tmpIdx As Integer = 400 + CInt(SRState(REG_INDEX).Gat(i).GatMeas)
                    GetChildMenu(mnuGateMeasD, tmpIdx).Checked = True
                    measD.Tag = SRState(REG_INDEX).Gat(i).GatMeas
                Case 4
                    mnuGateMeasE.Text = gateMeas(SRState(REG_INDEX).Gat(i).GatMeas)
                    UncheckChildMenus(mnuGateMeasE)
                    Dim tmpIdx As Integer = 500 + CInt(SRState(REG_INDEX).Gat(i).GatMeas)
                    GetChildMenu(mnuGateMeasE, tmpIdx).Checked = True
                    measE.Tag = SRState(REG_INDEX).Gat(i).GatMeas
            End Select

            Select Case i
                Case 0
                    nxtBtnB = mnuGateA
                Case 1
                    nxtBtnB = mnuGateB
                Case 2
                    nxtBtnB = mnuGateC
                Case 3
                    nxtBtnB = mnuGateD
                Case 4
                    nxtBtnB = mnuGateE
            End Select

            If gridMeasure.GateState(i) = CGrid.Gates.GATE_STATES.OFF Then
                SetGateButtonInactive(nxtBtnB)
            ElseIf gridMeasure.GateState(i) = CGrid.Gates.GATE_STATES.ON Then
                SetGateButtonOn(nxtBtnB)
                tmpGat(0) = CSng(SRState(REG_INDEX).Gat(i).GatLeft)
                tmpGat(1) = CSng(SRState(REG_INDEX).Gat(i).GatRight)
                ' The position is assigned both before and after ActivateGate, so the gate is
                ' activated at its stored edges and those edges are applied again afterwards.
                gridMeasure.GatePosition(i) = tmpGat
                If (skipMkrSetting = False) Then
                    gridMeasure.ActivateGate(i)
                End If

                gridMeasure.GatePosition(i) = tmpGat

            End If
        Next

#End Region
        PaintTheTrace()

        ' The timers go back to the sweep mode that contSweep holds.
        tmrMeas.Enabled = contSweep
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled
    End Sub
#End Region
    Private Sub tsmiStore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiStore.Click

        ' test code to move register to other parts of the menu
        ' not sure if this routine is used or not.
        ' the preferred way is to use WriteCurrentStatToReg and WriteAllStates;
        Dim dlgSTR As New dlgStore

        'this if statement is repeated here and after the store dialog. This ensures 
        ' that the state is not changed while trying to save the state while at the same time
        ' not owning a new mutex because its already owns one and the clause "S_OK =gblSysMeasMtx.WaitOne(0) and" made readable which ever state 
        ' it was in before it was entered.
        If (m_hasMeasMutex = False) Then
            ' WaitOne returns False after 2 seconds without ownership. The flag records
            ' whether this thread really holds the mutex, because ReleaseMutex throws when
            ' called by a thread that does not own it.
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000)

        End If

        Try
        dlgSTR.ShowDialog()

        If dlgSTR.DialogResult = System.Windows.Forms.DialogResult.OK Then
            WriteCurrentStateToReg(dlgSTR.Register)
            WriteAllStates()
        End If
        Finally
        dlgSTR.Dispose()

        ' Release only what was acquired, then clear the flag in every case so the next caller
        ' tries to acquire again, also after a failed write.
        If (m_hasMeasMutex = True) Then
            gblSysMeasMtx.ReleaseMutex()
        End If
        m_hasMeasMutex = False
        End Try

    End Sub
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim dlgAbt As New dlgNewAbout()
        dlgAbt.SetAddr(Addr)
        dlgAbt.ShowDialog()
    End Sub

    Private Sub mnuQSG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQSG.Click, QuickStartGuideToolStripMenuItem.Click
        OpenDocument(LB_480_QUICK_START_FILE_NAME)

    End Sub
#Region " MagicButton "

    Private Sub ShowTraceLinear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' TEST CODE
        ' likely to be replaced with menu items on the main menu.
        ' Possibly logarithmic scale
        ' for now we'll set it back to LINEAR.
        Dim amp() As Single

        ' transform for display only.
        amp = gridPanorama.GridDefinitionTmAmp
        For i As Integer = LBound(pts) To UBound(pts)
            ' This converts dB values to linear power as 10^(y/10), so 20 becomes 100 and -10
            ' becomes 0.1. pts is changed in place, and the same array is then handed to both
            ' grids.
            pts(i).Y = CSng((10 ^ (CDbl(pts(i).Y) / 10)))
        Next

        amp(1) = 0.1 ' 1 pixel is the minimum y data point  spacing
        amp(3) = 0.0 ' do not display values less than 0
        gridPanorama.GridDefinitionTmAmp = amp
        gridPanorama.Trace = pts
        gridMeasure.Trace = pts
        Dim hiLite As RectangleF
        hiLite.X = pts(subTraceStart).X
        hiLite.Width = pts(subTraceStop).X - pts(subTraceStart).X
        ' The rectangle spans 100 units ending at the reference level. For a reference of 10,
        ' Y runs from -90 up to 10.
        hiLite.Y = CSng(-100 + Current_Ref_Level)
        hiLite.Height = 100
        gridPanorama.HighlightedScaledRect(False, hiLite)

        gridMeasure.GridDefinitionTmAmp = amp
        InitializeGridNotation()

    End Sub
#End Region                 'MagicButton
#Region " Pointer Mode Implimentation "
    ''' <summary>
    ''' Selects a pointer mode based on the capabilities of the v1 5315xA unit. This is probably
    '''   going to be modified for the xA Plotting unit.
    ''' </summary>
    Private Sub tbPan_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbPan.MouseUp
        ' reset to zero press anywhare while pan is active.
        tmrPan.Enabled = False
        ' A slider value of zero stops tmrPan_Tick from panning, even if another tick arrives.
        tbPan.Value = 0
        ' release the mutex when finished panning.
        If m_hasMeasMutex = True Then
            ' Mouse up runs on the same UI thread as mouse down, so the owning thread does the
            ' release.
            gblSysMeasMtx.ReleaseMutex()
            m_hasMeasMutex = False
        End If
    End Sub

    Private Sub tbPan_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbPan.MouseDown
        If m_hasMeasMutex = False Then
            ' The mutex is taken on mouse down and held until mouse up, so it stays owned for
            ' the whole time the pan slider is being dragged.
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000)
        End If
        tmrPan.Enabled = True
        ' changed the Timer to attempt to grab the mutex so it only calls this code itermitently and the timer slider bar can be represented on the screen
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            tmrPan.Enabled = True
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub tmrPan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPan.Tick
        ' The slider's offset from zero is used as the pan amount. At zero nothing is redrawn.
        If tbPan.Value <> 0 Then
            Pan(tbPan.Value)
            showTriggerError = False
            PaintTheTrace()
        End If
    End Sub
    Private Sub tmrHighlight_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrHighlight.Tick
        Debug.Print("value = " & CStr(tbPan.Value))
    End Sub

    Private Sub tsBtnHideMenus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                       Handles tsBtnHideMenus.Click, tsbtnMenusOnOff.Click
        ' The button caption shows the action the next click will take.
        msMain.Visible = Not (msMain.Visible())

        If msMain.Visible Then
            tsBtnHideMenus.Text = MENUS_OFF
        Else
            tsBtnHideMenus.Text = MENUS_ON
        End If
    End Sub

    Private Sub tsmiToolbarOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                            Handles tsmiToolbarOn.Click
        tabCtlMain.Visible = Not (tabCtlMain.Visible)
        ' The check mark mirrors whether the tab control is visible.
        tsmiToolbarOn.Checked = (tabCtlMain.Visible)
    End Sub

    Private Sub changePointerMode(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles mnuGates.Click, mnuMkrs.Click, mnuHiLite.Click

        Dim btn As DevComponents.DotNetBar.ButtonItem = CType(sender, DevComponents.DotNetBar.ButtonItem)
        mnuGates.Checked = False
        mnuHiLite.Checked = False
        mnuMkrs.Checked = False
        btn.Checked = True
        ' Exactly one of the three buttons is left checked, and its Tag must hold a PTR_MODE
        ' value.
        ptrMode = CType(btn.Tag, PTR_MODE)

    End Sub

#End Region         'Pointer Mode Implimentation 
#Region "       Filter/Pole Processing"
    ''' <summary>
    ''' This is an event handler to change the filters
    ''' This routine needs to close the gate with the "SO" command and must grab data from the
    ''' GetPkData() before it reads a ":MEAS? XYZ" statement meant for the pole/filter selection specified
    ''' by the comboboxes. Since the SA can not survive a read it it can not survive changing configurations 
    ''' when it is reading but not yet used the data, it must do an Id first. There no sure-fire way to tell
    ''' if there is an extra result with or without talking to the SA and this is a mess.
    ''' </summary>
    Private Sub SetFilter()
#Region " set-up "
        tmrMeas.Enabled = False 'Stop the acquisition timer
        tmrSingleSweep.Enabled = False
#End Region

        tmrSingleSweep.Enabled = Not tmrMeas.Enabled
        ' ReaderWriterLock throws if the lock is not granted within 5 seconds. In that case
        ' the filter is not stored and the timers stay stopped.
        rwlStateOut.AcquireWriterLock(5000)
        stateOut.Filter = cboFilter.SelectedIndex

        rwlStateOut.ReleaseWriterLock()
        ' The continuous timer follows contSweep, and the single-sweep timer is its inverse,
        ' so only one of them runs.
        tmrMeas.Enabled = contSweep
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled

    End Sub
    ''' <summary>
    '''  Does a globla pole setting in the current state class.
    ''' </summary>
    Private Sub SetPoles()

#Region " setup "
        tmrMeas.Enabled = False 'Stop the acquisition timer
        tmrSingleSweep.Enabled = False
#End Region
        rwlStateOut.AcquireWriterLock(5000)

        stateOut.Poles = cboPoles.SelectedIndex

        rwlStateOut.ReleaseWriterLock()
        tmrMeas.Enabled = contSweep
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled

    End Sub

    Private Sub cboFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cboFilter.SelectedIndexChanged
        SetFilter()
        ' put this order is important.
        If myDlgOutOfCal.Visible = False Then
            ' The check uses the current sweep time, filter and pole indices, so SetFilter
            ' runs first. The dialog is skipped while it is already open or once the user has
            ' chosen not to see it again.
            If IsOutOfCal(CType(cboSwpTime.SelectedIndex, SWP_TIME_IDX), cboFilter.SelectedIndex, cboPoles.SelectedIndex) Then
                ' changed the dialog to a simple can-do-not-show-again type dialog.
                If blnDoNotShowOutOfCalMsgAgain = False Then ' just in case the parent ever need to trick the child.
                    myDlgOutOfCal.ShowDialog()
                    ' The choice made in the dialog is kept for later filter and pole changes.
                    blnDoNotShowOutOfCalMsgAgain = myDlgOutOfCal.DoNotShowAgain()
                End If
            End If
        End If

    End Sub

    Private Sub cboPoles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
          Handles cboPoles.SelectedIndexChanged
        SetPoles()
        ' put this order is important.
        If myDlgOutOfCal.Visible = False Then
            ' The same check as for the filter, run after SetPoles so the new pole count is in
            ' place.
            If IsOutOfCal(CType(cboSwpTime.SelectedIndex, SWP_TIME_IDX), cboFilter.SelectedIndex, cboPoles.SelectedIndex) Then
                ' changed the dialog to a simple can-do-not-show-again type dialog.
                If blnDoNotShowOutOfCalMsgAgain = False Then ' just in case the parent ever need to trick the child.
                    myDlgOutOfCal.ShowDialog()
                    blnDoNotShowOutOfCalMsgAgain = myDlgOutOfCal.DoNotShowAgain()
                End If
            End If
        End If


    End Sub

#End Region      ' cbo processingilter/Pole/sweeptime
#Region "       Response Processing"
    Private Sub mnuResponse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResponse.Click
        Dim dlgResp As New dlgResponse()

        tmrMeas.Enabled = False 'Stop the acquisition timer
        tmrSingleSweep.Enabled = False
        rwlStateOut.AcquireWriterLock(2000)
        ' The writer lock is taken before the mutex, and further down it is released before
        ' the mutex.
        If m_hasMeasMutex = False Then ' this was hanging on startup for some reason, so I tried to free the mutex which appeared 
            '                           already abandoned...that didn;t work either..was trying to kill this because it's already running
            '                          somewhere else that should be closing.
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000) ' try to grab the mutex, so the acquisition thread doesn't try to set anything while the calibration is still being done!
        End If

        dlgResp.ResponseEnabled = stateOut.ResponseEnabled
        dlgResp.ResponseUsed = stateOut.ResponseUsed
        ' Array.Clone makes a shallow copy, so replacing the array in the dialog leaves
        ' stateOut.Response alone unless OK is pressed.
        dlgResp.CorrectionData = CType(stateOut.Response.Clone(), DLL_Ifc.ResponsePoints())

        dlgResp.ShowDialog()

        If dlgResp.DialogResult = System.Windows.Forms.DialogResult.OK Then
            ' may modify this later so that it only notices a difference when it gets a difference from the
            ' previous data.

            stateOut.ResponseEnabled = dlgResp.ResponseEnabled
            stateOut.Response() = CType(dlgResp.CorrectionData.Clone(), DLL_Ifc.ResponsePoints())
            stateOut.ResponseUsed = dlgResp.ResponseUsed
            If (dlgResp.ResponseEnabled = True) Then
                ' The menu text is built from its Tag, so the Tag must hold the base caption
                ' without the On/Off suffix.
                mnuResponse.Text = mnuResponse.Tag.ToString() + "On"
            Else
                mnuResponse.Text = mnuResponse.Tag.ToString() + "Off"
            End If

        End If

        rwlStateOut.ReleaseWriterLock()
        If (m_hasMeasMutex = True) Then
            gblSysMeasMtx.ReleaseMutex()
        End If
        m_hasMeasMutex = False
        tmrMeas.Enabled = contSweep
        tmrSingleSweep.Enabled = Not contSweep
    End Sub



#End Region       'Response
#Region "       Gates"
#Region "       Limit Stops"
    ''' <summary>
    ''' No error check is done on this as this is for local display only. Error check is done at data acquisition.
    ''' </summary>
    Private Sub GetGateMeasurement(ByVal i As Integer, _
                               ByRef measRslt As Double, _
                                  ByRef rsltType As MEAS)
        Dim tmpLt As Double
        Dim tmpRt As Double

        Dim MeasTextBox As System.Windows.Forms.ToolStripTextBox

        rsltType = MEAS.NOT_SET
        ' i is 1-based (1 to 5), while the gate arrays in gridMeasure are indexed from 0,
        ' hence i - 1 below.
        Select Case i

            Case 1

                MeasTextBox = measA
            Case 2
                MeasTextBox = measB
            Case 3
                MeasTextBox = measC
            Case 4
                MeasTextBox = measD
            Case 5
                MeasTextBox = measE
        End Select
        If gridMeasure.GateState(i - 1) = CGrid.Gates.GATE_STATES.ON Then
            ' The outer sides may be stored in either order, so they are sorted to make tmpLt
            ' never greater than tmpRt before any measurement is taken.
            If gridMeasure.SidePos(i - 1, CGrid.GPCartGrid.GateSide.OUTTER_LEFT_SIDE) < gridMeasure.SidePos(i - 1, CGrid.GPCartGrid.GateSide.OUTTER_RIGHT_SIDE) Then
                tmpLt = gridMeasure.SidePos(i - 1, CGrid.GPCartGrid.GateSide.OUTTER_LEFT_SIDE)
                tmpRt = gridMeasure.SidePos(i - 1, CGrid.GPCartGrid.GateSide.OUTTER_RIGHT_SIDE)
            ElseIf gridMeasure.SidePos(i - 1, CGrid.GPCartGrid.GateSide.OUTTER_LEFT_SIDE) > gridMeasure.SidePos(i - 1, CGrid.GPCartGrid.GateSide.OUTTER_RIGHT_SIDE) Then
                tmpLt = gridMeasure.SidePos(i - 1, CGrid.GPCartGrid.GateSide.OUTTER_RIGHT_SIDE)
                tmpRt = gridMeasure.SidePos(i - 1, CGrid.GPCartGrid.GateSide.OUTTER_LEFT_SIDE)
            ElseIf gridMeasure.SidePos(i - 1, CGrid.GPCartGrid.GateSide.OUTTER_LEFT_SIDE) = _
                        gridMeasure.SidePos(i - 1, CGrid.GPCartGrid.GateSide.OUTTER_RIGHT_SIDE) Then
                ' no results, gate width = 0
                rsltType = MEAS.NOT_SET
            Else
                ' This is reached only when none of the three comparisons above holds, for
                ' example when a side position is NaN.
                rsltType = MEAS.INVALID
                Exit Sub
            End If

            ' The text box Tag holds the MEAS value chosen for this gate, as set by
            ' FinishRecallReg and GateStateChanges. For OFF, or for a Tag that matches no
            ' case, rsltType stays NOT_SET and measRslt is left unchanged.
            Select Case CLng(MeasTextBox.Tag)


                Case MEAS.OFF
                    MeasTextBox.Text = MEAS.OFF.ToString
                Case MEAS.RISE_TIME
                    rsltType = MEAS.RISE_TIME

                    measRslt = RiseTime(tmpLt, tmpRt)

                Case MEAS.FALL_TIME
                    rsltType = MEAS.FALL_TIME
                    measRslt = FallTime(tmpLt, tmpRt)

                Case MEAS.PULSE_WIDTH
                    rsltType = MEAS.PULSE_WIDTH
                    measRslt = PulseWidth(tmpLt, tmpRt)

                Case MEAS.PLSPWR
                    rsltType = MEAS.PLSPWR
                    measRslt = PulsePower(tmpLt, tmpRt)

                Case MEAS.PRT
                    rsltType = MEAS.PRT
                    measRslt = PRT(tmpLt, tmpRt)

                Case MEAS.FREQ
                    rsltType = MEAS.FREQ
                    measRslt = Freq(tmpLt, tmpRt)

                Case MEAS.CF
                    rsltType = MEAS.CF
                    measRslt = CrestFactor(tmpLt, tmpRt)

                Case MEAS.PKPWR
                    rsltType = MEAS.PKPWR
                    measRslt = PeakPower(tmpLt, tmpRt)

                Case MEAS.DROOP
                    rsltType = MEAS.DROOP
                    measRslt = Droop(tmpLt, tmpRt)

                Case MEAS.AVGPWR
                    rsltType = MEAS.AVGPWR
                    measRslt = AveragePower(tmpLt, tmpRt)

                Case MEAS.DUTYCYCLE
                    rsltType = MEAS.DUTYCYCLE
                    measRslt = DutyCycle(tmpLt, tmpRt)

                Case MEAS.OVERSHOOT
                    rsltType = MEAS.OVERSHOOT
                    measRslt = OverShoot(tmpLt, tmpRt)

                ' The set entries only report their type, and their result is always 0.
                Case MEAS.POWER_SET
                    rsltType = MEAS.POWER_SET
                    measRslt = 0

                Case MEAS.TIME_FREQ_SET
                    rsltType = MEAS.TIME_FREQ_SET
                    measRslt = 0

                Case MEAS.MIXED_SET
                    rsltType = MEAS.MIXED_SET
                    measRslt = 0
            End Select
        Else
            rsltType = MEAS.OFF
        End If
    End Sub
#End Region
#End Region

    Private Sub tvResults_NodeMouseClick(ByVal sender As Object,
                                     ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) _
                                     Handles tvResults.NodeMouseClick

        Dim tn As TreeNode
        Dim idxSelectedGateVal As Integer = -1
        ' Only a root node has no parent. Nodes(1) is the marker branch and Nodes(2) the gate
        ' branch, and other roots do nothing.
        If IsNothing(e.Node.Parent) Then
            ' this is a root node
            If e.Node Is tvResults.Nodes(1) Then
                ActivateMarker(1)
                SetPointerMode(PTR_MODE.MARKERS)
            ElseIf e.Node Is tvResults.Nodes(2) Then
                SetPointerMode(PTR_MODE.GATES)

            End If
        Else    ' try to get the top parent before you check to see what you have to do.  
            tn = e.Node
            ' The loop descends through first children to a leaf, then goes up one level. A
            ' click on either a marker/gate node or one of its value rows therefore lands on
            ' the same node.
            Do Until tn.Nodes.Count = 0
                tn = tn.Nodes(0) ' just grabbing the top most/first gate/markers so the user;s decision at the earlier point in the coding is unaffected.
            Loop
            tn = tn.Parent ' then moving one level up to access the real values for the gate/marker.

            If tn.Parent Is tvResults.Nodes(1) Then
                UncheckChildMenus(cntxMnuMarkers)
                ' If the node matches none of the five, the previously active marker index is
                ' kept.
                If tn Is tvResults.Nodes(1).Nodes(0) Then
                    m_idxActiveMarker = 1
                ElseIf tn Is tvResults.Nodes(1).Nodes(1) Then
                    m_idxActiveMarker = 2

                ElseIf tn Is tvResults.Nodes(1).Nodes(2) Then
                    m_idxActiveMarker = 3

                ElseIf tn Is tvResults.Nodes(1).Nodes(3) Then
                    m_idxActiveMarker = 4

                ElseIf tn Is tvResults.Nodes(1).Nodes(4) Then
                    m_idxActiveMarker = 5
                End If
                ActivateMarker(m_idxActiveMarker)
                ' The marker index is 1-based, but MarkerState is 0-based.
                Select Case gridMeasure.MarkerState(m_idxActiveMarker - 1)

                    Case CGrid.Markers.MkrStates.OFF
                        tsmiMrkrOff.Checked = True

                    Case CGrid.Markers.MkrStates.ON
                        tsmiMrkrNormal.Checked = True

                    Case CGrid.Markers.MkrStates.DELTA
                        tsmiMrkrDelta.Checked = True

                End Select


            ElseIf tn.Parent Is tvResults.Nodes(2) Then ' is it a gate
                UncheckChildMenus(cntxMnuGates)
                If tn Is tvResults.Nodes(2).Nodes(0) Then
                    m_idxActiveGate = 1
                    idxSelectedGateVal = CInt(measA.Tag)

                ElseIf tn Is tvResults.Nodes(2).Nodes(1) Then
                    m_idxActiveGate = 2
                    idxSelectedGateVal = CInt(measB.Tag)

                ElseIf tn Is tvResults.Nodes(2).Nodes(2) Then
                    m_idxActiveGate = 3
                    idxSelectedGateVal = CInt(measC.Tag)

                ElseIf tn Is tvResults.Nodes(2).Nodes(3) Then
                    m_idxActiveGate = 4
                    idxSelectedGateVal = CInt(measD.Tag)
                ElseIf tn Is tvResults.Nodes(2).Nodes(4) Then
                    m_idxActiveGate = 5
                    idxSelectedGateVal = CInt(measE.Tag)

                End If
                'The for loop is used to select the measurment done by the active gate
                For i As Integer = 0 To cntxMnuGates.Items.Count - 1
                    If TypeOf cntxMnuGates.Items(i) Is ToolStripMenuItem Then
                        ' Only the item whose Tag equals the gate's measurement stays checked.
                        ' Every ToolStripMenuItem in cntxMnuGates therefore needs a numeric
                        ' Tag.
                        CType(cntxMnuGates.Items(i), ToolStripMenuItem).Checked = (CInt(cntxMnuGates.Items(i).Tag) = idxSelectedGateVal)
                    End If
                Next

                'Activate the gate
                gridMeasure.ActivateGate(m_idxActiveGate - 1)
                ' The grid gate index is 0-based, while the button index is 1-based.
                ActivateGateButton(m_idxActiveGate)
            End If

            ' now to show what every got clicked.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If mode = PTR_MODE.MARKERS Then
                    cntxMnuMarkers.Show(tvResults, e.Location)
                ElseIf mode = PTR_MODE.GATES Then
                    cntxMnuGates.Show(tvResults, e.Location)

                End If
            End If

        End If


    End Sub



#Region "Marker Context Menu handlers"
    Private Sub tsmiMrkrOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiMrkrOff.Click
        If Not (IsNothing(sender) = True) Then
            If TypeOf sender Is System.Windows.Forms.ToolStripMenuItem Then
                ' These go through PerformClick on the matching toolbar marker item, so its
                ' own handler does the work. When no marker is active, nothing happens.
                Select Case m_idxActiveMarker
                    Case 1
                        mnuMkr1Off.PerformClick()
                    Case 2
                        mnuMkr2Off.PerformClick()
                    Case 3
                        mnuMkr3Off.PerformClick()
                    Case 4
                        mnuMkr4Off.PerformClick()
                    Case 5
                        mnuMkr5Off.PerformClick()
                    Case Else

                End Select
            End If
        End If

    End Sub

    Private Sub tsmiMrkrNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiMrkrNormal.Click
        'This sub sets up the Marker dropped down menu with the data from the specified marker added.
        If Not (IsNothing(sender) = True) Then
            If TypeOf sender Is System.Windows.Forms.ToolStripMenuItem Then
                Dim mkrDDBtnNml As ToolStripDropDownButton ' this is a MkrBtn
                Select Case m_idxActiveMarker
                    Case 1
                        mkrDDBtnNml = mnuMkr1

                    Case 2
                        mkrDDBtnNml = mnuMkr2
                    Case 3
                        mkrDDBtnNml = mnuMkr3
                    Case 4
                        mkrDDBtnNml = mnuMkr4
                    Case 5
                        mkrDDBtnNml = mnuMkr5
                    Case Else
                        Exit Sub

                End Select
                ' The normal state is applied to the drop down button directly instead of
                ' going through PerformClick.
                SetMkrButtonNormal(mkrDDBtnNml)
            End If

        End If

    End Sub

    Private Sub tsmiMrkrDelta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiMrkrDelta.Click
        If Not (IsNothing(sender) = True) Then
            If TypeOf sender Is System.Windows.Forms.ToolStripMenuItem Then
                Select Case m_idxActiveMarker
                    Case 1
                        mnuMkr1Dlt.PerformClick()
                    Case 2
                        mnuMkr2Dlt.PerformClick()
                    Case 3
                        mnuMkr3Dlt.PerformClick()
                    Case 4
                        mnuMkr4Dlt.PerformClick()
                    Case 5
                        mnuMkr5Dlt.PerformClick()
                    Case Else

                End Select
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' One handler serves all five gate buttons, and sender decides which gate becomes active.
    ''' </summary>
    Private Sub mnuGate_MouseDown(sender As Object, e As MouseEventArgs) Handles mnuGateA.MouseDown, mnuGateB.MouseDown, mnuGateC.MouseDown, mnuGateD.MouseDown, mnuGateE.MouseDown
        Dim gateButton As System.Windows.Forms.ToolStripButton = CType(sender, System.Windows.Forms.ToolStripButton)

        If gateButton.Equals(mnuGateA) Then
            ActivateGateButton(1)
        ElseIf gateButton.Equals(mnuGateB) Then
            ActivateGateButton(2)
        ElseIf gateButton.Equals(mnuGateC) Then
            ActivateGateButton(3)
        ElseIf gateButton.Equals(mnuGateD) Then
            ActivateGateButton(4)
        ElseIf gateButton.Equals(mnuGateE) Then
            ActivateGateButton(5)
        End If

    End Sub

    ''' <summary>
    ''' Pressing a gate's measurement button also makes that gate the active one.
    ''' </summary>
    Private Sub mnuGateMeas_MouseDown(sender As Object, e As MouseEventArgs) Handles mnuGateMeasA.MouseDown, mnuGateMeasB.MouseDown, mnuGateMeasC.MouseDown, mnuGateMeasD.MouseDown, mnuGateMeasE.MouseDown


        Dim gateMeasBtn As ToolStripDropDownButton = CType(sender, ToolStripDropDownButton)

        If gateMeasBtn.Equals(mnuGateMeasA) Then
            ActivateGateButton(1)
        ElseIf gateMeasBtn.Equals(mnuGateMeasB) Then
            ActivateGateButton(2)
        ElseIf gateMeasBtn.Equals(mnuGateMeasC) Then
            ActivateGateButton(3)
        ElseIf gateMeasBtn.Equals(mnuGateMeasD) Then
            ActivateGateButton(4)
        ElseIf gateMeasBtn.Equals(mnuGateMeasE) Then
            ActivateGateButton(5)
        End If


    End Sub
    ''' <summary>
    ''' ActivateGateButton is used to select the measurment done by the gate. This consists of displaying the
    ''' measurment in the graphic dra from the GATE_MEAS enumeration
    ''' </summary>
    ''' <param name="gateIdx">Idx represents the gate value selected by the user.</param>
    Private Sub ActivateGateButton(ByVal gateIdx As Integer)
        Dim gateBtn As ToolStripButton = Nothing

        Select Case gateIdx
            Case 1
                gateBtn = mnuGateA

            Case 2
                gateBtn = mnuGateB

            Case 3
                gateBtn = mnuGateC

            Case 4
                gateBtn = mnuGateD

            Case 5
                gateBtn = mnuGateE

        End Select
        ' gateIdx is 1 to 5, and the grid uses gateIdx - 1.
        gridMeasure.ActivateGate(gateIdx - 1)

        SetGateButtonOn(gateBtn)
        ' This is stored 1-based, matching tvResults_NodeMouseClick.
        m_idxActiveGate = gateIdx
    End Sub

#Region "THreading"
    ''' <summary>
    ''' Gate state change is the only part using a new gate handler.
    ''' All other threaded calls are handled my ThreadSafe functions.
    ''' </summary>
    ''' <param name="Idx">Notation of the state change</param>
    ''' <param name="reallyIsOff">Flag determining to turn the gate on/off.</param>
    Private Sub GateStateChanges(ByVal Idx As Integer, ByVal reallyIsOff As Boolean)

        ' Idx packs two values: the hundreds digit picks the gate and the last two digits pick
        ' the measurement. Only those last two digits are kept here, e.g. 305 - 100 *
        ' Fix(3.05) = 305 - 300 = 5.
        Dim gateVal As Long = CLng(Idx - (100 * Fix(Idx / 100))) ' setting to first two digits as gate number.

        ' Each branch covers one block of a hundred, from gate A up to gate E. An Idx outside
        ' every block falls through and changes nothing.
        If Idx >= 100 And Idx <= 199 Then

            mnuGateMeasA.Text = gateMeas(CInt(gateVal)) ' set menu to correct gate ID.
            UncheckChildMenus(mnuGateMeasA)
            measA.Tag = gateVal

            If reallyIsOff = True Then
                SetGateButtonInactive(mnuGateA)
                TurnGateOff(1)
            Else
                ' A gate is only turned on when it is currently off, so a gate that is already
                ' on keeps its position.
                If gridMeasure.GateState(0) = CGrid.Gates.GATE_STATES.OFF Then
                    TurnGateOn(1)
                End If
                ' else do nothing
            End If

        ElseIf Idx >= 200 And Idx <= 299 Then
            mnuGateMeasB.Text = gateMeas(CInt(gateVal)) ' set menu to correct gate ID.
            UncheckChildMenus(mnuGateMeasB)
            measB.Tag = gateVal
            If reallyIsOff = True Then
                SetGateButtonInactive(mnuGateB)
                TurnGateOff(2)
            Else
                If gridMeasure.GateState(1) = CGrid.Gates.GATE_STATES.OFF Then
                    TurnGateOn(2)
                End If
                ' else do nothing
            End If
        ElseIf Idx >= 300 And Idx <= 399 Then
            mnuGateMeasC.Text = gateMeas(CInt(gateVal)) ' set menu to correct gate ID.
            UncheckChildMenus(mnuGateMeasC)
            measC.Tag = gateVal
            If reallyIsOff = True Then
                SetGateButtonInactive(mnuGateC)
                TurnGateOff(3)
            Else
                If gridMeasure.GateState(2) = CGrid.Gates.GATE_STATES.OFF Then
                    TurnGateOn(3)
                End If
                ' else do nothing
            End If
        ElseIf Idx >= 400 And Idx <= 499 Then
            mnuGateMeasD.Text = gateMeas(CInt(gateVal)) ' set menu to correct gate ID.
            UncheckChildMenus(mnuGateMeasD)
            measD.Tag = gateVal
            If reallyIsOff = True Then
                SetGateButtonInactive(mnuGateD)
                TurnGateOff(4)
            Else
                If gridMeasure.GateState(3) = CGrid.Gates.GATE_STATES.OFF Then
                    TurnGateOn(4)
                End If
                ' else do nothing
            End If
        ElseIf Idx >= 500 And Idx <= 599 Then
            mnuGateMeasE.Text = gateMeas(CInt(gateVal)) ' set menu to correct gate ID.
            UncheckChildMenus(mnuGateMeasE)
            measE.Tag = gateVal
            If reallyIsOff = True Then
                SetGateButtonInactive(mnuGateE)
                TurnGateOff(5)
            Else
                If gridMeasure.GateState(4) = CGrid.Gates.GATE_STATES.OFF Then
                    TurnGateOn(5)
                End If
                ' else do nothing
            End If

        Else
            ' do nothing

        End If
    End Sub
#End Region

#End Region     'Private Methods
End Class
#End Region
