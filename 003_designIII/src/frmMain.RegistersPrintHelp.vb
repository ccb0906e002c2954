Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "State Registers"

    ''' <summary>
    ''' The recall twin of tsmiStore_Click: the register picked in dlgStore is loaded and applied;
    ''' the tick finishes the recall (FinishRecallReg) once the sensor has swept with it.
    ''' </summary>
    Private Sub tsmiRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiRecall.Click
        Dim dlgRCL As New dlgStore

        If (m_hasMeasMutex = False) Then
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000)
        End If

        dlgRCL.Text = "Recall State"
        dlgRCL.lblRegister.Text = "Recall register:"
        dlgRCL.ShowDialog()

        If dlgRCL.DialogResult = System.Windows.Forms.DialogResult.OK Then
            RecallState(dlgRCL.Register, Nothing)
        End If

        If (m_hasMeasMutex = True) Then
            gblSysMeasMtx.ReleaseMutex()
        End If
        m_hasMeasMutex = False
    End Sub

    ''' <summary>
    ''' Writes the current state into the file the user names, laid out as a register of the INI
    ''' file (section INI_FILE_SECTION_PREFIX &amp; CURR_STATE_REGISTER).
    ''' </summary>
    Private Sub tmsiStoreNamedState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmsiStoreNamedState.Click
        If (m_hasMeasMutex = False) Then
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000)
        End If

        If dlgStoreNamedState.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            StoreNamedState(dlgStoreNamedState.FileName)
        End If

        If (m_hasMeasMutex = True) Then
            gblSysMeasMtx.ReleaseMutex()
        End If
        m_hasMeasMutex = False
    End Sub

    Private Sub tmsiRecallNamedState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmsiRecallNamedState.Click
        If (m_hasMeasMutex = False) Then
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000)
        End If

        If dlgRecallNamedState.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            RecallState(CURR_STATE_REGISTER, dlgRecallNamedState.FileName)
        End If

        If (m_hasMeasMutex = True) Then
            gblSysMeasMtx.ReleaseMutex()
        End If
        m_hasMeasMutex = False
    End Sub

    Private Sub StoreNamedState(ByVal fileName As String)
        WriteCurrentStateToReg(CURR_STATE_REGISTER)
        WriteStateToIni(fileName, CURR_STATE_REGISTER, SRState(CURR_STATE_REGISTER))
    End Sub

    ''' <summary>
    ''' Applies register reg, from iniFile or (Nothing) the register file, with the timers stopped;
    ''' afterwards the continuous timer runs or the single-sweep one, by the recalled trigger mode.
    ''' </summary>
    Private Sub RecallState(ByVal reg As Integer, ByVal iniFile As String)
        tmrMeas.Enabled = False
        tmrSingleSweep.Enabled = False

        ReadCurrentStateFromReg(reg, iniFile)

        ' tmrMeas runs until the recall is finished, in single sweep too.
        tmrMeas.Enabled = contSweep Or RECALL_IN_PROGRESS
        tmrSingleSweep.Enabled = Not tmrMeas.Enabled
    End Sub

    ''' <summary>
    ''' The state the program closes with goes into CURR_STATE_REGISTER of the INI file, which Load
    ''' reads back at the next start; the display colours and fonts go into the settings that
    ''' tmrPreset_Tick applies after the saved theme.
    ''' </summary>
    Private Sub StoreStateOnClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        WriteCurrentStateToReg(CURR_STATE_REGISTER)
        WriteStateToIni(IniFilePath(), CURR_STATE_REGISTER, SRState(CURR_STATE_REGISTER))

        With My.Settings
            .BackColor = gridMeasure.BackColor
            .GridColor = gridMeasure.GridColor
            .GridTraceColor = gridMeasure.TraceColor
            .NotationColor = gridMeasure.NotationColor
            .HighlightColor = gridMeasure.HighlightColor
            .HighligthOpacity = CULng(gridMeasure.HighlightOpacity)
            .GridFontName = gridMeasure.FontName
            .GridFontSize = gridMeasure.FontSize
            .ResultsFontName = tvResults.Font.Name
            .ResultsFontSize = tvResults.Font.Size
        End With
    End Sub

#End Region

#Region "Display"

    ''' <summary>
    ''' The theme methods check their item in the toolbar's theme drop-down (Black &amp; White in the
    ''' Display menu); the twin item in the other menu follows its check.
    ''' </summary>
    Private Sub ThemeCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiBlueGreen.CheckedChanged, _
            tsmiGreen.CheckedChanged, tsmiMagenta.CheckedChanged, tsmiYellow.CheckedChanged, tsmiGrayTheme.CheckedChanged, tsmiBlackWhite.CheckedChanged
        tsmiBlueGreenTheme.Checked = tsmiBlueGreen.Checked
        tsmiGreenTheme.Checked = tsmiGreen.Checked
        tsmiMaroonTheme.Checked = tsmiMagenta.Checked
        tsmiYellowTheme.Checked = tsmiYellow.Checked
        tsmiGray.Checked = tsmiGrayTheme.Checked
        tsmiBW.Checked = tsmiBlackWhite.Checked
    End Sub

#End Region

#Region "CDF"

    ''' <summary>
    ''' Starts a run of udCDF traces: tmrMeas_Tick adds each new trace of the chosen source to the
    ''' CDF, CCDF or PDF and counts down.
    ''' </summary>
    Private Sub btnRunCDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunCDF.Click
        cdfPts = Nothing
        CDF_CCDF_PDF_Cntr = CInt(udCDF.Value)
        lblCDFRunCount.Text = lblCDFRunCount.Tag.ToString & CDF_CCDF_PDF_Cntr.ToString
    End Sub

    ''' <summary>
    ''' A new power limit redraws the curve as a new CDF/CCDF/PDF choice does. InitializeComponent
    ''' already selects the limits while the CDF panel is still being made, so that waits for Load.
    ''' </summary>
    Private Sub cboPowerLimit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMinPower.SelectedIndexChanged, cboMaxPower.SelectedIndexChanged
        If Me.Created Then
            rbCDF_CheckedChanged(sender, e)
        End If
    End Sub

    Private Sub btnCancelCDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelCDF.Click
        CDF_CCDF_PDF_Cntr = 0
        lblCDFRunCount.Text = lblCDFRunCount.Tag.ToString & CDF_CCDF_PDF_Cntr.ToString
    End Sub

#End Region

#Region "Print"

    Private Sub mnuPrintPanorama_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPanorama.Click
        PrintGrid(gridPanorama, docPanorama, False)
    End Sub

    Private Sub mnuPrintMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintMeasure.Click
        PrintGrid(gridMeasure, docMeasurement, True)
    End Sub

    ''' <summary>
    ''' The grid twin of CDFCCDFDisplayToolStripMenuItem_Click: the grid's panel is shown, the print
    ''' colours are swapped in while it is captured into printBMP, and page setup leads to the print
    ''' preview of PD.
    ''' </summary>
    Private Sub PrintGrid(ByVal grid As CGrid.GPCartGrid, ByVal dock As DevComponents.DotNetBar.DockContainerItem, ByVal measure As Boolean)
        Dim savBCKR As Color = grid.BackColor
        Dim savTraceColor As Color = grid.TraceColor
        Dim savGridColor As Color = grid.GridColor
        Dim fontColor As Color = grid.NotationColor

        If Not grid.Visible Then
            dock.Selected = True
        End If

        If mnuUsePrintColors.Checked Then
            grid.BackColor = Color.White
            grid.TraceColor = Color.Black
            grid.GridColor = Color.Black
            grid.NotationColor = Color.Black
            grid.Refresh()
        End If

        printingMeasure = measure
        If Not m_hasMeasMutex Then
            m_hasMeasMutex = gblSysMeasMtx.WaitOne(2000, False)
        End If

        printBMP = CaptureControl(grid)

        Try
            PreviewPrintBMP()
        Finally
            If mnuUsePrintColors.Checked Then
                grid.BackColor = savBCKR
                grid.TraceColor = savTraceColor
                grid.GridColor = savGridColor
                grid.NotationColor = fontColor
            End If

            If m_hasMeasMutex Then
                gblSysMeasMtx.ReleaseMutex()
            End If
            m_hasMeasMutex = False
        End Try
    End Sub

    ''' <summary>
    ''' Page setup, in landscape, then the print preview of PD, which prints printBMP. A cancelled
    ''' page setup prints nothing. The preview dialog is modal, so any printing has finished by the
    ''' time the document is disposed.
    ''' </summary>
    Private Sub PreviewPrintBMP()
        Dim PSD As New PageSetupDialog
        Dim PPD As PrintPreviewDialog

        PD = New System.Drawing.Printing.PrintDocument
        Try
            PSD.PageSettings = PD.DefaultPageSettings
            PSD.PageSettings.Landscape = True

            If PSD.ShowDialog() = DialogResult.OK Then
                PPD = New PrintPreviewDialog
                PPD.Document = PD
                PPD.ShowDialog()
            End If
        Finally
            PD.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The control as the screen shows it, for the grid and CDF prints. A screen copy leaves every
    ''' pixel opaque; where nothing was copied the control draws itself into the bitmap.
    ''' </summary>
    Private Function CaptureControl(ByVal ctl As Control) As Bitmap
        Dim pdSource As Point = ctl.PointToScreen(New Point(0, 0))
        Dim bmp As New Bitmap(ctl.Width, ctl.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        ' Handle 0 gives the DC of the whole screen. It is released with ReleaseDC right after the
        ' copy.
        Dim srcContext As Int32 = GetDC(0)
        Dim dstContext As IntPtr = g.GetHdc()

        BitBlt(dstContext.ToInt32, 0, 0, ctl.Width, ctl.Height, srcContext, pdSource.X, pdSource.Y, SRCCOPY)
        g.ReleaseHdc(dstContext)
        ReleaseDC(0, srcContext)
        g.Dispose()

        If bmp.GetPixel(0, 0).A = 0 Then
            ctl.DrawToBitmap(bmp, New Rectangle(0, 0, ctl.Width, ctl.Height))
        End If
        Return bmp
    End Function

    ''' <summary>
    ''' One page: printBMP at the top left of the margins, as large as fits in horzPrtSize by
    ''' vertPrtSize inches (the page unit is a hundredth of an inch) and within the margins, without
    ''' changing its shape. The margins are also kept inside the page by the left and top margin:
    ''' Mono's preview can give landscape margins on a portrait page.
    ''' </summary>
    Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
        Dim area As Rectangle = Rectangle.Intersect(e.MarginBounds, Rectangle.Inflate(e.PageBounds, -e.MarginBounds.Left, -e.MarginBounds.Top))
        Dim fit As Single = Math.Min(Math.Min(horzPrtSize * 100.0!, area.Width) / printBMP.Width, _
                                     Math.Min(vertPrtSize * 100.0!, area.Height) / printBMP.Height)

        e.Graphics.DrawImage(printBMP, e.MarginBounds.Left, e.MarginBounds.Top, printBMP.Width * fit, printBMP.Height * fit)
        e.HasMorePages = False
    End Sub

#End Region

#Region "Help and Copy"

    Private Sub ProductManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductManualToolStripMenuItem.Click
        OpenDocument(LB_480_PRODUCT_MANUAL_FILE_NAME)
    End Sub

    ''' <summary>
    ''' Opens a document that lies beside the exe with the desktop's viewer. The file name constants
    ''' begin with "\". On Unix a shell start of a file tries to run it, so xdg-open is handed the
    ''' document's full path there.
    ''' </summary>
    Private Sub OpenDocument(ByVal fileName As String)
        Dim docPath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), fileName.TrimStart("\"c))

        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", """" & docPath & """")
        Else
            System.Diagnostics.Process.Start(docPath)
        End If
    End Sub

    Private Sub PanoramicTraceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanoramicTraceToolStripMenuItem.Click
        CopyTraceToClipboard(pts)
    End Sub

    Private Sub MeasurementTraceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeasurementTraceToolStripMenuItem.Click
        CopyTraceToClipboard(gridMeasure.Trace)
    End Sub

    ''' <summary>
    ''' Rows of time, TAB, power, each ending in CRLF under a heading row, so the trace pastes as two
    ''' columns. Values use the current culture's decimal separator.
    ''' </summary>
    Private Sub CopyTraceToClipboard(ByVal trace() As PointF)
        Dim sb As New System.Text.StringBuilder

        sb.Append("Time (usec)")
        sb.Append(vbTab)
        sb.Append("Power (dBm)")
        sb.Append(vbCrLf)
        For Each p As PointF In trace
            sb.Append(p.X.ToString("0.0####"))
            sb.Append(vbTab)
            sb.Append(p.Y.ToString("0.0###"))
            sb.Append(vbCrLf)
        Next

        Clipboard.Clear()
        Clipboard.SetText(sb.ToString)
    End Sub

#End Region

End Class
