Imports design_III

''' <summary>
''' Instrument settings made from frmMain's menus and buttons reach the stand-in sensor through
''' stateOut and CMeas, and come back in stateIn with the next acquisition. The stand-in sends a
''' 5 dBm pulse 50 usec wide every 200 usec over a -70 dBm floor.
''' </summary>
<Collection("MainForm")>
Public Class SettingsTests
    ''' <summary>
    ''' Shared fixture; each test restores the settings it changed so later tests see the start
    ''' state.
    ''' </summary>
    Private ReadOnly fx As MainFormFixture
    Private ReadOnly f As frmMain

    Public Sub New(ByVal fixture As MainFormFixture)
        fx = fixture
        f = fixture.Form
    End Sub

    ''' <summary>
    ''' Depth-first search of parent's children for the first control of type T; parent itself is
    ''' not tested, and Nothing is returned when no control matches.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal parent As Control) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then Return CType(c, T)
            Dim inner As T = Find(Of T)(c)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Clicks command and answers the dialogs it shows as a user does: types text into the input
    ''' box and presses OK, and presses OK on a message. Returns the number of messages.
    ''' </summary>
    Private Function Answer(ByVal text As String, ByVal command As ToolStripItem) As Integer
        Dim messages As Integer = 0
        ' handled is captured by the tick handler, so a dialog still visible on a later tick is
        ' not answered or counted twice.
        Dim handled As New List(Of Form)

        ' The timer is made on the UI thread; PerformClick blocks while a modal dialog is open,
        ' and that dialog's message loop keeps the timer ticking so it can answer.
        fx.UI(Sub()
                  Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
                  AddHandler t.Tick, Sub()
                                         ' OpenForms is copied first, so pressing OK, which closes
                                         ' a form, does not change the collection being walked.
                                         Dim dlgs As New List(Of Form)
                                         For Each open As Form In Application.OpenForms
                                             dlgs.Add(open)
                                         Next
                                         For Each dlg As Form In dlgs
                                             ' The main form, hidden forms and already answered
                                             ' forms are skipped; out-of-calibration notices are
                                             ' left to the fixture's own timer.
                                             If dlg Is f OrElse Not dlg.Visible OrElse TypeOf dlg Is dlgOutOfCal OrElse handled.Contains(dlg) Then Continue For
                                             handled.Add(dlg)
                                             Dim box As TextBox = Find(Of TextBox)(dlg)
                                             ' A dialog with a text box is taken as the input box;
                                             ' any other counts as a message, so a refused entry
                                             ' returns 1.
                                             If box IsNot Nothing Then box.Text = text Else messages += 1
                                             For Each c As Control In dlg.Controls
                                                 ' Only the dialog's direct children are searched;
                                                 ' "&" is removed so "&OK" matches too.
                                                 If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = "OK" Then CType(c, Button).PerformClick()
                                             Next
                                         Next
                                     End Sub
                  t.Start()
                  command.PerformClick()
                  ' Once the command's click has returned, no dialog is left to answer and the
                  ' timer is disposed.
                  t.Dispose()
              End Sub)
        Return messages
    End Function

    ''' <summary>
    ''' Waits for an acquisition started after this call and returns what it published.
    ''' </summary>
    Private Function NextAcquisition() As GblThreadDecls.PulseMeasResult
        Dim first As Long = fx.UI(Function() f.stateIn.Stamp)
        Dim seen As New GblThreadDecls.PulseMeasResult

        ' The acquisition running at the call may still finish as first + 1 with the old settings,
        ' so the wait is for first + 2: with first = 40, for 42.
        Assert.True(fx.WaitFor(Function() f.stateIn.Stamp > first + 1, 5000))
        ' The published state is copied on the UI thread into a fresh result the test owns.
        fx.UI(Sub() f.stateIn.CopyState(seen))
        Return seen
    End Function

    <Fact>
    Public Sub SweepTimeItemGivesTheTraceItsLengthAndTimeAxis()
        Dim idx As Integer = fx.UI(Function() f.cboSwpTime.SelectedIndex)

        Try
            fx.UI(Sub() f.st100usec.PerformClick())
            fx.UI(Sub()
                      ' The combo box index follows the menu item: st100usec selects ST_100.
                      Assert.Equal(frmMain.SWP_TIME_IDX.ST_100, CType(f.cboSwpTime.SelectedIndex, frmMain.SWP_TIME_IDX))
                      Assert.True(f.st100usec.Checked And Not f.st1msec.Checked)
                      Assert.Equal(100.0F, f.gridPanorama.GridDefinitionTmAmp(2))
                  End Sub)
            ' 4801 points is the trace bin count for this sweep time plus one, the same count
            ' checked on restore below; the last point is at 100 usec.
            Assert.True(fx.WaitFor(Function() f.stateIn.Success AndAlso f.stateIn.SwpTime = 100 AndAlso f.stateIn.tr.Length = 4801, 5000))
            Assert.True(fx.WaitFor(Function() f.gridPanorama.Trace.Length = 4801 AndAlso f.gridPanorama.Trace(4800).X = 100.0F, 3000))
        Finally
            ' The test takes the menu's items in the same order as the combo box's indices.
            fx.UI(Sub() f.SweepTimeToolStripMenuItem.DropDownItems(idx).PerformClick())
        End Try
        Assert.True(fx.WaitFor(Function() f.stateIn.SwpTimeIdx = idx AndAlso f.gridPanorama.Trace.Length = f.traceBins(idx) + 1, 5000))
    End Sub

    <Fact>
    Public Sub OffsetMovesTheTraceByItsDbAndShowsOnTheGrid()
        ' The average before the offset is read from a fresh acquisition, so the difference below
        ' is the offset alone.
        Dim before As Double = NextAcquisition().TrAvg

        Try
            ' 0 messages means the entry was taken without a refusal.
            Assert.Equal(0, Answer("10", f.mnuOffset))
            Assert.Equal("Offset: 10.00 dB", fx.UI(Function() f.mnuOffset.Text))
            Dim seen As GblThreadDecls.PulseMeasResult = NextAcquisition()
            Assert.True(seen.OffsetEnabled And seen.Success)
            Assert.Equal(10.0, seen.OffsetVal)
            ' A 10 dB offset raises the trace average by 10 dB, within 0.3 dB for trace-to-trace
            ' change.
            Assert.InRange(seen.TrAvg - before, 9.7, 10.3)
            Assert.True(fx.WaitFor(Function() f.gridMeasure.NotationText(0, 3).StartsWith("Offset: On"), 3000))
        Finally
            ' An offset of 0 turns the offset off, as the two checks after the block show.
            Answer("0", f.mnuOffset)
        End Try
        Assert.Equal("Offset: Off", fx.UI(Function() f.mnuOffset.Text))
        Assert.False(NextAcquisition().OffsetEnabled)
    End Sub

    <Fact>
    Public Sub FrequencyOutsideTheLimitsIsRefused()
        Dim freq As Double = fx.UI(Function() f.stateOut.Freq)
        Dim shown As String = fx.UI(Function() f.btnFreq.Text)

        Try
            ' 20 GHz is above MAX_FREQ, 5 MHz below MIN_FREQ, and a word is no number.
            For Each typed As String In New String() {"20", "0.005", "abc"}
                ' Each refused entry shows exactly one message and leaves the setting unchanged.
                Assert.Equal(1, Answer(typed, f.mnuFrequency))
            Next
            fx.UI(Sub()
                      ' stateOut.Freq is in Hz; entries are typed in GHz, so "0.01" is 10 MHz.
                      Assert.Equal(freq, f.stateOut.Freq)
                      Assert.Equal(shown, f.btnFreq.Text)
                  End Sub)

            ' MIN_FREQ itself is allowed.
            Assert.Equal(0, Answer("0.01", f.btnFreq))
            Assert.Equal("Freq: 0.010 GHz", fx.UI(Function() f.btnFreq.Text))
            Assert.Equal(frmMain.MIN_FREQ, NextAcquisition().Freq)
        Finally
            ' The saved frequency in Hz is typed back in GHz: 1e9 becomes "1".
            Answer((freq / 1000000000.0).ToString, f.btnFreq)
        End Try
    End Sub

    <Fact>
    Public Sub SingleSweepMakesExactlyOneNewTrace()
        Dim idx As Integer = fx.UI(Function() f.cboSwpTime.SelectedIndex)

        ' The recall of the start state ends after a few sweeps and restarts the continuous timer.
        Assert.True(fx.WaitFor(Function() f.stateIn.Stamp > 8, 10000))
        Try
            fx.UI(Sub() f.mnuTrgModeSngl.PerformClick())
            Assert.Equal("Sngl", fx.UI(Function() f.mnuTrgMode.Text))
            ' The acquisition armed last in continuous mode may still come.
            Dim stamp As Long = -1
            ' The stamp is sampled every 700 ms until it stops changing; starting from -1 makes
            ' the loop run at least once.
            Do Until fx.UI(Function() f.stateIn.Stamp) = stamp
                stamp = fx.UI(Function() f.stateIn.Stamp)
                System.Threading.Thread.Sleep(700)
            Loop

            fx.UI(Sub() f.btnSngSweep.PerformClick())
            ' One click gives stamp + 1 within 5 s, and a second later the stamp must still be
            ' stamp + 1, so no further sweep was made.
            Assert.True(fx.WaitFor(Function() f.stateIn.Stamp = stamp + 1, 5000))
            System.Threading.Thread.Sleep(1000)
            Assert.Equal(stamp + 1, fx.UI(Function() f.stateIn.Stamp))
            ' The new trace is the one shown.
            Assert.True(fx.WaitFor(Function() f.gridPanorama.Trace(5000).Y = CSng(f.stateIn.tr(5000)), 3000))

            ' A new sweep time before the next sweep leaves that trace on its own time axis.
            fx.UI(Sub() f.st100usec.PerformClick())
            System.Threading.Thread.Sleep(1000)
            Assert.Equal(CSng(f.stateIn.SwpTime), fx.UI(Function() f.gridPanorama.Trace(UBound(f.gridPanorama.Trace)).X))
        Finally
            fx.UI(Sub()
                      ' The saved sweep time is restored before returning to continuous mode.
                      f.SweepTimeToolStripMenuItem.DropDownItems(idx).PerformClick()
                      f.mnuTrgModeCont.PerformClick()
                  End Sub)
        End Try
        Assert.True(fx.WaitFor(Function() f.stateIn.Stamp > 2, 3000))
    End Sub

    <Fact>
    Public Sub ExternalTriggerThatNeverComesShowsTriggerAndTimesOut()
        Try
            ' A 1 s time-out lets the external trigger wait end quickly; the label format is "Time
            ' Out: n s".
            Assert.Equal(0, Answer("1", f.tsBtnSetTimeOut))
            ' The _Meas item also checks its twin mnuTrgExtTTL, as asserted below.
            fx.UI(Sub() f.mnuTrgExtTTL_Meas.PerformClick())
            fx.UI(Sub()
                      Assert.Equal("Trg Src: Ext TTL", f.mnuTrgSrc.Text)
                      Assert.True(f.mnuTrgExtTTL.Checked And f.mnuTrgExtTTL_Meas.Checked)
                      Assert.False(f.mnuTrgIntAuto.Checked Or f.mnuTrgIntAuto_Meas.Checked)
                  End Sub)
            ' No external trigger comes, so the acquisition does not succeed and the notation asks
            ' "Trigger?".
            Assert.True(fx.WaitFor(Function() f.stateIn.TrgSrc = DLL_Ifc.TRIGGER_SOURCE.EXTERNAL AndAlso Not f.stateIn.Success AndAlso
                                              f.gridMeasure.NotationText(0, 2) = "Trigger?", 5000))
            ' After the time-out the last trace and its readings are cleared.
            Assert.True(fx.WaitFor(Function() f.tvResults.Nodes(0).Nodes(0).Text = "Peak = --.--", 5000))
        Finally
            Answer("10", f.tsBtnSetTimeOut)
            ' Internal auto triggering free-runs again, so acquisitions succeed and the notation
            ' clears.
            fx.UI(Sub() f.mnuTrgIntAuto.PerformClick())
        End Try
        Assert.True(fx.WaitFor(Function() f.stateIn.Success AndAlso f.gridMeasure.NotationText(0, 2) = "", 5000))
        Assert.Equal("Time Out: 10 s", fx.UI(Function() f.tsBtnSetTimeOut.Text))
    End Sub

    <Fact>
    Public Sub TriggerLevelSourceEdgeAndDelayReachTheSensor()
        ' Saved in dBm to be typed back afterwards.
        Dim lvl As Double = fx.UI(Function() f.stateOut.TrgLvl)

        Try
            ' Int Manual waits for a trigger the 5 dBm pulses never give at 20 dBm; Int Auto free-runs.
            fx.UI(Sub() f.mnuTrgIntManual_Meas.PerformClick())
            Assert.Equal(0, Answer("20", f.mnuTrgLvl))
            Assert.Equal("Trg Lvl: 20.0 dBm", fx.UI(Function() f.btnTrgLvl.Text))
            Assert.True(fx.WaitFor(Function() f.stateIn.TrgLvl = 20 AndAlso Not f.stateIn.TrgAuto AndAlso Not f.stateIn.Success, 5000))
            fx.UI(Sub() f.mnuTrgIntAuto.PerformClick())
            Assert.True(fx.WaitFor(Function() f.stateIn.TrgAuto AndAlso f.stateIn.Success, 5000))

            fx.UI(Sub() f.mnuTrgEdgeNeg.PerformClick())
            Assert.Equal(0, Answer("30", f.mnuDelay))
            Assert.Equal("Delay: 30 usec", fx.UI(Function() f.mnuDelay.Text))
            ' Both the edge and the delay are set before this, so a single new acquisition shows
            ' both.
            Dim seen As GblThreadDecls.PulseMeasResult = NextAcquisition()
            Assert.Equal(DLL_Ifc.TRIGGER_EDGE.NEGATIVE, seen.TrgEdge)
            Assert.True(seen.DlyEnabled)
            Assert.Equal(30.0, seen.DlyVal)
        Finally
            Answer(lvl.ToString, f.btnTrgLvl)
            Answer("0", f.mnuDelay)
            fx.UI(Sub() f.mnuTrgEdgePos.PerformClick())
        End Try
        Assert.True(fx.UI(Function() f.mnuTrgEdgePos.Checked And Not f.mnuTrgEdgeNeg.Checked))
    End Sub

    <Fact>
    Public Sub AveragingModeCountAndResetReachTheSensor()
        ' AvgMode is used as the index of its item in mnuAvg's drop-down, and stateIn reports
        ' manual reset as mode 2.
        Dim avgMode As Integer = fx.UI(Function() f.stateOut.AvgMode)
        Dim count As Integer = fx.UI(Function() f.cboAverages.SelectedIndex)

        Try
            fx.UI(Sub()
                      f.mnuAvgMnlReset.PerformClick()
                      ' AVG_10 is the combo index whose setting reaches the sensor as 10 averages.
                      f.cboAverages.SelectedIndex = frmMain.AVG_IDX.AVG_10
                      Assert.Equal("Manual Reset", f.mnuAvg.Text)
                      Assert.True(f.mnuAvgMnlReset.Checked And Not f.mnuAvgAutoReset.Checked)
                  End Sub)
            Assert.True(fx.WaitFor(Function() f.stateIn.AvgMode = 2 AndAlso f.stateIn.Averages = 10, 5000))

            ' The worker clears the request once it has sent it.
            fx.UI(Sub() f.btnAvgReset.PerformClick())
            Assert.True(fx.WaitFor(Function() Not f.stateOut.AvgReset, 5000))
        Finally
            fx.UI(Sub()
                      f.mnuAvg.DropDownItems(avgMode).PerformClick()
                      f.cboAverages.SelectedIndex = count
                  End Sub)
        End Try
        ' The restored count must equal the combo box's text as a number: "10" gives 10.
        Assert.True(fx.WaitFor(Function() f.stateIn.AvgMode = avgMode AndAlso f.stateIn.Averages = CInt(f.cboAverages.Text), 5000))
    End Sub

    <Fact>
    Public Sub UpdateRateSetsTheMeasurementTimer()
        ' The slow update rate sets tmrMeas to 500 ms, the fast one to 100 ms.
        fx.UI(Sub() f.mnuSlowUpdateRate.PerformClick())
        Assert.Equal(500, fx.UI(Function() f.tmrMeas.Interval))
        Assert.False(fx.UI(Function() f.mnuFastUpdateRate.Checked))
        fx.UI(Sub() f.mnuFastUpdateRate.PerformClick())
        Assert.Equal(100, fx.UI(Function() f.tmrMeas.Interval))
    End Sub

End Class
