Imports design_III
Imports CGrid.Markers
Imports CGrid.Gates

''' <summary>
''' State registers, named states and the preset through the INI file; themes, the CDF panel,
''' printing, help and copying the trace.
''' </summary>
<Collection("MainForm")>
Public Class StateDisplayTests
    ''' <summary>
    ''' Binding flags for reaching frmMain's private instance members by reflection; Run, Recalling
    ''' and the tests that read private fields such as pts, cdfPts and printBMP all use them.
    ''' </summary>
    Private Const NP As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    Private ReadOnly fx As MainFormFixture
    Private ReadOnly f As frmMain

    ''' <summary>
    ''' The fixture is shared through the "MainForm" collection, so every test here drives one form,
    ''' and whatever one test leaves behind (sweep time, theme, markers, gates, CDF source) is what
    ''' the next one finds; that is why the tests restore settings at their end or in Finally
    ''' blocks.
    ''' </summary>
    Public Sub New(ByVal fixture As MainFormFixture)
        fx = fixture
        f = fixture.Form
    End Sub

    ''' <summary>
    ''' Invokes a private frmMain method on the UI thread and returns its boxed result; GetMethod by
    ''' name alone fails if the name is overloaded, so the name must be unique among the non-public
    ''' instance methods.
    ''' </summary>
    Private Function Run(ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return fx.UI(Function() GetType(frmMain).GetMethod(name, NP).Invoke(f, args))
    End Function

    ''' <summary>
    ''' A recall is still in progress after its dialog has closed (the register test sees this flag
    ''' set right after Answer), so callers poll this until it clears before changing or checking
    ''' state.
    ''' </summary>
    Private Function Recalling() As Boolean
        Return CBool(GetType(frmMain).GetField("RECALL_IN_PROGRESS", NP).GetValue(f))
    End Function

    ''' <summary>
    ''' Clicks command and answers the dialog of type T it shows, then presses its OK.
    ''' </summary>
    Private Sub Answer(Of T As Form)(ByVal answerIt As Action(Of T), ByVal command As ToolStripItem)
        fx.UI(Sub()
                  ' The timer is started before the click because PerformClick on a command that
                  ' shows a modal dialog does not return until that dialog closes; the Windows
                  ' Forms timer still ticks on the UI thread inside the modal loop, every 100 ms,
                  ' and answers the dialog from there.
                  Dim tmr As New System.Windows.Forms.Timer With {.Interval = 100}
                  AddHandler tmr.Tick, Sub()
                                           For Each open As Form In Application.OpenForms
                                               ' Only a visible form of type T is answered, so a
                                               ' hidden instance left in OpenForms is skipped.
                                               If TypeOf open Is T AndAlso open.Visible Then
                                                   tmr.Stop()
                                                   answerIt(CType(open, T))
                                                   ' Find searches nested containers too; indexing (0)
                                                   ' throws if the dialog has no control named
                                                   ' OK_Button, which fails the test instead of hanging
                                                   ' it.
                                                   CType(open.Controls.Find("OK_Button", True)(0), Button).PerformClick()
                                                   Exit For
                                               End If
                                           Next
                                       End Sub
                  tmr.Start()
                  command.PerformClick()
                  tmr.Dispose()
              End Sub)
    End Sub

    ''' <summary>
    ''' Picks a sweep time as the combo does; the next sweep sends it to the sensor.
    ''' </summary>
    Private Sub SetSweep(ByVal idx As Integer)
        ' Waiting for any recall to finish first keeps the recall from overwriting the new index;
        ' the selection counts as taken only once stateOut carries it.
        Assert.True(fx.WaitFor(Function() Not Recalling(), 20000))
        fx.UI(Sub() f.cboSwpTime.SelectedIndex = idx)
        Assert.True(fx.WaitFor(Function() f.stateOut.SwpTimeIdx = idx, 10000))
    End Sub

    <Fact>
    Public Sub RegisterStoredThenChangedComesBackOnRecall()
        ' Index 8 is the state to be stored and index 7 the changed one, so a recall that works
        ' shows 8 again.
        SetSweep(8)
        Answer(Of dlgThreshold)(Sub(d)
                                    d.ThresholdValue = -50
                                    d.ThresholdState = True
                                End Sub, f.tsbtnThreshold)
        ' The checks after the recall expect gate 1 on at 1000 to 2000 and the gate-B measurement
        ' menu to read "Rise Time", so these settings must survive the store.
        fx.UI(Sub()
                  f.gridMeasure.MarkerState(1) = MkrStates.NORMAL
                  f.gridMeasure.MkrPos(1) = New PointF(1234, 0)
                  f.mnuRTB.PerformClick()
                  f.gridMeasure.GatePosition(1) = New Single() {1000, 2000}
              End Sub)
        ' A digit typed into the box; the register holds single sweep.
        fx.UI(Sub() f.mnuTrgModeSngl.PerformClick())
        ' The register number is typed as text into the up-down, and the store is made while
        ' single sweep is on, so the register holds that trigger mode; continuous mode is restored
        ' at once so the following changes are measured.
        Answer(Of dlgStore)(Sub(d) d.nudRegister.Text = "4", f.tsmiStore)
        fx.UI(Sub() f.mnuTrgModeCont.PerformClick())

        ' Every stored setting is now changed (sweep 7, threshold -30 dBm, marker 1 off, gate B
        ' off) so each check after the recall tells whether that setting came back.
        SetSweep(7)
        Answer(Of dlgThreshold)(Sub(d)
                                    d.ThresholdValue = -30
                                    d.ThresholdState = True
                                End Sub, f.tsbtnThreshold)
        fx.UI(Sub()
                  f.gridMeasure.MarkerState(1) = MkrStates.OFF
                  f.mnuReallyOffB.PerformClick()
              End Sub)

        ' This time the register is chosen through the dialog's Register property rather than its
        ' text.
        Answer(Of dlgStore)(Sub(d) d.Register = 4, f.tsmiRecall)
        fx.UI(Sub() Assert.True(Recalling()))
        ' The recall finishes with no Single Sweep press and leaves single sweep on.
        Assert.True(fx.WaitFor(Function() Not Recalling(), 20000))
        fx.UI(Sub()
                  ' Single sweep is on and the measurement timer off without any Single Sweep
                  ' press, taken from the register; continuous is pressed before the other checks
                  ' so later tests find measurement running.
                  Assert.True(f.tmrSingleSweep.Enabled And Not f.tmrMeas.Enabled)
                  f.mnuTrgModeCont.PerformClick()
                  Assert.Equal(8, f.cboSwpTime.SelectedIndex)
                  Assert.Equal(8, f.stateOut.SwpTimeIdx)
                  Assert.Contains("-50.000 dBm", f.tsbtnThreshold.Text)
                  Assert.Equal(MkrStates.NORMAL, f.gridMeasure.MarkerState(1))
                  Assert.Equal(1234.0F, f.gridMeasure.MkrPos(1).X)
                  Assert.Equal(GATE_STATES.ON, f.gridMeasure.GateState(1))
                  Assert.Equal(New Single() {1000, 2000}, f.gridMeasure.GatePosition(1))
                  Assert.Equal("Rise Time", f.mnuGateMeasB.Text)
              End Sub)
    End Sub

    <Fact>
    Public Sub ResponseDialogTurnsTheCorrectionOnAndOffAndMeasurementGoesOn()
        Try
            ' The Finally turns the correction off again even if an assertion fails, so later
            ' tests run uncorrected.
            Answer(Of dlgResponse)(Sub(d) d.ResponseEnabled = True, f.mnuResponse)
            fx.UI(Sub()
                      Assert.True(f.stateOut.ResponseEnabled)
                      Assert.EndsWith("On", f.mnuResponse.Text)
                      ' The dialog must not leave measurement stopped or switched to single sweep.
                      Assert.True(f.tmrMeas.Enabled And Not f.tmrSingleSweep.Enabled)
                  End Sub)
        Finally
            Answer(Of dlgResponse)(Sub(d) d.ResponseEnabled = False, f.mnuResponse)
        End Try
        fx.UI(Sub() Assert.False(f.stateOut.ResponseEnabled))
    End Sub

    <Fact>
    Public Sub NamedStateFileRoundTrips()
        ' A fixed name with a space, deleted first, so what is read back comes only from this
        ' test's store.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "designIII named state.ini")

        IO.File.Delete(file)
        SetSweep(7)
        fx.UI(Sub()
                  f.gridMeasure.MarkerState(2) = MkrStates.NORMAL
                  f.gridMeasure.MkrPos(2) = New PointF(321, 0)
              End Sub)
        ' The named state is plain INI text with the sweep index as key SwpIdx.
        Run("StoreNamedState", file)
        Assert.Contains("SwpIdx=7", IO.File.ReadAllText(file))

        SetSweep(8)
        fx.UI(Sub() f.gridMeasure.MarkerState(2) = MkrStates.OFF)
        ' Sweep 8 and marker 2 off are set before the recall, so sweep 7 and marker 2 at X = 321
        ' afterwards can only come from the file.
        Run("RecallState", 11, file)
        Assert.True(fx.WaitFor(Function() Not Recalling(), 20000))
        fx.UI(Sub()
                  Assert.Equal(7, f.stateOut.SwpTimeIdx)
                  Assert.Equal(MkrStates.NORMAL, f.gridMeasure.MarkerState(2))
                  Assert.Equal(321.0F, f.gridMeasure.MkrPos(2).X)
              End Sub)
    End Sub

    ''' <summary>
    ''' The register file is made when missing; the state at closing goes into register 11, which
    ''' the next start reads back, and the preset is not overridden by it.
    ''' </summary>
    <Fact>
    Public Sub MissingIniIsCreatedAndPresetIgnoresTheStateSavedAtClosing()
        ' The INI stand-in takes a backslash in the name as a folder separator.
        Dim ini As String = CStr(Run("IniFilePath")).Replace("\"c, "/"c)

        ' Deleting the file makes Create_INI_If_It_Does_Not_Exist write a new one; it holds
        ' registers up to Reg_10 and no Reg_11, which only the store at closing adds.
        IO.File.Delete(ini)
        Run("Create_INI_If_It_Does_Not_Exist")
        Assert.Contains("[Reg_10]", IO.File.ReadAllText(ini))
        Assert.DoesNotContain("[Reg_11]", IO.File.ReadAllText(ini))

        SetSweep(7)
        ' The closing handler is called directly with sender f, so the state is written without
        ' closing the form.
        Run("StoreStateOnClosing", f, New FormClosingEventArgs(CloseReason.UserClosing, False))
        Assert.Contains("[Reg_11]", IO.File.ReadAllText(ini))

        ' Register 11 now holds sweep 7, yet the preset gives ST_10000 with marker 1 off, which
        ' shows the preset does not read register 11.
        fx.UI(Sub() f.mnuPreset.PerformClick())
        Assert.True(fx.WaitFor(Function() Not Recalling(), 20000))
        fx.UI(Sub()
                  Assert.Equal(frmMain.SWP_TIME_IDX.ST_10000, CType(f.stateOut.SwpTimeIdx, frmMain.SWP_TIME_IDX))
                  Assert.Equal(MkrStates.OFF, f.gridMeasure.MarkerState(1))
              End Sub)
    End Sub

    <Fact>
    Public Sub ThemeRecoloursGridsChecksBothMenusAndIsKeptForTheNextStart()
        ' Maroon in one menu and Magenta in the other are the same theme: both are checked, and
        ' the saved setting name is "Magenta".
        fx.UI(Sub()
                  f.tsmiMaroonTheme.PerformClick()
                  Assert.Equal(Color.FromArgb(200, 0, 200).ToArgb, f.gridMeasure.TraceColor.ToArgb)
                  Assert.Equal(Color.FromArgb(100, 0, 100).ToArgb, f.gridPanorama.GridColor.ToArgb)
                  Assert.Equal("Magenta", Global.design_III.My.MySettings.Default.DisplayTheme)
                  Assert.True(f.tsmiMaroonTheme.Checked And f.tsmiMagenta.Checked)

                  ' Black & White unchecks both Maroon/Magenta items and checks its own two.
                  f.tsmiBW.PerformClick()
                  Assert.Equal(Color.White.ToArgb, f.gridPanorama.BackColor.ToArgb)
                  Assert.Equal("Black & White", Global.design_III.My.MySettings.Default.DisplayTheme)
                  Assert.True(f.tsmiBW.Checked And f.tsmiBlackWhite.Checked)
                  Assert.False(f.tsmiMaroonTheme.Checked Or f.tsmiMagenta.Checked)
              End Sub)
        ' The start applies these colours after the theme.
        Run("StoreStateOnClosing", f, New FormClosingEventArgs(CloseReason.UserClosing, False))
        ' Only after the closing handler are white and black found in the saved settings, the
        ' colours the start applies on top of the theme.
        Assert.Equal(Color.White.ToArgb, Global.design_III.My.MySettings.Default.BackColor.ToArgb)
        Assert.Equal(Color.Black.ToArgb, Global.design_III.My.MySettings.Default.GridTraceColor.ToArgb)
        ' Gray is restored for the later tests.
        fx.UI(Sub() f.tsmiGray.PerformClick())
    End Sub

    ''' <summary>
    ''' A made trace with powers spread evenly from -40 to 20 dBm, the default limits.
    ''' </summary>
    <Fact>
    Public Sub CdfOfMadeTraceRisesCcdfIsItsComplementAndPdfSumsToOne()
        ' The array read from pts is the form's own array, so writing its Y values changes the
        ' data the CDF panel uses; both timers are stopped first so no sweep overwrites them, and
        ' Cancel stops any CDF run.
        fx.UI(Sub()
                  Dim pts() As PointF = CType(GetType(frmMain).GetField("pts", NP).GetValue(f), PointF())
                  f.tmrMeas.Enabled = False
                  f.tmrSingleSweep.Enabled = False
                  f.docCDF.Selected = True
                  f.btnCancelCDF.PerformClick()
                  For i As Integer = 0 To UBound(pts)
                      ' Powers rise evenly from -40 dBm at the first point to 20 dBm at the last;
                      ' with 4801 points the middle index 2400 is -10 dBm, the middle of the
                      ' default limits, where the CDF should read 0.5.
                      pts(i).Y = CSng(-40 + 60 * i / UBound(pts))
                  Next

                  ' Checking CDF first means CCDF goes from unchecked to checked even if it was
                  ' already selected, so the panel really switches to CCDF.
                  f.rbCDF.Checked = True
                  f.rbCCDF.Checked = True
                  Dim ccdf() As PointF = f.CdfDisplay1.Trace
                  f.rbCDF.Checked = True
                  Dim cdf() As PointF = f.CdfDisplay1.Trace
                  Assert.Equal(0.0F, cdf(0).Y, 3)
                  Assert.Equal(1.0F, cdf(UBound(cdf)).Y)
                  Assert.Equal(0.5F, cdf(UBound(cdf) \ 2).Y, 2)
                  For k As Integer = 1 To UBound(cdf)
                      Assert.True(cdf(k).Y >= cdf(k - 1).Y)
                      ' Both traces share their x points, so each CCDF value must be 1 minus the
                      ' CDF value at the same index.
                      Assert.Equal(1.0F - cdf(k).Y, ccdf(k).Y, 5)
                  Next

                  f.rbPDF.Checked = True
                  Dim pdf() As PointF = f.CdfDisplay1.Trace
                  Dim res As Single = CSng(f.cboPDFRes.Text)
                  Dim sum As Single = 0
                  ' The 60 dB span is cut into bins of res dB and the PDF is read at each bin's
                  ' centre mapped to an index; with res = 1 there are 60 bins, bin 0 read at
                  ' 0.5/60 of the last index, and evenly spread powers give each bin 1/60, summing
                  ' to 1.
                  For b As Integer = 0 To CInt(60 / res) - 1
                      sum += pdf(CInt((b + 0.5) * res / 60 * UBound(pdf))).Y
                  Next
                  Assert.Equal(1.0F, sum, 3)

                  ' -50 must be taken as the lower limit; -40, the measurement page and the timer
                  ' are then restored.
                  f.cboMinPower.SelectedIndex = f.cboMinPower.Items.IndexOf("-50")
                  Assert.Equal(-50.0F, f.CdfDisplay1.MinPower)
                  f.cboMinPower.SelectedIndex = f.cboMinPower.Items.IndexOf("-40")
                  f.docMeasurement.Selected = True
                  f.tmrMeas.Enabled = True
              End Sub)
    End Sub

    <Fact>
    Public Sub CdfRunAddsTheNumberOfTracesAskedForAndCancelStopsIt()
        ' Source 1 with three runs; the label counts down from "Runs Left: 3", and cdfPts then
        ' holds all three whole panorama traces.
        fx.UI(Sub()
                  f.docCDF.Selected = True
                  f.cboCDFDataSource.SelectedIndex = 1
                  f.rbCDF.Checked = True
                  f.udCDF.Value = 3
                  f.btnRunCDF.PerformClick()
                  Assert.Equal("Runs Left: 3", f.lblCDFRunCount.Text)
              End Sub)
        Assert.True(fx.WaitFor(Function() f.lblCDFRunCount.Text = "Runs Left: 0", 20000))
        fx.UI(Sub()
                  Dim cdf() As PointF = f.CdfDisplay1.Trace
                  Dim pts() As PointF = CType(GetType(frmMain).GetField("cdfPts", NP).GetValue(f), PointF())
                  Assert.Equal(1.0F, cdf(UBound(cdf)).Y)
                  Assert.Equal(3 * f.gridPanorama.Trace.Length, pts.Length)

                  ' Cancel right after starting 1000 runs sets the count to 0 at once.
                  f.udCDF.Value = 1000
                  f.btnRunCDF.PerformClick()
                  f.btnCancelCDF.PerformClick()
                  Assert.Equal("Runs Left: 0", f.lblCDFRunCount.Text)
                  f.cboCDFDataSource.SelectedIndex = 0
                  f.docMeasurement.Selected = True
              End Sub)
    End Sub

    <Fact>
    Public Sub CdfRunFromAGateEndingOnTheTracesLastPointTakesTheGatesPoints()
        Try
            fx.UI(Sub()
                      ' Gate A covers the second half of the time axis, ending exactly on its last
                      ' point; source 3 takes the gate's points.
                      Dim span As Single = f.gridPanorama.GridDefinitionTmAmp(2)
                      f.mnuPWA.PerformClick()
                      f.gridMeasure.GatePosition(0) = New Single() {span / 2, span}
                      f.docCDF.Selected = True
                      f.cboCDFDataSource.SelectedIndex = 3
                      f.udCDF.Value = 2
                      f.btnRunCDF.PerformClick()
                  End Sub)
            Assert.True(fx.WaitFor(Function() f.lblCDFRunCount.Text = "Runs Left: 0", 20000))
            fx.UI(Sub()
                      Dim last As Integer = UBound(f.gridPanorama.Trace)
                      Dim cdfPts() As PointF = CType(GetType(frmMain).GetField("cdfPts", NP).GetValue(f), PointF())
                      ' With last index 4800 the gate spans indices 2400 to 4800, 2401 points with
                      ' both ends, so two runs give 4802; the last point must not be dropped.
                      Assert.Equal(2 * (last - CInt(last / 2) + 1), cdfPts.Length)
                  End Sub)
        Finally
            fx.UI(Sub()
                      ' Gate A is turned off and the source set back whether the test passed or
                      ' not.
                      f.mnuReallyOffA.PerformClick()
                      f.cboCDFDataSource.SelectedIndex = 0
                      f.docMeasurement.Selected = True
                  End Sub)
        End Try
    End Sub

    ''' <summary>
    ''' An xdg-open first in PATH writes down the path it is handed.
    ''' </summary>
    <Fact>
    Public Sub HelpItemsOpenTheirDocumentsBesideTheExe()
        ' A unique folder holds a shell script named xdg-open that appends its first argument to
        ' the file "opened"; putting the folder first in PATH makes it the xdg-open that is found.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "help-" & Guid.NewGuid().ToString("N"))
        Dim opened As String = IO.Path.Combine(dir, "opened")
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        Dim exeDir As String = IO.Path.GetDirectoryName(Application.ExecutablePath)

        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & opened & "'" & vbLf)
        Process.Start("chmod", "+x " & IO.Path.Combine(dir, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", dir & ":" & oldPath)
        Try
            fx.UI(Sub() f.QuickStartGuideToolStripMenuItem.PerformClick())
            fx.UI(Sub() f.ProductManualToolStripMenuItem.PerformClick())
            Dim until As Date = Now.AddSeconds(10)
            ' The opener runs as a separate process, so the file is polled for up to 10 s until
            ' both lines are there.
            While (Not IO.File.Exists(opened) OrElse IO.File.ReadAllLines(opened).Length < 2) AndAlso Now < until
                Threading.Thread.Sleep(50)
            End While
            ' Lines are sorted, so the order in which the two processes write does not matter;
            ' both documents must be beside the executable, names with double spaces as they
            ' stand.
            Assert.Equal(New String() {IO.Path.Combine(exeDir, "Pulse Profiling Product Manual  4_5.pdf"), _
                                       IO.Path.Combine(exeDir, "Pulse Profiling Quick Start Guide  4_5.pdf")}, IO.File.ReadAllLines(opened).OrderBy(Function(l) l))
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
            IO.Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub PrintPageDrawsTheCapturedGrid()
        fx.UI(Sub()
                  f.tsmiGray.PerformClick()
                  ' The gray theme is chosen first so the grid's back colour is known; the capture
                  ' must match the grid's size and show that colour near its corner.
                  Dim shot As Bitmap = CType(GetType(frmMain).GetMethod("CaptureControl", NP).Invoke(f, New Object() {f.gridPanorama}), Bitmap)
                  Dim page As New Bitmap(1100, 850)
                  Dim g As Graphics = Graphics.FromImage(page)

                  ' Where the screen copy gives nothing, the grid has drawn itself.
                  Assert.Equal(f.gridPanorama.Size, shot.Size)
                  Assert.Equal(f.gridPanorama.BackColor.ToArgb, shot.GetPixel(2, 2).ToArgb)

                  ' PD_PrintPage draws the bitmap in printBMP; the sender is Nothing.
                  GetType(frmMain).GetField("printBMP", NP).SetValue(f, shot)
                  g.Clear(Color.White)
                  GetType(frmMain).GetMethod("PD_PrintPage", NP).Invoke(f, New Object() {Nothing, _
                      New Printing.PrintPageEventArgs(g, New Rectangle(100, 50, 950, 750), New Rectangle(0, 0, 1100, 850), Nothing)})

                  ' At most 9 by 4 inches, in hundredths, from the margins' corner, shape kept.
                  Dim fit As Single = Math.Min(900.0F / shot.Width, 400.0F / shot.Height)
                  ' The image is scaled by fit to at most 900 by 400 hundredths with its shape
                  ' kept; e.g. a 900 by 300 capture gives fit = min(1.0, 1.333) = 1, drawn from
                  ' (100, 50), so its top middle matches the capture's and a point 5 past its
                  ' bottom-right corner stays white.
                  Assert.Equal(shot.GetPixel(shot.Width \ 2, 2).ToArgb, page.GetPixel(100 + CInt(shot.Width * fit / 2), 52).ToArgb)
                  Assert.Equal(Color.White.ToArgb, page.GetPixel(100 + CInt(shot.Width * fit) + 5, 52 + CInt(shot.Height * fit) + 5).ToArgb)

                  ' Landscape margins on a portrait page, as Mono's preview gives them: the whole grid
                  ' within the page, its right margin as wide as the left.
                  g.Clear(Color.White)
                  ' Margins 900 wide on an 850-wide page: the grid must end by x = 750, leaving a
                  ' right margin of 100 like the left, so x = 740 is grid colour and x = 755
                  ' white.
                  GetType(frmMain).GetMethod("PD_PrintPage", NP).Invoke(f, New Object() {Nothing, _
                      New Printing.PrintPageEventArgs(g, New Rectangle(100, 100, 900, 650), New Rectangle(0, 0, 850, 1100), Nothing)})
                  g.Dispose()
                  Assert.Equal(f.gridPanorama.BackColor.ToArgb, page.GetPixel(740, 105).ToArgb)
                  Assert.Equal(Color.White.ToArgb, page.GetPixel(755, 105).ToArgb)
              End Sub)
    End Sub

    <Fact>
    Public Sub CopiedTracesAreTimeAndPowerPairs()
        fx.UI(Sub()
                  ' Each copy is a header row, one row per point and an empty string after the
                  ' final CrLf, hence length + 2; row 4 is point 3 because row 0 is the header.
                  Dim pts() As PointF = CType(GetType(frmMain).GetField("pts", NP).GetValue(f), PointF())
                  f.PanoramicTraceToolStripMenuItem.PerformClick()
                  Dim rows() As String = Clipboard.GetText().Split(New String() {vbCrLf}, StringSplitOptions.None)
                  Assert.Equal("Time (usec)" & vbTab & "Power (dBm)", rows(0))
                  Assert.Equal(pts.Length + 2, rows.Length)
                  Assert.Equal(pts(3).X.ToString("0.0####") & vbTab & pts(3).Y.ToString("0.0###"), rows(4))

                  f.MeasurementTraceToolStripMenuItem.PerformClick()
                  rows = Clipboard.GetText().Split(New String() {vbCrLf}, StringSplitOptions.None)
                  Assert.Equal(f.gridMeasure.Trace.Length + 2, rows.Length)
                  ' The measurement trace copies in the same layout, times formatted "0.0####".
                  Assert.Equal(f.gridMeasure.Trace(0).X.ToString("0.0####"), rows(1).Split(CChar(vbTab))(0))
              End Sub)
    End Sub

    <Fact>
    Public Sub AboutBoxShowsDriverAndFirmwareVersions()
        Dim versions As String = Nothing

        ' The About dialog is only read, then closed with OK by Answer; the patterns ask for a
        ' digit after the driver label and any non-space after the firmware label.
        Answer(Of dlgNewAbout)(Sub(d) versions = d.txtVersionInfo.Text, f.ToolStripButton10)
        Assert.Matches("Driver Version: \d", versions)
        Assert.Matches("Firmware Version: \S", versions)
    End Sub

End Class
