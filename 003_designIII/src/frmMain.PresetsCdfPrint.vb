' Drives the form's statistics view, its printing, the presets and a few toolbar actions. A CDF,
' CCDF or PDF trace is built from a copy of the power samples, or a black-on-white image of that
' view is captured for print preview. Startup and instrument presets write defaults into the
' current state register and apply them. Handlers that change state stop both measurement timers
' first, take the rwlStateOut writer lock and then the gblSysMeasMtx mutex, and release them in
' reverse order. They then restart the timer chosen by contSweep. Other handlers check whether a
' filter and sweep-time choice passes the calibration test, route toolbar buttons to their menu
' items, and copy auto-measure results to the clipboard.
#Region "IMPORTS"

Imports System.Text
Imports System.Math
Imports System.Threading
Imports System.Convert
Imports System.Drawing.Imaging

Imports GblNotation.clsSR_State
Imports GblNotation.GblNotation
Imports design_III.frmFunc
Imports design_III.Cal_Data
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Imports CDF
Imports CGrid
Imports CGrid.Gates
Imports CGrid.Markers
Imports PwrMeasHiLvl
Imports PwrMeasHiLvl.PWR_MEAS

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "CONSTANTS AND SRL VARIABLES"

    Private Const SRCCOPY As Int32 = &HCC0020


    'Module Scope Constants---------------------------------------------------------

#End Region

    ''' <summary>
    ''' Declared WithEvents so its print events can be bound with Handles clauses.
    ''' </summary>
    Private WithEvents PD As System.Drawing.Printing.PrintDocument



#Region "CDF"
#End Region

#Region "DATA MEMBERS"
#End Region

#Region "CONTROLS"
#End Region


#Region "FUNCTIONS"

#Region "DISPLAY INFORMATION"

    ''' <summary>
    ''' One handler serves all three radio buttons. When the user picks a new mode, CheckedChanged
    ''' fires for the button that clears and for the one that sets, so the trace is rebuilt twice.
    ''' Both runs read the same Checked state and give the same result.
    ''' </summary>
    Private Sub rbCDF_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                Handles rbCCDF.CheckedChanged, rbCDF.CheckedChanged, _
                                        rbPDF.CheckedChanged
        Dim scaleFactor As Single = 0.0
        Dim resFctr As Single = DEFAULT_PDF_RES
        Dim strngLim As Single
        Dim endLim As Single
        Dim tr() As Drawing.PointF
        ' Work is done only while CDF_CCDF_PDF_Cntr is zero. Otherwise the display and the
        ' run-count label keep what they had.
        If CDF_CCDF_PDF_Cntr.Equals(0) Then
            strngLim = 0.0
            endLim = 0.0

            ' Blank or non-numeric limit text falls back to -40 for the start and 20 for the end.
            ' For example, a minimum of "abc" with an empty maximum gives a range of -40 to 20.
            If Trim$(cboMinPower.Text).Length > 0 Then
                If (IsNumeric(cboMinPower.Text)) Then
                    strngLim = Single.Parse(cboMinPower.Text)
                Else
                    strngLim = -40
                End If
            Else
                strngLim = -40
            End If

            If Trim$(cboMaxPower.Text).Length > 0 Then
                If (IsNumeric(cboMaxPower.Text)) Then
                    endLim = Single.Parse(cboMaxPower.Text)
                Else
                    endLim = 20
                End If
            Else
                endLim = 20
            End If

            ' PointF is a structure, so the cloned array holds independent values. TraceCreator
            ' works on cdfPts and never touches pts.
            cdfPts = CType(pts.Clone, Drawing.PointF())

            If rbCCDF.Checked Then
                ' A VB ReDim takes the upper bound, so the trace holds LENGTH_OF_CDF_TRACE + 1
                ' points.
                ReDim tr(LENGTH_OF_CDF_TRACE)
                ' The resolution box only affects the PDF, so it is greyed out for both cumulative
                ' modes.
                cboPDFRes.Enabled = False
                lblPDFRes.Enabled = False

                TraceCreator.CCDF(tr, cdfPts, strngLim, endLim, scaleFactor)

                CdfDisplay1.DisplayMode = CDFDisplay.DISPLAY_MODE.CUMMULATIVE

            ElseIf rbCDF.Checked Then
                ReDim tr(LENGTH_OF_CDF_TRACE)
                cboPDFRes.Enabled = False
                lblPDFRes.Enabled = False
                TraceCreator.CDF(tr, cdfPts, strngLim, endLim, scaleFactor)
                CdfDisplay1.DisplayMode = CDFDisplay.DISPLAY_MODE.CUMMULATIVE
            ElseIf rbPDF.Checked Then
                ReDim tr(LENGTH_OF_PDF_TRACE)
                cboPDFRes.Enabled = True
                lblPDFRes.Enabled = True
                Try
                    ' Text that CSng cannot convert, such as an empty box, drops to
                    ' DEFAULT_PDF_RES instead of stopping the redraw.
                    resFctr = CSng(cboPDFRes.Text)

                Catch ex As Exception
                    resFctr = DEFAULT_PDF_RES

                End Try


                TraceCreator.PDF(tr, cdfPts, strngLim, endLim, resFctr, scaleFactor)
                CdfDisplay1.DisplayMode = CDFDisplay.DISPLAY_MODE.PDF
            End If

            ' The display gets the same limits the trace was built with, so its power axis matches
            ' the trace's range.
            CdfDisplay1.MinPower = strngLim
            CdfDisplay1.MaxPower = endLim
            CdfDisplay1.Trace = tr
            CdfDisplay1.Refresh()

            ' The label shows its Tag prefix followed by the counter, which is always 0 at this
            ' point.
            lblCDFRunCount.Text = lblCDFRunCount.Tag.ToString & CDF_CCDF_PDF_Cntr.ToString

        End If

    End Sub

    Private Sub cboCDFDataSource_SelectedIndexChanged(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles cboCDFDataSource.SelectedIndexChanged
        If cboCDFDataSource.SelectedIndex >= 0 Then
            ' The list index is cast straight to CDF_DATA_SOURCE, so the list order must follow
            ' the enum order. An index of -1, meaning nothing is selected, is ignored.
            cdfDataSource = CType(cboCDFDataSource.SelectedIndex, CDF_DATA_SOURCE)
        End If

    End Sub

    ''' <summary>
    ''' Switches the statistics display to print colors and a 10-point font, captures it and shows
    ''' the preview. The display's own look is restored afterwards.
    ''' </summary>
    Private Sub CDFCCDFDisplayToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CDFCCDFDisplayToolStripMenuItem.Click
        Dim scnSz As Point
        Dim savGridColor As Color, savTraceColor As Color
        Dim savBCKR As Color
        Dim savFN As String, savFS As Single

        Dim fontColor As Color


        ' If the display is hidden, docCDF is selected first, before the capture below.
        If Not CdfDisplay1.Visible Then
            docCDF.Selected = True
        End If

        ' Colors are saved only when print colors are on. GridBackground is not saved; on restore
        ' it takes the saved BackColor.
        If mnuUsePrintColors.Checked Then
            savBCKR = Me.CdfDisplay1.BackColor
            savTraceColor = Me.CdfDisplay1.TraceColor
            savGridColor = CdfDisplay1.GridColor
            fontColor = CdfDisplay1.FontColor
            Me.CdfDisplay1.BackColor = Color.White
            CdfDisplay1.GridBackground = Color.White

            CdfDisplay1.TraceColor = Color.Black
            CdfDisplay1.FontColor = Color.Black
            CdfDisplay1.GridColor = Color.Black

        End If

        printingMeasure = False
        If Not m_hasMeasMutex Then
            ' WaitOne returns False after 2000 ms without the mutex. The capture then goes ahead
            ' anyway, and the Finally block skips the release.
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000, False)
        End If

        scnSz = Me.Size

        'save the current font of the Cdf display.
        savFN = CdfDisplay1.Font.Name
        savFS = CdfDisplay1.Font.Size

        'resize the font
        CdfDisplay1.Font = New Font(DEFAULT_FONT_NAME, 10.0!)

        'capture an image of CdfDisplay, drawn anew in the print font and colors
        CdfDisplay1.Refresh()
        printBMP = CaptureControl(CdfDisplay1)

        Try
        PreviewPrintBMP()
        Finally
        ' A failed page setup or preview still restores the display and gives the mutex back.
        ' Only name and size are restored, so the style comes back as Regular.
        CdfDisplay1.Font = New Font(savFN, savFS)

        If mnuUsePrintColors.Checked Then
            Me.CdfDisplay1.BackColor = savBCKR
            CdfDisplay1.GridBackground = savBCKR
            CdfDisplay1.TraceColor = savTraceColor
            CdfDisplay1.GridColor = savGridColor

            CdfDisplay1.FontColor = fontColor

        End If
        ' Releasing a mutex this thread does not own throws, so the release depends on the
        ' ownership flag.
        If m_hasMeasMutex Then
            gblSysMeasMtx.ReleaseMutex()
        End If
        m_hasMeasMutex = False
        End Try
    End Sub
#End Region

#Region "CHANGE STATE CODE"

#Region "TREEVIEW FONT"
    ''' <summary>
    ''' The toolbar button and any other caller share SetTreeViewFont.
    ''' </summary>
    Private Sub ResultsFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        SetTreeViewFont()

    End Sub

    ''' <summary>
    ''' tmrMeas is paused while the modal font dialog is open and then set back to its earlier
    ''' state. tmrSingleSweep is left alone.
    ''' </summary>
    Private Sub SetTreeViewFont()
        Dim enab As Boolean = tmrMeas.Enabled
        tmrMeas.Enabled = False

        dlgFont.Font = tvResults.Font
        If dlgFont.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' A Font built from only a name and size has Regular style. A family without a
                ' Regular style makes the constructor throw, and the catch below reports that.
                tvResults.Font = New Font(dlgFont.Font.Name, dlgFont.Font.Size)
            Catch ex As Exception
                MsgBox("Error Encountered: " & vbCrLf & vbCrLf & _
                       "Selected font must support ""Regular"", ""Bold"" and ""Underline""" & vbCrLf & _
                       "styles. """ & dlgFont.Font.Name & """ does not support these styles." & vbCrLf & _
                       "The font has not been changed.", MsgBoxStyle.Exclamation)
            End Try
        End If

        ' The trace is repainted whether the dialog was confirmed or cancelled.
        PaintTheTrace()
        tmrMeas.Enabled = enab

    End Sub

#End Region

    Private Sub tsbMeasNotOnOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMeasNotOnOff.Click
        blnShowMeasNotation = Not blnShowMeasNotation
        ' The toggle is stored in user settings, so later sessions start with the same notation
        ' choice.
        My.Settings.MeasNotationOn = blnShowMeasNotation

        If (Not contSweep) Then
            PaintTheTrace()
        End If

    End Sub

#Region "STARTUP PRESET"
    ''' <summary>
    ''' Applies the stored current-state register at startup. The grid and results font are first
    ''' put back to a known state.
    ''' </summary>
    Private Sub StartupPreset()
        tmrMeas.Enabled = False
        tmrSingleSweep.Enabled = False

        'acquire System Register lock
        rwlStateOut.AcquireWriterLock(2000)
        If Not m_hasMeasMutex Then
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000, False)
        End If

        ' Two separate checks can each click tsmiGridOff. One runs when the item is checked, the
        ' other when gridPanorama has a single horizontal division.
        If tsmiGridOff.Checked Then
            tsmiGridOff.PerformClick()
        End If
        tvResults.Font = New Font(DEFAULT_FONT_NAME, DEFAULT_FONT_SIZE)

        If gridPanorama.HorizontalDivisions = 1 Then
            tsmiGridOff.PerformClick()
        End If

        ' The register is applied while both the writer lock and the mutex are held, so no
        ' measurement tick can read a half-applied state.
        ReadCurrentStateFromReg(CURR_STATE_REGISTER)
        If m_hasMeasMutex Then
            gblSysMeasMtx.ReleaseMutex()
        End If
        m_hasMeasMutex = False

        'release System Register lock
        rwlStateOut.ReleaseWriterLock()


        ' Exactly one timer ends up enabled: continuous sweep or single sweep. tmrMeas runs until the
        ' recall of the state at closing is finished, in single sweep too.
        tmrMeas.Enabled = contSweep Or RECALL_IN_PROGRESS
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled

    End Sub

#End Region

#Region "GET COLOR FROM PRINTER"
    Private Sub GetColors()

    End Sub

#End Region

#Region "INSTRUMENT PRESET"
    ''' <summary>
    ''' Uses the same lock order as StartupPreset. Defaults are written into SRState(CURR_STATE_REGISTER)
    ''' before that register is read at the end.
    ''' </summary>
    Private Sub tsiInstReset_Click(ByVal sender As System.Object, _
         ByVal e As System.EventArgs) Handles tsiInstReset.Click, mnuPreset.Click
        ' Timers are stopped before either lock is taken, so no tick starts while the defaults are
        ' written.
        tmrMeas.Enabled = False
        tmrSingleSweep.Enabled = False

        'acquire System Register lock
        rwlStateOut.AcquireWriterLock(2000)
        If Not m_hasMeasMutex Then
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000, False)
        End If

        ' Markers and gates are turned off through their buttons. The loops below also clear each
        ' marker and gate in the register.
        btnAllMarkersOff.PerformClick()
        btnAllGatesOff.PerformClick()
        With SRState(CURR_STATE_REGISTER)

            .Averages = 1
            .AvgMode = AVG_MODE.AUTO_RESET
            .DlyState = DLY_STATE.OFF
            .DlyVal = 0
            ' The Filter/Poles pair depends on blnFiltersOn: 1/0 without filters, 9/2 with them.
            If Not blnFiltersOn Then
                .Filter = FLT_IDX.F_100K
                .Poles = 0
            Else
                .Filter = FLT_IDX.F_10M
                .Poles = 2
            End If
            .Freq = DEFAULT_FREQ
            mnuReallyOffA.PerformClick()
            mnuReallyOffB.PerformClick()
            mnuReallyOffC.PerformClick()
            mnuReallyOffD.PerformClick()
            mnuReallyOffE.PerformClick()
            ' Both bounds are included, so every gate from FIRST_GATE_IDX through LAST_GATE_IDX is
            ' set to off.
            For gt As Integer = FIRST_GATE_IDX To LAST_GATE_IDX
                .Gat(gt).GatState = GATE_STATES.GS_OFF
            Next

            .MeasUnits = MEAS_UNITS.DBM
            For mt As Integer = FIRST_MARKER_IDX To LAST_MARKER_IDX
                .Mkr(mt).MkrState = MkrStates.OFF
            Next
            .OffsetState = False
            .OffsetVal = 0.0#

            .RefLvl = DEFAULT_REF_LEVEL

            .RefLvlRngRes = DEFAULT_NOISE_FLOOR
            ' ReDim without Preserve drops any stored response data and makes 202 zeroed entries
            ' in each array, indexes 0 to 201.
            ReDim .ReponseFreq(201)
            ReDim .ResponseAmp(201)
            .ResponseEnabled = RESP_ENAB.OFF
            .ResponseUsed = RESP_USED.NOTUSED
            .StartHighLight = 0.0#
            .StopHighLight = DEFAULT_TRACE_LEN
            .SwpIdx = SWP_TIME_IDX.ST_10000
            ' The sweep time is read from the sweepTime table at the same index, so SwpIdx and
            ' SwpTime agree.
            .SwpTime = sweepTime(SWP_TIME_IDX.ST_10000)
            .ThrshldState = THRSHLD_STATE.OFF

            ' On the LB680A the threshold goes to the form's threshold field and the toolbar text,
            ' not to .ThrshldVal. The format right-aligns it in 8 characters with three decimals,
            ' so -10 shows as "  -10.000 dBm".
            If MN = GblNotation.MODEL_NUMBER.LB680A Then
                Me.threshold = DEFAULT_THRESHOLD_LB680A
                tsbtnThreshold.Text = String.Format(Me.tsbtnThreshold.Tag.ToString & "{0,8:F3} dBm", threshold)
            Else
                .ThrshldVal = DEFAULT_THRESHOLD

            End If
            ' The pulse criterion resets to 3 dB, and the menu text becomes its Tag followed by
            ' "3.00 dB".
            PULSE_RF_CRIT = 3.0
            tsmiPulseCrit.Text = String.Format(tsmiPulseCrit.Tag.ToString & "{0:F2} dB", PULSE_RF_CRIT)

            .TrgEdge = DLL_Ifc.TRIGGER_EDGE.POSITIVE
            .TrgLvl = -35
            .TrgMode = TRG_MODE.CONT
            .TrgSrc = TRG_SRC.INT_AUTO
            .TriggerOutEnabled = 0
            .TriggerOutInverted = 0

            'use the default font style and size.

            tvResults.Font = New Font(DEFAULT_FONT_NAME, DEFAULT_FONT_SIZE)
            If gridPanorama.HorizontalDivisions = 1 Then
                tsmiGridOff.PerformClick()
            End If

            ' The register is read inside the With block, after every default above has been
            ' written to it.
            ReadCurrentStateFromReg(CURR_STATE_REGISTER)
        End With

        If m_hasMeasMutex Then
            gblSysMeasMtx.ReleaseMutex()
        End If
        m_hasMeasMutex = False

        'release System Register lock
        rwlStateOut.ReleaseWriterLock()


        ' Unlike StartupPreset, this ignores RECALL_IN_PROGRESS. Only contSweep picks the timer.
        tmrMeas.Enabled = contSweep
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled

    End Sub

#End Region

    ''' <summary>
    ''' Returns False early when no video filter is in play: polIdx 0, a filter of 10 kHz, 2 MHz, 3
    ''' MHz or 5 MHz, or a sweep of 5 ms or longer. Otherwise it compares the phase the filter turns
    ''' through in one sample period against a limit that depends on the pole count.
    ''' </summary>
    Private Function IsOutOfCal(ByVal swpTimeIdx As SWP_TIME_IDX, ByVal fltIdx As Integer, _
                    ByVal polIdx As Integer) As Boolean
        'This function determines if an instrument settings would be
        'out of cal
        Dim slctVideoFlt As Object = True
        Dim swpTime As Double
        Dim points As Double
        Dim swpTimePerPt As Double
        Dim flt As Double
        Dim radians As Object

        ' Only polIdx 0 clears the flag here. Values 1 and 2 go on to the filter check.
        Select Case polIdx
            Case 1, 2
            Case 0
                slctVideoFlt = False
        End Select

        If slctVideoFlt = False Then
            IsOutOfCal = False
            Exit Function
        End If

        Select Case fltIdx
            Case FLT_IDX.F_100K
                flt = 100000
            Case FLT_IDX.F_200K
                flt = 200000
            Case FLT_IDX.F_300K
                flt = 300000
            Case FLT_IDX.F_500K
                flt = 500000
            Case FLT_IDX.F_1M
                flt = 1000000
            Case FLT_IDX.F_10K, FLT_IDX.F_2M, _
                    FLT_IDX.F_3M, FLT_IDX.F_5M
                slctVideoFlt = False
        End Select

        If slctVideoFlt = False Then
            IsOutOfCal = False
            Exit Function
        End If

        Select Case swpTimeIdx
            Case SWP_TIME_IDX.ST_10
                swpTime = 0.00001
            Case SWP_TIME_IDX.ST_100
                swpTime = 0.0001
            Case SWP_TIME_IDX.ST_1000
                swpTime = 0.001
            Case SWP_TIME_IDX.ST_10000
                swpTime = 0.01
                slctVideoFlt = False
            Case SWP_TIME_IDX.ST_100000
                swpTime = 0.1
                slctVideoFlt = False
            Case SWP_TIME_IDX.ST_1000000
                swpTime = 1.0
                slctVideoFlt = False
            Case SWP_TIME_IDX.ST_20
                swpTime = 0.00002
            Case SWP_TIME_IDX.ST_200
                swpTime = 0.0002
            Case SWP_TIME_IDX.ST_2000
                swpTime = 0.002
            Case SWP_TIME_IDX.ST_20000
                swpTime = 0.02
                slctVideoFlt = False
            Case SWP_TIME_IDX.ST_200000
                swpTime = 0.2
                slctVideoFlt = False
            Case SWP_TIME_IDX.ST_50
                swpTime = 0.00005
            Case SWP_TIME_IDX.ST_500
                swpTime = 0.0005
            Case SWP_TIME_IDX.ST_5000
                swpTime = 0.005
                slctVideoFlt = False
            Case SWP_TIME_IDX.ST_50000
                swpTime = 0.05
                slctVideoFlt = False
            Case SWP_TIME_IDX.ST_500000
                swpTime = 0.5
                slctVideoFlt = False

        End Select

        If slctVideoFlt = False Then
            IsOutOfCal = False
            Exit Function
        End If

        ' Samples are counted at 48e6 per second and capped at 10000. The cap applies once the
        ' sweep passes about 208.3 µs, which is 10000 / 48e6. Below that, the time per point is
        ' always 1/48e6, about 20.83 ns.
        points = swpTime * 48000000.0#

        If points > 10000.0# Then
            points = 10000.0#
        End If

        swpTimePerPt = swpTime / points

        ' Phase per point is the time per point times 2π times the filter frequency. For example,
        ' ST_1000 with F_1M gives 0.001 s over a capped 10000 points, which is 1e-7 s per point.
        ' The phase is then 1e-7 × 6.283e6 ≈ 0.628, which is not below 0.3, so the result for
        ' polIdx 2 is False.
        radians = (swpTimePerPt) * (2.0# * PI * flt)
        If polIdx = 2 Then
            slctVideoFlt = radians < 0.3
        ElseIf polIdx = 1 Then
            slctVideoFlt = radians < 0.03
        End If

        ' Another example: ST_10 with F_100K gives 480 points and about 2.083e-8 s per point. The
        ' phase is about 0.0131, below both limits, so the result is True for one pole and for
        ' two.
        IsOutOfCal = slctVideoFlt
    End Function



#End Region

#Region "PRINTING"


    Private Sub tsbtnPrintBW_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                            Handles tsbtnPrintBW.Click
        ' The flag flips on each click, and the check-mark image shows its new value. The
        ' statistics print handler reads this flag to choose print colors.
        mnuUsePrintColors.Checked = Not mnuUsePrintColors.Checked

        If mnuUsePrintColors.Checked Then
            tsbtnPrintBW.Image = My.Resources.CHECKMRK.ToBitmap
        Else
            tsbtnPrintBW.Image = My.Resources.NO_CHECKMRK.ToBitmap
        End If

    End Sub

    ''' <summary>
    ''' The print, store and recall toolbar buttons each call PerformClick on a menu item. Both
    ''' paths then run the same handler.
    ''' </summary>
    Private Sub tsbtnPrintPanorama_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnPrintPanorama.Click
        mnuPrintPanorama.PerformClick()
    End Sub

    Private Sub tsbtnPrintMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnPrintMeasure.Click
        mnuPrintMeasure.PerformClick()
    End Sub

    Private Sub tsbtnPrintCDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnPrintCDF.Click
        CDFCCDFDisplayToolStripMenuItem.PerformClick()
    End Sub

#End Region

#Region "SAVE AND RECALL INSTRUMENT STATE"

    Private Sub tsbtnStoreRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnStoreRegister.Click
        tsmiStore.PerformClick()
    End Sub

    Private Sub tsbtnRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnRecall.Click
        tsmiRecall.PerformClick()
    End Sub

    Private Sub tsbtnStoreByName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnStoreByName.Click
        tmsiStoreNamedState.PerformClick()
    End Sub

    Private Sub tsbntRecallName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbntRecallName.Click
        tmsiRecallNamedState.PerformClick()
    End Sub

#End Region

    Private Sub About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        mnuAbout.PerformClick()
    End Sub

    Private Sub Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click, mnuExit.Click
        ' Closing the form runs its normal closing handlers; no locks are taken here.
        Me.Close()

    End Sub


    Private Sub SetAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click, mnuSetAddress.Click
        'Make an object of  the change address dialog
        Dim dlg As New dlgSetAddress
        Dim newAddr As Integer

        dlg.Address = Addr
        dlg.ShowDialog()
        ' On OK, the instrument at Addr is moved to the new address through DLL_Ifc and the form
        ' closes. Cancel changes nothing.
        If dlg.DialogResult = Windows.Forms.DialogResult.OK Then
            newAddr = dlg.Address
            DLL_Ifc.LB_ChangeAddress(Addr, newAddr)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only the writer lock is taken here, with a 5000 ms timeout. The measurement mutex is not
    ''' used.
    ''' </summary>
    Private Sub tsmiPulseCrit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiPulseCrit.Click
        tmrMeas.Enabled = False
        tmrSingleSweep.Enabled = False

        'acquire System Register lock
        rwlStateOut.AcquireWriterLock(5000)

        SetPulseCriteria()

        'release System Register lock
        rwlStateOut.ReleaseWriterLock()

        tmrMeas.Enabled = contSweep
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled

    End Sub

    ''' <summary>
    ''' Builds lines of label, tab, value, tab, unit, each ended with CRLF. Duty cycle is multiplied
    ''' by 100 to give a percentage. Rise and fall times are multiplied by 1000 and labelled nsec,
    ''' which means the stored values are treated as microseconds.
    ''' </summary>
    Private Sub tsmiCopyAutoMeasureData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiCopyAutoMeasureData.Click
        Dim sb As New System.Text.StringBuilder

        sb.Append("Duty Cycle")
        sb.Append(vbTab)

        ' "##0.0###" always prints at least one decimal and rounds to at most four. For example, a
        ' DCVal of 0.125 shows as "12.5" and 0.00123456 shows as "0.1235".
        sb.Append((Me.autoMeasRslt.DCVal * 100.0#).ToString("##0.0###"))
        sb.Append(vbTab)

        sb.Append("%")
        sb.Append(vbCrLf)

        sb.Append("Average Power")
        sb.Append(vbTab)

        sb.Append(Me.autoMeasRslt.AvgPwr.ToString("###0.0###"))
        sb.Append(vbTab)

        sb.Append("dBm")
        sb.Append(vbCrLf)

        sb.Append("Peak Power")
        sb.Append(vbTab)

        sb.Append(Me.autoMeasRslt.PkPwr.ToString("###0.0###"))
        sb.Append(vbTab)

        sb.Append("dBm")
        sb.Append(vbCrLf)

        sb.Append("Pulse Power")
        sb.Append(vbTab)

        sb.Append(Me.autoMeasRslt.PlsPwr.ToString("###0.0###"))
        sb.Append(vbTab)

        sb.Append("dBm")
        sb.Append(vbCrLf)

        sb.Append("Crest Factor")
        sb.Append(vbTab)

        sb.Append(Me.autoMeasRslt.CF.ToString("###0.0###"))
        sb.Append(vbTab)

        sb.Append("dB")
        sb.Append(vbCrLf)

        sb.Append("Droop")
        sb.Append(vbTab)

        sb.Append(Me.autoMeasRslt.DroopVal.ToString("###0.0###"))
        sb.Append(vbTab)
        sb.Append("dB")
        sb.Append(vbCrLf)

        sb.Append("Overshoot")
        sb.Append(vbTab)

        sb.Append(Me.autoMeasRslt.OverShootVal.ToString("###0.0###"))
        sb.Append(vbTab)

        sb.Append("dB")
        sb.Append(vbCrLf)

        sb.Append("Fall Time")
        sb.Append(vbTab)

        sb.Append((Me.autoMeasRslt.FT * 1000.0#).ToString("###0.0###"))
        sb.Append(vbTab)

        sb.Append("nsec")
        sb.Append(vbCrLf)

        sb.Append("PRT")
        sb.Append(vbTab)

        sb.Append(Me.autoMeasRslt.PRTVal.ToString("###0.0###"))
        sb.Append(vbTab)

        sb.Append("usec")
        sb.Append(vbCrLf)

        sb.Append("PRF")
        sb.Append(vbTab)

        sb.Append(Me.autoMeasRslt.PRFVal.ToString("###0.0###"))
        sb.Append(vbTab)

        sb.Append("Hz")
        sb.Append(vbCrLf)

        sb.Append("Pulse Width")
        sb.Append(vbTab)

        sb.Append(Me.autoMeasRslt.PW.ToString("###0.0###"))
        sb.Append(vbTab)

        sb.Append("usec")
        sb.Append(vbCrLf)

        sb.Append("Rise Time")
        sb.Append(vbTab)

        sb.Append((Me.autoMeasRslt.RT * 1000.0#).ToString("###0.0###"))
        sb.Append(vbTab)

        sb.Append("nsec")
        sb.Append(vbCrLf)

        sb.Append("On-Off Ratio")
        sb.Append(vbTab)

        sb.Append(Me.autoMeasRslt.OnOffRatioVal.ToString("###0.0###"))
        sb.Append(vbTab)

        sb.Append("dB")
        sb.Append(vbCrLf)

        ' The clipboard is cleared and then given the whole block as one text item. The string is
        ' never empty, since every label is appended.
        Clipboard.Clear()
        Clipboard.SetText(sb.ToString)
    End Sub

#End Region

End Class
