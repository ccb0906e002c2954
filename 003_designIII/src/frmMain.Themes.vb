' Lets the user choose the gate measurement for the active gate, the pulse criteria, the
' threshold, marker and gate definitions, and the display's colours, themes, font and grid. All
' visual settings are applied to the same three displays together: gridMeasure, gridPanorama and
' CdfDisplay1. Modal dialogs are seeded from the current values, and their results are applied
' only when the user confirms with OK. Changes that affect drawing set
' TraceDataChangedSinceLastPaint and then call RefreshGrids. The marker and gate dialogs are shown
' while holding gblSysMeasMtx, so that measurement code sharing that mutex is held off while they
' are open.
Option Explicit On
Imports CGrid.GPCartGrid

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every gate-measurement menu item. The clicked item's Tag selects the measurement
    ''' and is combined with the active gate, so each item needs an integer Tag.
    ''' </summary>
    Private Sub tsmiGateMeas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiRiseTime.Click, tsmiFallTime.Click, tsmiPulseWidth.Click, tsmiPRT.Click, tsmiPRF.Click, tsmiDutyCycle.Click, tsmiPeakPower.Click, tsmiPulsePower.Click, tsmiDroop.Click, tsmiOverShoot.Click, tsmiAveragePower.Click, tsmiCrestFactor.Click, tsmiOff.Click, PowerSetToolStripMenuItem.Click, TimeFrequencySetToolStripMenuItem.Click, ToolStripMenuItem25.Click
        ' Indexed by the clicked item's Tag. For example, Tag 3 selects "mnuPW", and gate 2 then
        ' turns it into "mnuPWB". A Tag of 19 or more is outside this array.
        Dim newMnuIdxs() As String = {"mnuOff", "mnuRT", "mnuFT", "mnuPW", "mnuPRT", "mnuFreq", "mnuDC", "mnuPlsPwr", "mnuPkPwr", _
             "mnuAvgPwr", "mnuCF", "mnuDroop", "mnuOS", "fill_one", "fill_two", "mnuReallyOff", "mnuPowerSet", "mnuTimeFreqSet", "mnuMixedSet"}
        Dim mnuItm As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim sibling As ToolStripMenuItem
        Dim selectedOption As String = newMnuIdxs(CInt(mnuItm.Tag))
        Dim i As Integer
        Dim mnuToChgToggle As ToolStripDropDownButton
        Dim gateRunMenu As Object
        Dim selectedGateIdx As Integer

        ' Gates 1 to 5 map to the drop-down buttons for gates A to E and to the letter suffix. Any
        ' other index matches no Case, so mnuToChgToggle keeps no button.
        selectedGateIdx = ActiveGateIdx()
        Select Case selectedGateIdx
            Case 1
                mnuToChgToggle = mnuGateMeasA
                selectedOption = selectedOption & "A"
            Case 2
                mnuToChgToggle = mnuGateMeasB
                selectedOption = selectedOption & "B"
            Case 3
                mnuToChgToggle = mnuGateMeasC
                selectedOption = selectedOption & "C"
            Case 4
                mnuToChgToggle = mnuGateMeasD
                selectedOption = selectedOption & "D"

            Case 5
                mnuToChgToggle = mnuGateMeasE
                selectedOption = selectedOption & "E"
        End Select


        ' Checks are cleared across the gates context menu before the clicked item is checked.
        ' This order keeps the new check from being wiped by the clear.
        UncheckChildMenus(cntxMnuGates)
        mnuItm.Checked = True
        ' Encodes gate and menu index as gate * 100 + Tag. For example, gate 3
        ' with Tag 5 gives 305. Sibling items in each gate drop-down must carry Tags in this same
        ' encoding, or none of them will match below. Tags must stay below 100, or one gate's code
        ' runs into the next gate's range.
        gateRunMenu = (ActiveGateIdx * 100) + CInt(mnuItm.Tag)
        ' Passes the encoded gate and measurement value, plus a flag that is true only when the
        ' clicked item is tsmiOff.
        GateStateChanges(gateRunMenu, mnuItm.Equals(tsmiOff))

        '------------------------------------------------------------
        'Turn off check on other child menus and turn on this one.
        '----------------------------------------------------------
        With mnuToChgToggle
            ' Only ToolStripMenuItem entries are touched, so separators and other strip items in
            ' the drop-down are skipped.
            For i = 0 To .DropDownItems.Count - 1
                If TypeOf .DropDownItems.Item(i) Is ToolStripMenuItem Then
                    sibling = CType(.DropDownItems.Item(i), ToolStripMenuItem)
                    ' CInt turns a Tag of Nothing into 0, so an untagged item is simply unchecked.
                    ' A non-numeric Tag string throws InvalidCastException.
                    If CInt(sibling.Tag) = gateRunMenu Then
                        sibling.Checked = True
                    Else
                        sibling.Checked = False
                    End If
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Edits the pulse RF criteria through a dialog and pushes the confirmed value to the device at
    ''' Addr. Cancelling leaves PULSE_RF_CRIT and the device unchanged.
    ''' </summary>
    Private Sub SetPulseCriteria()
        Dim newPulseInstance As New dlgPlsCriteria

        newPulseInstance.PulseCriteria = PULSE_RF_CRIT
        newPulseInstance.ShowDialog()

        If newPulseInstance.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The stored value is updated before the device call, so PULSE_RF_CRIT holds the new
            ' criteria even though the call's result is not checked here.
            PULSE_RF_CRIT = newPulseInstance.PulseCriteria
            Dim ret As Long = LB_SetPulseCriteria(Addr, PULSE_RF_CRIT)
            ' The menu Tag holds the label prefix, and the value is shown with two decimals. For
            ' example, 3 is shown as the prefix followed by "3.00 dB".
            tsmiPulseCrit.Text = String.Format(tsmiPulseCrit.Tag.ToString + "{0:F2} dB", PULSE_RF_CRIT)
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' after its values have been read.
        newPulseInstance.Dispose()

    End Sub
    ''' <summary>
    ''' The dialog receives DEFAULT_THRESHOLD through SetDefaults and is seeded with the current
    ''' threshold and on/off state. Both fields change only when the user confirms with OK.
    ''' </summary>
    Private Sub SetThreshold()
        Dim newThresholdInstance As New dlgThreshold

        newThresholdInstance.SetDefaults(DEFAULT_THRESHOLD, True)
        newThresholdInstance.ThresholdValue = threshold
        newThresholdInstance.ThresholdState = thresholdstate
        newThresholdInstance.ShowDialog()
        If newThresholdInstance.DialogResult = Windows.Forms.DialogResult.OK Then
            threshold = newThresholdInstance.ThresholdValue
            thresholdstate = newThresholdInstance.ThresholdState
            If thresholdstate Then
                ' "{0,8:F3}" gives three decimals, right-aligned in eight characters. For example,
                ' -20.5 becomes " -20.500", padded with one leading space.
                tsbtnThreshold.Text = String.Format(tsbtnThreshold.Tag.ToString + "{0,8:F3} dBm", threshold)

            Else
                ' When the threshold is disabled, the button shows the Tag prefix with "Off"
                ' instead of a number, although the numeric threshold is still kept.
                tsbtnThreshold.Text = tsbtnThreshold.Tag.ToString + "Off"
            End If
        End If
        newThresholdInstance.Dispose()
    End Sub
    Private Sub tsbtnThreshold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnThreshold.Click, mnuThreshold.Click
        SetThreshold()
    End Sub
    Private Sub tsbtnID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnID.Click, mnuID.Click
        ' Both the toolbar button and the menu item call the device routine for the current Addr.
        LB_BlinkLED_Addr(Addr)

    End Sub
    ''' <summary>
    ''' The colour dialog is seeded from gridMeasure's back colour, but a confirmed choice is
    ''' applied only to tvResults.
    ''' </summary>
    Private Sub SetMeasurementsBackColor()
        clrGridAndBackGround.Color = gridMeasure.BackColor
        If (clrGridAndBackGround.ShowDialog = Windows.Forms.DialogResult.OK) Then
            tvResults.BackColor = clrGridAndBackGround.Color
        End If
  
    End Sub
    ''' <summary>
    ''' All colour pickers share the clrGridAndBackGround dialog. Each one seeds it with the current
    ''' colour first, so the dialog opens on the value already in use.
    ''' </summary>
    Private Sub SetTraceBackColor()
        clrGridAndBackGround.Color = gridMeasure.BackColor
        If (clrGridAndBackGround.ShowDialog = Windows.Forms.DialogResult.OK) Then
            gridMeasure.BackColor = clrGridAndBackGround.Color
            gridPanorama.BackColor = clrGridAndBackGround.Color
            ' CdfDisplay1 keeps its control back colour and its plot background as separate
            ' properties, so both are set to match the grids.
            CdfDisplay1.BackColor = clrGridAndBackGround.Color
            CdfDisplay1.GridBackground = clrGridAndBackGround.Color
        End If
        
    End Sub
    Private Sub SetTraceColor()
        ' The trace colour is read from gridMeasure only, on the assumption that all three
        ' displays share it as the themes set them.
        clrGridAndBackGround.Color = gridMeasure.TraceColor
        If (clrGridAndBackGround.ShowDialog = Windows.Forms.DialogResult.OK) Then
            gridMeasure.TraceColor = clrGridAndBackGround.Color
            gridPanorama.TraceColor = clrGridAndBackGround.Color
            CdfDisplay1.TraceColor = clrGridAndBackGround.Color
        End If

    End Sub
    Private Sub SetGridColor()
        clrGridAndBackGround.Color = gridMeasure.GridColor
        If (clrGridAndBackGround.ShowDialog = Windows.Forms.DialogResult.OK) Then
            gridMeasure.GridColor = clrGridAndBackGround.Color
            gridPanorama.GridColor = clrGridAndBackGround.Color
            CdfDisplay1.GridColor = clrGridAndBackGround.Color
        End If
        
    End Sub
    Private Sub SetNotationColor()
        clrGridAndBackGround.Color = gridMeasure.NotationColor
        If (clrGridAndBackGround.ShowDialog = Windows.Forms.DialogResult.OK) Then
            gridMeasure.NotationColor = clrGridAndBackGround.Color
            gridPanorama.NotationColor = clrGridAndBackGround.Color
            ' CdfDisplay1 has no NotationColor, so its FontColor takes the notation role.
            CdfDisplay1.FontColor = clrGridAndBackGround.Color
        End If

    End Sub
    Private Sub SetHighlightColor()
        ' Only the two grids have a highlight colour. CdfDisplay1 is left unchanged here and in
        ' SetHighlightOpacity.
        clrGridAndBackGround.Color = gridPanorama.HighlightColor
        If (clrGridAndBackGround.ShowDialog = Windows.Forms.DialogResult.OK) Then
            ' The flag is raised before RefreshGrids runs, so the refresh already sees the trace
            ' as changed and redraws the highlight in the new colour.
            TraceDataChangedSinceLastPaint = True
            gridPanorama.HighlightColor = clrGridAndBackGround.Color
            gridMeasure.HighlightColor = clrGridAndBackGround.Color
            RefreshGrids()
        End If
    End Sub
    Private Sub SetHighlightOpacity()
        ' dlgOpacity is created for each call and, unlike the other dialogs in this file, is not
        ' disposed afterward.
        Dim hlOpacity As New dlgOpacity

        hlOpacity.HighlightOpacity = gridPanorama.HighlightOpacity
        hlOpacity.ShowDialog()
        If (hlOpacity.DialogResult = Windows.Forms.DialogResult.OK) Then
            TraceDataChangedSinceLastPaint = True
            gridPanorama.HighlightOpacity = hlOpacity.HighlightOpacity
            gridMeasure.HighlightOpacity = hlOpacity.HighlightOpacity
            RefreshGrids()
        End If

    End Sub
    ''' <summary>
    ''' Clears all six theme menu checks. Each Set...Theme calls this first and then checks its own
    ''' item, so exactly one theme shows as selected.
    ''' </summary>
    Private Sub UncheckAllThemes()
        tsmiBlueGreen.Checked = False
        tsmiGreen.Checked = False
        tsmiGrayTheme.Checked = False
        tsmiMagenta.Checked = False
        tsmiYellow.Checked = False
        tsmiBlackWhite.Checked = False

    End Sub
    ''' <summary>
    ''' Every theme sets the same group of properties in the same order: backgrounds, trace,
    ''' notation, grid, highlight colour, opacity 30, fonts, menu check, redraw and saved setting. A
    ''' new theme must set all of them, or settings from the previous theme remain.
    ''' </summary>
    Private Sub SetBlueGreenTheme()
        Call UncheckAllThemes()

        gridMeasure.BackColor = Color.Black
        gridPanorama.BackColor = Color.Black
        CdfDisplay1.BackColor = Color.Black
        CdfDisplay1.GridBackground = Color.Black

        ' Trace and highlight share the brightest shade, notation is lighter, and grid lines use
        ' about half the trace intensity, for example (0,100,100) against (0,200,200).
        gridMeasure.TraceColor = Color.FromArgb(0, 200, 200)
        gridPanorama.TraceColor = Color.FromArgb(0, 200, 200)
        CdfDisplay1.TraceColor = Color.FromArgb(0, 200, 200)
        gridMeasure.NotationColor = Color.FromArgb(128, 255, 255)
        gridPanorama.NotationColor = Color.FromArgb(128, 255, 255)
        CdfDisplay1.FontColor = Color.FromArgb(128, 255, 255)

        gridMeasure.GridColor = Color.FromArgb(0, 100, 100)
        gridPanorama.GridColor = Color.FromArgb(0, 100, 100)
        CdfDisplay1.GridColor = Color.FromArgb(0, 100, 100)
        gridPanorama.HighlightColor = Color.FromArgb(0, 200, 200)
        gridMeasure.HighlightColor = Color.FromArgb(0, 200, 200)

        gridMeasure.HighlightOpacity = 30
        gridPanorama.HighlightOpacity = 30

        gridPanorama.FontName = DEFAULT_FONT_NAME
        ' The grids take the font as a name and a fixed size of 9, while CdfDisplay1 takes a Font
        ' object built with DEFAULT_FONT_SIZE, so the two sizes can differ.
        gridPanorama.FontSize = 9
        gridMeasure.FontName = DEFAULT_FONT_NAME
        gridMeasure.FontSize = 9
        CdfDisplay1.Font = New Font(DEFAULT_FONT_NAME, DEFAULT_FONT_SIZE)

        tsmiBlueGreen.Checked = True
        ' The redraw flag is set and RefreshGrids is called after all properties are assigned, so
        ' the displays repaint once with the complete theme.
        TraceDataChangedSinceLastPaint = True
        RefreshGrids()
        ' The theme name is stored as a display string in My.Settings rather than as the method
        ' name.
        My.Settings.DisplayTheme = "Blue-Green"
    End Sub
    Private Sub SetGrayTheme()
        Call UncheckAllThemes()

        gridMeasure.BackColor = Color.Black
        gridPanorama.BackColor = Color.Black
        CdfDisplay1.BackColor = Color.Black
        CdfDisplay1.GridBackground = Color.Black

        gridMeasure.TraceColor = Color.FromArgb(200, 200, 200)
        gridPanorama.TraceColor = Color.FromArgb(200, 200, 200)
        CdfDisplay1.TraceColor = Color.FromArgb(200, 200, 200)
        gridMeasure.NotationColor = Color.FromArgb(255, 255, 255)
        gridPanorama.NotationColor = Color.FromArgb(255, 255, 255)
        CdfDisplay1.FontColor = Color.FromArgb(255, 255, 255)

        gridMeasure.GridColor = Color.FromArgb(100, 100, 100)
        gridPanorama.GridColor = Color.FromArgb(100, 100, 100)
        CdfDisplay1.GridColor = Color.FromArgb(100, 100, 100)

        gridPanorama.HighlightColor = Color.FromArgb(200, 200, 200)
        gridMeasure.HighlightColor = Color.FromArgb(200, 200, 200)

        gridMeasure.HighlightOpacity = 30
        gridPanorama.HighlightOpacity = 30

        gridPanorama.FontName = DEFAULT_FONT_NAME
        gridPanorama.FontSize = 9
        gridMeasure.FontName = DEFAULT_FONT_NAME
        gridMeasure.FontSize = 9
        CdfDisplay1.Font = New Font(DEFAULT_FONT_NAME, DEFAULT_FONT_SIZE)

        tsmiGrayTheme.Checked = True
        TraceDataChangedSinceLastPaint = True
        RefreshGrids()
        My.Settings.DisplayTheme = "Gray"
    End Sub
    Private Sub SetGreenTheme()
        Call UncheckAllThemes()

        gridMeasure.BackColor = Color.Black
        gridPanorama.BackColor = Color.Black
        CdfDisplay1.BackColor = Color.Black
        CdfDisplay1.GridBackground = Color.Black

        gridMeasure.TraceColor = Color.FromArgb(0, 200, 0)
        gridPanorama.TraceColor = Color.FromArgb(0, 200, 0)
        CdfDisplay1.TraceColor = Color.FromArgb(0, 200, 0)
        gridMeasure.NotationColor = Color.FromArgb(255, 255, 0)
        gridPanorama.NotationColor = Color.FromArgb(255, 255, 0)
        CdfDisplay1.FontColor = Color.FromArgb(255, 255, 0)

        gridMeasure.GridColor = Color.FromArgb(0, 100, 0)
        gridPanorama.GridColor = Color.FromArgb(0, 100, 0)
        CdfDisplay1.GridColor = Color.FromArgb(0, 100, 0)
        gridPanorama.HighlightColor = Color.FromArgb(0, 200, 0)
        gridMeasure.HighlightColor = Color.FromArgb(0, 200, 0)

        gridMeasure.HighlightOpacity = 30
        gridPanorama.HighlightOpacity = 30

        gridPanorama.FontName = DEFAULT_FONT_NAME
        gridPanorama.FontSize = 9
        gridMeasure.FontName = DEFAULT_FONT_NAME
        gridMeasure.FontSize = 9
        CdfDisplay1.Font = New Font(DEFAULT_FONT_NAME, DEFAULT_FONT_SIZE)

        tsmiGreen.Checked = True
        TraceDataChangedSinceLastPaint = True
        RefreshGrids()
        My.Settings.DisplayTheme = "Green"
    End Sub
    ''' <summary>
    ''' This routine checks tsmiMagenta and stores "Magenta", although its name says maroon.
    ''' </summary>
    Private Sub SetMaroonTheme()
        Call UncheckAllThemes()
        gridMeasure.BackColor = Color.Black
        gridPanorama.BackColor = Color.Black
        CdfDisplay1.BackColor = Color.Black
        CdfDisplay1.GridBackground = Color.Black

        gridMeasure.TraceColor = Color.FromArgb(200, 0, 200)
        gridPanorama.TraceColor = Color.FromArgb(200, 0, 200)
        CdfDisplay1.TraceColor = Color.FromArgb(200, 0, 200)
        gridMeasure.NotationColor = Color.FromArgb(255, 128, 255)
        gridPanorama.NotationColor = Color.FromArgb(255, 128, 255)
        CdfDisplay1.FontColor = Color.FromArgb(255, 128, 255)

        gridMeasure.GridColor = Color.FromArgb(100, 0, 100)
        gridPanorama.GridColor = Color.FromArgb(100, 0, 100)
        CdfDisplay1.GridColor = Color.FromArgb(100, 0, 100)
        gridPanorama.HighlightColor = Color.FromArgb(200, 0, 200)
        gridMeasure.HighlightColor = Color.FromArgb(200, 0, 200)

        gridMeasure.HighlightOpacity = 30
        gridPanorama.HighlightOpacity = 30

        gridPanorama.FontName = DEFAULT_FONT_NAME
        gridPanorama.FontSize = 9
        gridMeasure.FontName = DEFAULT_FONT_NAME
        gridMeasure.FontSize = 9
        CdfDisplay1.Font = New Font(DEFAULT_FONT_NAME, DEFAULT_FONT_SIZE)

        tsmiMagenta.Checked = True
        TraceDataChangedSinceLastPaint = True
        RefreshGrids()
        My.Settings.DisplayTheme = "Magenta"
    End Sub
    Private Sub SetYellowTheme()
        Call UncheckAllThemes()

        gridMeasure.BackColor = Color.Black
        gridPanorama.BackColor = Color.Black
        CdfDisplay1.BackColor = Color.Black
        CdfDisplay1.GridBackground = Color.Black

        gridMeasure.TraceColor = Color.FromArgb(200, 200, 0)
        gridPanorama.TraceColor = Color.FromArgb(200, 200, 0)
        CdfDisplay1.TraceColor = Color.FromArgb(200, 200, 0)
        ' Unlike the other dark themes, the notation colour here is darker than the trace, and the
        ' highlight (185,185,0) differs from the trace colour.
        gridMeasure.NotationColor = Color.FromArgb(127, 127, 0)
        gridPanorama.NotationColor = Color.FromArgb(127, 127, 0)
        CdfDisplay1.FontColor = Color.FromArgb(127, 127, 0)

        gridMeasure.GridColor = Color.FromArgb(63, 63, 0)
        gridPanorama.GridColor = Color.FromArgb(63, 63, 0)
        CdfDisplay1.GridColor = Color.FromArgb(63, 63, 0)
        gridPanorama.HighlightColor = Color.FromArgb(185, 185, 0)
        gridMeasure.HighlightColor = Color.FromArgb(185, 185, 0)

        gridMeasure.HighlightOpacity = 30
        gridPanorama.HighlightOpacity = 30

        gridPanorama.FontName = DEFAULT_FONT_NAME
        gridPanorama.FontSize = 9
        gridMeasure.FontName = DEFAULT_FONT_NAME
        gridMeasure.FontSize = 9
        CdfDisplay1.Font = New Font(DEFAULT_FONT_NAME, DEFAULT_FONT_SIZE)

        tsmiYellow.Checked = True
        TraceDataChangedSinceLastPaint = True
        RefreshGrids()
        My.Settings.DisplayTheme = "Yellow"
    End Sub
    Private Sub SetBlackWhiteTheme()
        Call UncheckAllThemes()
        ' The only light theme: a white background with every foreground element in black,
        ' including highlight and grid lines. Only the highlight opacity of 30 keeps highlighted
        ' regions distinguishable.
        gridMeasure.BackColor = Color.White
        gridPanorama.BackColor = Color.White
        CdfDisplay1.BackColor = Color.White
        CdfDisplay1.GridBackground = Color.White

        gridMeasure.TraceColor = Color.Black
        gridPanorama.TraceColor = Color.Black
        CdfDisplay1.TraceColor = Color.Black
        gridMeasure.NotationColor = Color.Black
        gridPanorama.NotationColor = Color.Black
        CdfDisplay1.FontColor = Color.Black

        gridMeasure.GridColor = Color.Black
        gridPanorama.GridColor = Color.Black
        CdfDisplay1.GridColor = Color.Black
        gridPanorama.HighlightColor = Color.Black
        gridMeasure.HighlightColor = Color.Black

        gridMeasure.HighlightOpacity = 30
        gridPanorama.HighlightOpacity = 30

        gridPanorama.FontName = DEFAULT_FONT_NAME
        gridPanorama.FontSize = 9
        gridMeasure.FontName = DEFAULT_FONT_NAME
        gridMeasure.FontSize = 9
        CdfDisplay1.Font = New Font(DEFAULT_FONT_NAME, DEFAULT_FONT_SIZE)

        tsmiBlackWhite.Checked = True
        TraceDataChangedSinceLastPaint = True
        RefreshGrids()
        My.Settings.DisplayTheme = "Black & White"
    End Sub
    ''' <summary>
    ''' The dialog gets a reference to this form through _frmMain. gblSysMeasMtx is held while it is
    ''' open so that measurement code waiting on the same mutex pauses.
    ''' </summary>
    Private Sub DefineMkrs()
        Dim dMkr As New dlgMarkers

        dMkr._frmMain = Me
        If Not (m_hasMeasMutex) Then
            ' Waits at most 2000 ms. If the wait times out, the dialog still opens, m_hasMeasMutex
            ' stays False, and no release is attempted afterward.
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000, False)
        End If
        dMkr.ShowDialog()
        If (m_hasMeasMutex) Then
            ' A Mutex must be released by the thread that acquired it. Both the wait and the
            ' release run here on the UI thread, around the modal dialog.
            gblSysMeasMtx.ReleaseMutex()
        End If
        ' Cleared in every case, so the next call tries to acquire the mutex again instead of
        ' assuming it is still owned.
        m_hasMeasMutex = False

    End Sub
    ''' <summary>
    ''' Follows the same mutex pattern as DefineMkrs, with the same 2000 ms timeout and the same
    ''' release-only-if-held rule.
    ''' </summary>
    Private Sub DefineGates()
        Dim dGates As New dlgGates

        dGates._frmMain = Me
        If Not (m_hasMeasMutex) Then
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000, False)
        End If
        dGates.ShowDialog()
        If (m_hasMeasMutex) Then
            gblSysMeasMtx.ReleaseMutex()
        End If
        m_hasMeasMutex = False

    End Sub
    Private Sub SetDisplayFont()
        Dim remState As Boolean

        ' The measurement timer's state is saved and the timer is stopped while the font dialog is
        ' open. The saved state is restored at the end, so a timer that was already off stays off.
        remState = tmrMeas.Enabled
        tmrMeas.Enabled = False
        ' The font dialog is seeded from gridPanorama's name and size, which are treated as the
        ' current display font.
        dlgFont.Font = New System.Drawing.Font(gridPanorama.FontName, gridPanorama.FontSize)
        If dlgFont.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' If applying the font throws, the message says the font must support Regular, Bold
            ' and Underline. Any displays assigned before the failure keep the new font.
            Try
                gridPanorama.FontName = dlgFont.Font.Name
                gridPanorama.FontSize = dlgFont.Font.Size
                gridMeasure.FontName = dlgFont.Font.Name
                gridMeasure.FontSize = dlgFont.Font.Size
                CdfDisplay1.Font = New Font(dlgFont.Font.Name, dlgFont.Font.Size)
            Catch ex As Exception
                MsgBox("Error Encountered: " & vbCrLf & vbCrLf & _
                       "Selected font must support ""Regular"", ""Bold"" and ""Underline""" & vbCrLf & _
                       "styles. """ & dlgFont.Font.Name & """ does not support these styles." & vbCrLf & _
                       "The font has not been changed.", MsgBoxStyle.Exclamation)
            End Try
        End If

        ' The trace is repainted whether the dialog was confirmed, cancelled or failed, and then
        ' the timer is restored.
        PaintTheTrace()
        tmrMeas.Enabled = remState
    End Sub
    ''' <summary>
    ''' Reads the check state already set on tsmiGridOff. One division each way leaves only the
    ''' outer frame, and ten divisions draw the full graticule.
    ''' </summary>
    Private Sub SetGridOnOff()
        If tsmiGridOff.Checked = True Then
            My.Settings.GridOn = False
            gridPanorama.HorizontalDivisions = 1
            gridPanorama.VerticalDivisions = 1
            gridMeasure.HorizontalDivisions = 1
            gridMeasure.VerticalDivisions = 1
        Else
            My.Settings.GridOn = True
            gridPanorama.HorizontalDivisions = 10
            gridPanorama.VerticalDivisions = 10
            ' Notation cell (2,4) shows the span between entries 1 and 3 of GridDefinitionTmAmp
            ' divided by the ten divisions. For example, entries 20 and -80 give 10. Abs keeps the
            ' value positive whichever entry is larger.
            gridPanorama.NotationText(2, 4) = Math.Abs((gridPanorama.GridDefinitionTmAmp(1) - gridPanorama.GridDefinitionTmAmp(3)) / 10)
            gridMeasure.HorizontalDivisions = 10
            gridMeasure.VerticalDivisions = 10
            gridMeasure.NotationText(2, 4) = Math.Abs((gridMeasure.GridDefinitionTmAmp(1) - gridMeasure.GridDefinitionTmAmp(3)) / 10)
        End If
        ' Runs in both branches, so the grids redraw with the new divisions and the GridOn setting
        ' is saved before the redraw.
        RefreshGrids()
    End Sub

    ''' <summary>
    ''' Each theme handler is wired to two menu items, so both places that offer the same theme
    ''' share one routine.
    ''' </summary>
    Private Sub tsmiBlueGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiBlueGreen.Click, tsmiBlueGreenTheme.Click
        Call SetBlueGreenTheme()
    End Sub
    Private Sub tsmiGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiGreen.Click, tsmiGreenTheme.Click
        Call SetGreenTheme()
    End Sub
    Private Sub tsmiMagenta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiMagenta.Click, tsmiMaroonTheme.Click
        Call SetMaroonTheme()
    End Sub
    Private Sub tsmiYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiYellow.Click, tsmiYellowTheme.Click
        Call SetYellowTheme()
    End Sub
    ''' <summary>
    ''' tsmiBlackWhite is both a click source here and one of the items that UncheckAllThemes
    ''' clears.
    ''' </summary>
    Private Sub tsmiBW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiBW.Click, tsmiBlackWhite.Click
        Call SetBlackWhiteTheme()
    End Sub
    Private Sub tsmiGrayTheme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiGrayTheme.Click, tsmiGray.Click
        Call SetGrayTheme()
    End Sub
    ''' <summary>
    ''' The toolbar button and the menu item both open the marker dialog through DefineMkrs.
    ''' </summary>
    Private Sub DefineMarkers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click, mnuMkrsDefine.Click
        Call DefineMkrs()
    End Sub
    Private Sub DefineGates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click, mnuDefineGates.Click
        Call DefineGates()
    End Sub
    ''' <summary>
    ''' The toolbar button and the menu item share SetDisplayFont, including its timer pause and
    ''' restore.
    ''' </summary>
    Private Sub GridFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click, mnuGridFont.Click
        Call SetDisplayFont()
    End Sub
    Private Sub DisplayBackColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayBackColorToolStripMenuItem.Click, mnuBackcolor.Click
        Call SetTraceBackColor()
    End Sub
    Private Sub TraceColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TraceColorToolStripMenuItem.Click, mnuTraceColor.Click
        Call SetTraceColor()
    End Sub
    Private Sub tsmiGridColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiGridColor.Click, mnuGridColor.Click
        Call SetGridColor()
    End Sub
    Private Sub TextNotationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextNotationToolStripMenuItem.Click, mnuNotationColor.Click
        Call SetNotationColor()
    End Sub
    Private Sub HighlightColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HighlightColorToolStripMenuItem.Click, tmsiHighlightColor.Click
        Call SetHighlightColor()
    End Sub
    Private Sub HighlightOpacityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HighlightOpacityToolStripMenuItem.Click, tmsiHighlightOpacity.Click
        Call SetHighlightOpacity()
    End Sub
    Private Sub tsBtnGridOnOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnGridOnOff.Click
        ' PerformClick raises tsmiGridOff's Click event as if the menu item had been clicked, so
        ' the toolbar button follows the same path as the menu.
        tsmiGridOff.PerformClick()
    End Sub
    ''' <summary>
    ''' This handler has no Handles clause, so it runs only if it is attached elsewhere.
    ''' </summary>
    Private Sub MeasDataBackcolorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call SetMeasurementsBackColor()
    End Sub
    Private Sub DotNetBarManager1_DockTabClosing(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.DockTabClosingEventArgs) Handles DotNetBarManager1.DockTabClosing
        ' Setting RemoveDockTab to False keeps the closing tab's dock item in its bar, so
        ' ShowPanels_Click can make it visible again.
        e.RemoveDockTab = False
    End Sub
    Private Sub ShowPanels_Click(sender As Object, e As EventArgs) Handles ToolStripButton14.Click
        ' Layout is suspended while many items change visibility, and the Finally block resumes it
        ' even if a step throws.
        DotNetBarManager1.SuspendLayout = True
        Try
            For Each bar As DevComponents.DotNetBar.Bar In DotNetBarManager1.Bars
                ' Only bars docked on the document side have their DockContainerItem children made
                ' visible. Each loop item is cast to DockContainerItem.
                If bar.DockSide = DevComponents.DotNetBar.eDockSide.Document Then
                    For Each item As DevComponents.DotNetBar.DockContainerItem In bar.Items
                        item.Visible = True
                    Next
                End If
                ' Every bar, on any dock side, is made visible again, whatever happened to its
                ' items.
                If bar.Visible = False Then
                    bar.Visible = True
                End If
            Next
        Finally
            DotNetBarManager1.SuspendLayout = False
        End Try
    End Sub
End Class
