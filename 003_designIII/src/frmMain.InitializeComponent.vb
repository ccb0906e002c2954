Partial Public Class frmMain

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tsmiMkrNxtLowest = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMkrNxtLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMkrNxtRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrPreset = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator93 = New System.Windows.Forms.ToolStripSeparator()
        Me.tabCtlMain = New DevComponents.DotNetBar.TabControl()
        Me.TabControlPanel5 = New DevComponents.DotNetBar.TabControlPanel()
        Me.tsGateA = New System.Windows.Forms.ToolStrip()
        Me.tabGates = New DevComponents.DotNetBar.TabItem()
        Me.TabControlPanel4 = New DevComponents.DotNetBar.TabControlPanel()
        Me.tsMarkers = New System.Windows.Forms.ToolStrip()
        Me.mnuMkr1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuMkr1Off = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkr1Nml = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkr1Dlt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMkr2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuMkr2Off = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkr2Nml = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkr2Dlt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMkr3 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuMkr3Off = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkr3Nml = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkr3Dlt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMkr4 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuMkr4Off = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkr4Nml = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkr4Dlt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMkr5 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuMkr5Off = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkr5Nml = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkr5Dlt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMkr2Pk = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMkr2Cntr = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMkr2Min = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNxtPkHigher = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNxtPkLower = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMkrNearestPkLeft = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMkrNearestPkRight = New System.Windows.Forms.ToolStripButton()
        Me.tabMarkers = New DevComponents.DotNetBar.TabItem()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.DotNetBarManager1 = New DevComponents.DotNetBar.DotNetBarManager(Me.components)
        Me.DockSite4 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite9 = New DevComponents.DotNetBar.DockSite()
        Me.panoramaBar = New DevComponents.DotNetBar.Bar()
        Me.PanelDockContainer2 = New DevComponents.DotNetBar.PanelDockContainer()
        Me.pnlChart = New System.Windows.Forms.Panel()
        Me.gridMeasure = New CGrid.GPCartGrid()
        Me.PanelDockContainer1 = New DevComponents.DotNetBar.PanelDockContainer()
        Me.gridPanorama = New CGrid.GPCartGrid()
        Me.docPanorama = New DevComponents.DotNetBar.DockContainerItem()
        Me.docMeasurement = New DevComponents.DotNetBar.DockContainerItem()
        Me.DockContainerItem3 = New DevComponents.DotNetBar.DockContainerItem()
        Me.DockSite1 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite2 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite3 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite5 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite6 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite7 = New DevComponents.DotNetBar.DockSite()
        Me.DockSite8 = New DevComponents.DotNetBar.DockSite()
        Me.resultsBar = New DevComponents.DotNetBar.Bar()
        Me.PanelDockContainer3 = New DevComponents.DotNetBar.PanelDockContainer()
        Me.docResults = New DevComponents.DotNetBar.DockContainerItem()
        Me.Bar3 = New DevComponents.DotNetBar.Bar()
        Me.tbPan = New DevComponents.DotNetBar.SliderItem()
        Me.Bar4 = New DevComponents.DotNetBar.Bar()
        Me.btnZoomIn = New DevComponents.DotNetBar.ButtonItem()
        Me.btnZoomOut = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPanZoomRefLevelReset = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPanLeft = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPanRight = New DevComponents.DotNetBar.ButtonItem()
        Me.tmrHighlight = New System.Windows.Forms.Timer(Me.components)
        Me.btnAllGatesOff = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAllMarkersOff = New System.Windows.Forms.ToolStripButton()
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem()
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.TabControlPanel7 = New DevComponents.DotNetBar.TabControlPanel()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.btnFreq = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsSwpTime = New System.Windows.Forms.ToolStripLabel()
        Me.cboSwpTime = New System.Windows.Forms.ToolStripComboBox()
        Me.mnuRefLevel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOffset = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.tabMain = New DevComponents.DotNetBar.TabItem()
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
        Me.tsTriggering = New System.Windows.Forms.ToolStrip()
        Me.mnuTrgSrc = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuTrgIntAuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrgIntMnl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrgExtTTL = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTrgLvl = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTrgEdge = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuTrgEdgePos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrgEdgeNeg = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTrgMode = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuTrgModeCont = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrgModeSngl = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSngSweep = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDelay = New System.Windows.Forms.ToolStripButton()
        Me.TabItem4 = New DevComponents.DotNetBar.TabItem()
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel()
        Me.tsAveraging = New System.Windows.Forms.ToolStrip()
        Me.mnuAvg = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuAvgOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAvgAutoReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAvgMnlReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboAverages = New System.Windows.Forms.ToolStripComboBox()
        Me.btnAvgReset = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.cboFilter = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.cboPoles = New System.Windows.Forms.ToolStripComboBox()
        Me.TabItem3 = New DevComponents.DotNetBar.TabItem()
        Me.tsBtnHideMenus = New System.Windows.Forms.ToolStripButton()
        Me.TabItem5 = New DevComponents.DotNetBar.TabItem()
        Me.Bar5 = New DevComponents.DotNetBar.Bar()
        Me.Bar6 = New DevComponents.DotNetBar.Bar()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.DockContainerItem5 = New DevComponents.DotNetBar.DockContainerItem()
        Me.mnuGateMeasA = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuOffA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRTA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFTA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPWA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPRTA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFreqA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDCA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPlsPwrA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPkPwrA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAvgPwrA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCFA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDroopA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOSA = New System.Windows.Forms.ToolStripMenuItem()
        Me.measA = New System.Windows.Forms.ToolStripTextBox()
        Me.mnuGateMeasB = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuOffB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRTB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFTB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPWB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPRTB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFreqB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDCB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPlsPwrB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPkPwrB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAvgPwrB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCFB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDroopB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOSB = New System.Windows.Forms.ToolStripMenuItem()
        Me.measB = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGateMeasC = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuOffC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPWC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPRTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFreqC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDCC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPlsPwrC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPkPwrC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAvgPwrC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCFC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDroopC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOSC = New System.Windows.Forms.ToolStripMenuItem()
        Me.measC = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGateMeasD = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuOffD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRTD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFTD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPWD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPRTD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFreqD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDCD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPlsPwrD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPkPwrD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAvgPwrD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCFD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDroopD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOSD = New System.Windows.Forms.ToolStripMenuItem()
        Me.measD = New System.Windows.Forms.ToolStripTextBox()
        Me.mnuGateMeasE = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuOffE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator46 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRTE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFTE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPWE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPRTE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFreqE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator47 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDCE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator48 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPlsPwrE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPkPwrE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAvgPwrE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCFE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator49 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDroopE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.measE = New System.Windows.Forms.ToolStripTextBox()
        Me.tmrMeas = New System.Windows.Forms.Timer(Me.components)
        Me.imgToolBar = New System.Windows.Forms.ImageList(Me.components)
        Me.clrGridAndBackGround = New System.Windows.Forms.ColorDialog()
        Me.tmrPan = New System.Windows.Forms.Timer(Me.components)
        Me.tmrNudge = New System.Windows.Forms.Timer(Me.components)
        Me.dlgFont = New System.Windows.Forms.FontDialog()
        Me.ButtonItem1 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuSpan1 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuSpan2 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuSpan5 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuSpan10 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuSpan15 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuSpan20 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuSpan25 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuSpan30 = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuSetStart = New DevComponents.DotNetBar.ButtonItem()
        Me.measureBar = New DevComponents.DotNetBar.Bar()
        Me.mnuHiLite = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuMkrs = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuGates = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuResponse = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator51 = New System.Windows.Forms.ToolStripSeparator()
        Me.msMain = New System.Windows.Forms.MenuStrip()
        Me.mnuMeasurement = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFrequency = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdateRate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVerySlowUpdateRate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSlowUpdateRate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMediumUpdateRate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFastUpdateRate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFastestUpdateRate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPreset = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMeasRefLevel = New System.Windows.Forms.ToolStripMenuItem()
        Me.TriggerModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrgIntAuto_Meas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrgIntManual_Meas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrgExtTTL_Meas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrgLvl = New System.Windows.Forms.ToolStripMenuItem()
        Me.SweepTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.st10usec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st20usec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st50usec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st100usec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st200usec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st500usec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st1msec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st2msec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st5msec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st10msec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st20msec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st50msec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st100msec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st200msec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st500msec = New System.Windows.Forms.ToolStripMenuItem()
        Me.st1sec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThreshold = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuID = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetAddress = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplay = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMkrsDefine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDefineGates = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGridFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBackcolor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTraceColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGridColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotationColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmsiHighlightColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmsiHighlightOpacity = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiBlueGreenTheme = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiGreenTheme = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMaroonTheme = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiYellowTheme = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiGray = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiBlackWhite = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPanoramaGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintMeas = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiGridOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiToolbarOn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintPanorama = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintMeasure = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUsePrintColors = New System.Windows.Forms.ToolStripMenuItem()
        Me.StoreRecallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiStore = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRecall = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQSG = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tvResults = New System.Windows.Forms.TreeView()
        Me.cntxMnuMarkers = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiMrkrOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMrkrNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMrkrDelta = New System.Windows.Forms.ToolStripMenuItem()
        Me.cntxMnuGates = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiRiseTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFallTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPulseWidth = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPRT = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPRF = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDutyCycle = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPulsePower = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPeakPower = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAveragePower = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCrestFactor = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDroop = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator52 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator53 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiOverShoot = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator54 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuReallyOffA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator55 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuReallyOffB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator56 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuReallyOffC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator57 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuReallyOffD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator58 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuReallyOffE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGateA = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator59 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGateB = New System.Windows.Forms.ToolStripButton()
        Me.mnuGateC = New System.Windows.Forms.ToolStripButton()
        Me.mnuGateD = New System.Windows.Forms.ToolStripButton()
        Me.mnuGateE = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator50 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator45 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnThreshold = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnID = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator60 = New System.Windows.Forms.ToolStripSeparator()
        Me.TabControlPanel3 = New DevComponents.DotNetBar.TabControlPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiBlueGreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiGreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiGrayTheme = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiBW = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabDisplay = New DevComponents.DotNetBar.TabItem()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator63 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.tsmiYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator61 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator62 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.DisplayBackColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraceColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiGridColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextNotationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HighlightColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HighlightOpacityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator64 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator65 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnGridOnOff = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator66 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnMenusOnOff = New System.Windows.Forms.ToolStripButton()
        Me.tmrSingleSweep = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator68 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsmiTriggerOutEnabled = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTriggerOutInverted = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.PowerSetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeFrequencySetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPowerSetA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTimeFreqSetA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPowerSetB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTimeFreqSetB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPowerSetC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTimeFreqSetC = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPowerSetD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTimeFreqSetD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPowerSetE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTimeFreqSetE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMixedSetB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMixedSetA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMixedSetC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMixedSetD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMixedSetE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetGatePosA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetGatePosB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetGatePosC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetGatePosD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetGatePosE = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem26 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem27 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCtxSetGatePosition = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControlPanel6 = New DevComponents.DotNetBar.TabControlPanel()
        Me.tsBtnZoomOut = New System.Windows.Forms.ToolStrip()
        Me.tsBtnZoomIn = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnHighLightSpan = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsBtnPanZoomRefLevelReset = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnHiLite = New System.Windows.Forms.ToolStripButton()
        Me.tabDisplayControl = New DevComponents.DotNetBar.TabItem()
        Me.ButtonItem2 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem3 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem4 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem5 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem6 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem7 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem8 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem9 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem10 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem11 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem12 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem13 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem14 = New DevComponents.DotNetBar.ButtonItem()
        Me.ToolStripSeparator69 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator70 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator71 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator72 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnMkrs = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsBtnGates = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator73 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator74 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem29 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem33 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem34 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem35 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem36 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem28 = New System.Windows.Forms.ToolStripSeparator()
        Me.SetStartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem37 = New System.Windows.Forms.ToolStripSeparator()
        Me.tmsiStoreNamedState = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmsiRecallNamedState = New System.Windows.Forms.ToolStripMenuItem()
        Me.dlgRecallNamedState = New System.Windows.Forms.OpenFileDialog()
        Me.dlgStoreNamedState = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStripMenuItem38 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCtxSetMkrPosition = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem39 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetMkrPos1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem40 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetMkrPos2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem41 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetMkrPos3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem42 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetMkrPos4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem43 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetMkrPos5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelDockContainer4 = New DevComponents.DotNetBar.PanelDockContainer()
        Me.docCDF = New DevComponents.DotNetBar.DockContainerItem()
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx()
        Me.ExpandableSplitter1 = New DevComponents.DotNetBar.ExpandableSplitter()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboMaxPower = New System.Windows.Forms.ComboBox()
        Me.cboMinPower = New System.Windows.Forms.ComboBox()
        Me.cboCDFDataSource = New System.Windows.Forms.ComboBox()
        Me.rbCCDF = New System.Windows.Forms.RadioButton()
        Me.rbCDF = New System.Windows.Forms.RadioButton()
        Me.btnCancelCDF = New System.Windows.Forms.Button()
        Me.btnRunCDF = New System.Windows.Forms.Button()
        Me.CdfDisplay1 = New CDF.CDFDisplay()
        Me.udCDF = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCDFRunCount = New System.Windows.Forms.Label()
        Me.CDFCCDFDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.rbPDF = New System.Windows.Forms.RadioButton()
        Me.lblPDFRes = New System.Windows.Forms.Label()
        Me.cboPDFRes = New System.Windows.Forms.ComboBox()
        Me.tsbMeasNotOnOff = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsiInstReset = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator67 = New System.Windows.Forms.ToolStripSeparator()
        Me.TabControlPanel8 = New DevComponents.DotNetBar.TabControlPanel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.tsbtnPrintPanorama = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator75 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnPrintMeasure = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator76 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnPrintCDF = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator77 = New System.Windows.Forms.ToolStripSeparator()
        Me.tabPrint = New DevComponents.DotNetBar.TabItem()
        Me.tsbtnPrintBW = New System.Windows.Forms.ToolStripButton()
        Me.TabControlPanel9 = New DevComponents.DotNetBar.TabControlPanel()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.tsbtnStoreRegister = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator78 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnRecall = New System.Windows.Forms.ToolStripButton()
        Me.tabStoreRecall = New DevComponents.DotNetBar.TabItem()
        Me.ToolStripSeparator79 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbtnStoreByName = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator80 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbntRecallName = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator81 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator82 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator84 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator85 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator86 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiPulseCrit = New System.Windows.Forms.ToolStripButton()
        Me.PanelDockContainer5 = New DevComponents.DotNetBar.PanelDockContainer()
        Me.DockContainerItem1 = New DevComponents.DotNetBar.DockContainerItem()
        Me.ButtonItem15 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem16 = New DevComponents.DotNetBar.ButtonItem()
        Me.SliderItem1 = New DevComponents.DotNetBar.SliderItem()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator87 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnAutoMeasure = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator88 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiCopyAutoMeasureData = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator89 = New System.Windows.Forms.ToolStripSeparator()
        Me.pgAutoMeasure = New System.Windows.Forms.PropertyGrid()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.QuickStartGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator90 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnSetTimeOut = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator91 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PanoramicTraceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeasurementTraceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator83 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator92 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiMrkrCntr = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMkrHighest = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMkrLowest = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMkrNxtHighest = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.udCDF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'msMain
        '
        Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMeasurement, Me.mnuDisplay, Me.mnuPrint, Me.StoreRecallToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.msMain.Name = "msMain"
        '
        'mnuMeasurement
        '
        Me.mnuMeasurement.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFrequency, Me.mnuMeasRefLevel, Me.SweepTimeToolStripMenuItem, Me.TriggerModeToolStripMenuItem, Me.mnuTrgLvl, Me.mnuUpdateRate, Me.ToolStripSeparator9, Me.mnuPreset, Me.mnuThreshold, Me.ToolStripSeparator7, Me.mnuID, Me.mnuSetAddress, Me.ToolStripMenuItem15, Me.mnuExit})
        Me.mnuMeasurement.Name = "mnuMeasurement"
        Me.mnuMeasurement.Text = "&Measurement"
        Me.mnuFrequency.Name = "mnuFrequency"
        Me.mnuFrequency.Text = "Frequency..."
        Me.mnuMeasRefLevel.Name = "mnuMeasRefLevel"
        Me.mnuMeasRefLevel.Text = "Reference Level..."
        Me.mnuTrgLvl.Name = "mnuTrgLvl"
        Me.mnuTrgLvl.Text = "Trigger Level..."
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.mnuPreset.Name = "mnuPreset"
        Me.mnuPreset.Text = "Preset"
        Me.mnuThreshold.Name = "mnuThreshold"
        Me.mnuThreshold.Text = "Threshold..."
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.mnuID.Name = "mnuID"
        Me.mnuID.Text = "Identify Sensor"
        Me.mnuSetAddress.Name = "mnuSetAddress"
        Me.mnuSetAddress.Text = "Set Address..."
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "E&xit"
        '
        'SweepTimeToolStripMenuItem
        '
        Me.SweepTimeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.st10usec, Me.st20usec, Me.st50usec, Me.st100usec, Me.st200usec, Me.st500usec, Me.st1msec, Me.st2msec, Me.st5msec, Me.st10msec, Me.st20msec, Me.st50msec, Me.st100msec, Me.st200msec, Me.st500msec, Me.st1sec})
        Me.SweepTimeToolStripMenuItem.Name = "SweepTimeToolStripMenuItem"
        Me.SweepTimeToolStripMenuItem.Text = "Sweep Time"
        Me.st10usec.Name = "st10usec"
        Me.st10usec.Text = "10 usec"
        Me.st20usec.Name = "st20usec"
        Me.st20usec.Text = "20 usec"
        Me.st50usec.Name = "st50usec"
        Me.st50usec.Text = "50 usec"
        Me.st100usec.Name = "st100usec"
        Me.st100usec.Text = "100 usec"
        Me.st200usec.Name = "st200usec"
        Me.st200usec.Text = "200 usec"
        Me.st500usec.Name = "st500usec"
        Me.st500usec.Text = "500 usec"
        Me.st1msec.Name = "st1msec"
        Me.st1msec.Text = "1 msec"
        Me.st2msec.Name = "st2msec"
        Me.st2msec.Text = "2 msec"
        Me.st5msec.Name = "st5msec"
        Me.st5msec.Text = "5 msec"
        Me.st10msec.Name = "st10msec"
        Me.st10msec.Text = "10 msec"
        Me.st20msec.Name = "st20msec"
        Me.st20msec.Text = "20 msec"
        Me.st50msec.Name = "st50msec"
        Me.st50msec.Text = "50 msec"
        Me.st100msec.Name = "st100msec"
        Me.st100msec.Text = "100 msec"
        Me.st200msec.Name = "st200msec"
        Me.st200msec.Text = "200 msec"
        Me.st500msec.Name = "st500msec"
        Me.st500msec.Text = "500 msec"
        Me.st1sec.Name = "st1sec"
        Me.st1sec.Text = "1 sec"
        '
        'TriggerModeToolStripMenuItem
        '
        Me.TriggerModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrgIntAuto_Meas, Me.mnuTrgIntManual_Meas, Me.mnuTrgExtTTL_Meas})
        Me.TriggerModeToolStripMenuItem.Name = "TriggerModeToolStripMenuItem"
        Me.TriggerModeToolStripMenuItem.Text = "Trigger Mode"
        Me.mnuTrgIntAuto_Meas.Checked = True
        Me.mnuTrgIntAuto_Meas.Name = "mnuTrgIntAuto_Meas"
        Me.mnuTrgIntAuto_Meas.Text = "Int Auto"
        Me.mnuTrgIntManual_Meas.Name = "mnuTrgIntManual_Meas"
        Me.mnuTrgIntManual_Meas.Text = "Int Manual"
        Me.mnuTrgExtTTL_Meas.Name = "mnuTrgExtTTL_Meas"
        Me.mnuTrgExtTTL_Meas.Text = "Ext TTL"
        '
        'mnuUpdateRate
        '
        Me.mnuUpdateRate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVerySlowUpdateRate, Me.mnuSlowUpdateRate, Me.mnuMediumUpdateRate, Me.mnuFastUpdateRate, Me.mnuFastestUpdateRate})
        Me.mnuUpdateRate.Name = "mnuUpdateRate"
        Me.mnuUpdateRate.Text = "Update Rate"
        Me.mnuVerySlowUpdateRate.Name = "mnuVerySlowUpdateRate"
        Me.mnuVerySlowUpdateRate.Tag = 1000
        Me.mnuVerySlowUpdateRate.Text = "Very Slow"
        Me.mnuSlowUpdateRate.Name = "mnuSlowUpdateRate"
        Me.mnuSlowUpdateRate.Tag = 500
        Me.mnuSlowUpdateRate.Text = "Slow"
        Me.mnuMediumUpdateRate.Name = "mnuMediumUpdateRate"
        Me.mnuMediumUpdateRate.Tag = 250
        Me.mnuMediumUpdateRate.Text = "Medium"
        Me.mnuFastUpdateRate.Name = "mnuFastUpdateRate"
        Me.mnuFastUpdateRate.Tag = 100
        Me.mnuFastUpdateRate.Checked = True
        Me.mnuFastUpdateRate.Text = "Fast"
        Me.mnuFastestUpdateRate.Name = "mnuFastestUpdateRate"
        Me.mnuFastestUpdateRate.Tag = 50
        Me.mnuFastestUpdateRate.Text = "Fastest"
        '
        'mnuDisplay
        '
        Me.mnuDisplay.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMkrsDefine, Me.mnuDefineGates, Me.ToolStripMenuItem17, Me.mnuGridFont, Me.ToolStripMenuItem16, Me.mnuBackcolor, Me.mnuTraceColor, Me.mnuGridColor, Me.mnuNotationColor, Me.tmsiHighlightColor, Me.tmsiHighlightOpacity, Me.ToolStripSeparator3, Me.tsmiBlueGreenTheme, Me.tsmiGreenTheme, Me.tsmiMaroonTheme, Me.tsmiYellowTheme, Me.tsmiGray, Me.tsmiBlackWhite, Me.ToolStripSeparator24, Me.mnuPanoramaGrid, Me.mnuPrintMeas, Me.tsmiGridOff, Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.tsmiToolbarOn})
        Me.mnuDisplay.Name = "mnuDisplay"
        Me.mnuDisplay.Text = "&Display"
        Me.mnuMkrsDefine.Name = "mnuMkrsDefine"
        Me.mnuMkrsDefine.Text = "Define Markers..."
        Me.mnuDefineGates.Name = "mnuDefineGates"
        Me.mnuDefineGates.Text = "Define Gates..."
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.mnuGridFont.Name = "mnuGridFont"
        Me.mnuGridFont.Text = "Grid Font..."
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.mnuBackcolor.Name = "mnuBackcolor"
        Me.mnuBackcolor.Text = "Background Color..."
        Me.mnuTraceColor.Name = "mnuTraceColor"
        Me.mnuTraceColor.Text = "Trace Color..."
        Me.mnuGridColor.Name = "mnuGridColor"
        Me.mnuGridColor.Text = "Grid Color..."
        Me.mnuNotationColor.Name = "mnuNotationColor"
        Me.mnuNotationColor.Text = "Notation Color..."
        Me.tmsiHighlightColor.Name = "tmsiHighlightColor"
        Me.tmsiHighlightColor.Text = "Highlight Color..."
        Me.tmsiHighlightOpacity.Name = "tmsiHighlightOpacity"
        Me.tmsiHighlightOpacity.Text = "Highlight Opacity..."
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.tsmiBlueGreenTheme.Name = "tsmiBlueGreenTheme"
        Me.tsmiBlueGreenTheme.Text = "Blue-Green Theme"
        Me.tsmiGreenTheme.Name = "tsmiGreenTheme"
        Me.tsmiGreenTheme.Text = "Green Theme"
        Me.tsmiMaroonTheme.Name = "tsmiMaroonTheme"
        Me.tsmiMaroonTheme.Text = "Magenta Theme"
        Me.tsmiYellowTheme.Name = "tsmiYellowTheme"
        Me.tsmiYellowTheme.Text = "Yellow Theme"
        Me.tsmiGray.Name = "tsmiGray"
        Me.tsmiGray.Text = "Gray Theme"
        Me.tsmiBlackWhite.Name = "tsmiBlackWhite"
        Me.tsmiBlackWhite.Text = "Black && White Theme"
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.mnuPanoramaGrid.Name = "mnuPanoramaGrid"
        Me.mnuPanoramaGrid.Text = "Panorama Grid"
        Me.mnuPanoramaGrid.Visible = False
        Me.mnuPrintMeas.Name = "mnuPrintMeas"
        Me.mnuPrintMeas.Text = "Measure Grid"
        Me.mnuPrintMeas.Visible = False
        Me.tsmiGridOff.CheckOnClick = True
        Me.tsmiGridOff.Name = "tsmiGridOff"
        Me.tsmiGridOff.Text = "Grid Off"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "Window Size..."
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.tsmiToolbarOn.Checked = True
        Me.tsmiToolbarOn.Name = "tsmiToolbarOn"
        Me.tsmiToolbarOn.Text = "Toolbar On"
        '
        'mnuPrint
        '
        Me.mnuPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrintPanorama, Me.mnuPrintMeasure, Me.CDFCCDFDisplayToolStripMenuItem, Me.ToolStripMenuItem18, Me.mnuUsePrintColors})
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Text = "&Print"
        Me.mnuPrintPanorama.Name = "mnuPrintPanorama"
        Me.mnuPrintPanorama.Text = "Print Panorama..."
        Me.mnuPrintMeasure.Name = "mnuPrintMeasure"
        Me.mnuPrintMeasure.Text = "Print Measurement..."
        Me.CDFCCDFDisplayToolStripMenuItem.Name = "CDFCCDFDisplayToolStripMenuItem"
        Me.CDFCCDFDisplayToolStripMenuItem.Text = "Print CDF/CCDF Display..."
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.mnuUsePrintColors.Name = "mnuUsePrintColors"
        Me.mnuUsePrintColors.Text = "Use Print Colors"
        '
        'StoreRecallToolStripMenuItem
        '
        Me.StoreRecallToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiStore, Me.tsmiRecall, Me.ToolStripMenuItem37, Me.tmsiStoreNamedState, Me.tmsiRecallNamedState})
        Me.StoreRecallToolStripMenuItem.Name = "StoreRecallToolStripMenuItem"
        Me.StoreRecallToolStripMenuItem.Text = "&Store/Recall"
        Me.tsmiStore.Name = "tsmiStore"
        Me.tsmiStore.Text = "Store..."
        Me.tsmiRecall.Name = "tsmiRecall"
        Me.tsmiRecall.Text = "Recall..."
        Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
        Me.tmsiStoreNamedState.Name = "tmsiStoreNamedState"
        Me.tmsiStoreNamedState.Text = "Store Named State..."
        Me.tmsiRecallNamedState.Name = "tmsiRecallNamedState"
        Me.tmsiRecallNamedState.Text = "Recall Named State..."
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQSG, Me.mnuAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "&Help"
        Me.mnuQSG.Name = "mnuQSG"
        Me.mnuQSG.Text = "Quick Start Guide"
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "About..."
        '
        'tabCtlMain
        '
        Me.tabCtlMain.Controls.Add(Me.TabControlPanel7)
        Me.tabCtlMain.Controls.Add(Me.TabControlPanel2)
        Me.tabCtlMain.Controls.Add(Me.TabControlPanel1)
        Me.tabCtlMain.Controls.Add(Me.TabControlPanel4)
        Me.tabCtlMain.Controls.Add(Me.TabControlPanel5)
        Me.tabCtlMain.Controls.Add(Me.TabControlPanel6)
        Me.tabCtlMain.Controls.Add(Me.TabControlPanel3)
        Me.tabCtlMain.Controls.Add(Me.TabControlPanel8)
        Me.tabCtlMain.Controls.Add(Me.TabControlPanel9)
        Me.tabCtlMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabCtlMain.Name = "tabCtlMain"
        Me.tabCtlMain.Size = New System.Drawing.Size(1000, 56)
        Me.tabCtlMain.Tabs.Add(Me.tabMain)
        Me.tabCtlMain.Tabs.Add(Me.TabItem4)
        Me.tabCtlMain.Tabs.Add(Me.TabItem3)
        Me.tabCtlMain.Tabs.Add(Me.tabMarkers)
        Me.tabCtlMain.Tabs.Add(Me.tabGates)
        Me.tabCtlMain.Tabs.Add(Me.tabDisplayControl)
        Me.tabCtlMain.Tabs.Add(Me.tabDisplay)
        Me.tabCtlMain.Tabs.Add(Me.tabPrint)
        Me.tabCtlMain.Tabs.Add(Me.tabStoreRecall)
        Me.tabCtlMain.Tabs.Add(Me.TabItem1)
        Me.tabCtlMain.Tabs.Add(Me.TabItem2)
        Me.tabCtlMain.Tabs.Add(Me.TabItem5)
        Me.tabCtlMain.SelectedTabIndex = 0
        '
        'TabControlPanel7
        '
        Me.TabControlPanel7.Controls.Add(Me.tsMain)
        Me.TabControlPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel7.Name = "TabControlPanel7"
        Me.TabControlPanel7.TabItem = Me.tabMain
        '
        'tabMain
        '
        Me.tabMain.AttachedControl = Me.TabControlPanel7
        Me.tabMain.Name = "tabMain"
        Me.tabMain.Text = "Main"
        '
        'tsMain
        '
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFreq, Me.ToolStripSeparator15, Me.tsSwpTime, Me.cboSwpTime, Me.ToolStripSeparator44, Me.mnuRefLevel, Me.ToolStripSeparator35, Me.mnuOffset, Me.ToolStripSeparator38, Me.mnuResponse, Me.ToolStripSeparator51, Me.tsbtnThreshold, Me.ToolStripSeparator45, Me.tsmiPulseCrit, Me.ToolStripSeparator86, Me.tsbtnID, Me.ToolStripSeparator60, Me.tsiInstReset, Me.ToolStripSeparator67})
        Me.tsMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Name = "tsMain"
        Me.btnFreq.Name = "btnFreq"
        Me.btnFreq.Text = "Freq: 1.000 GHz"
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.tsSwpTime.Name = "tsSwpTime"
        Me.tsSwpTime.Text = "Swp Time:"
        Me.cboSwpTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSwpTime.Name = "cboSwpTime"
        Me.cboSwpTime.Size = New System.Drawing.Size(90, 25)
        Me.cboSwpTime.Items.AddRange(New Object() {"10 usec", "20 usec", "50 usec", "100 usec", "200 usec", "500 usec", "1 msec", "2 msec", "5 msec", "10 msec", "20 msec", "50 msec", "100 msec", "200 msec", "500 msec", "1 sec"})
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.mnuRefLevel.Name = "mnuRefLevel"
        Me.mnuRefLevel.Text = "Ref Level"
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.mnuOffset.Name = "mnuOffset"
        Me.mnuOffset.Text = "Offset: Off"
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.mnuResponse.Name = "mnuResponse"
        Me.mnuResponse.Tag = "Response: "
        Me.mnuResponse.Text = "Response: Off"
        Me.ToolStripSeparator51.Name = "ToolStripSeparator51"
        Me.tsbtnThreshold.Name = "tsbtnThreshold"
        Me.tsbtnThreshold.Tag = "Threshold: "
        Me.tsbtnThreshold.Text = "Threshold:  -65.000 dBm"
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        Me.tsmiPulseCrit.Name = "tsmiPulseCrit"
        Me.tsmiPulseCrit.Tag = "Pulse Crit: "
        Me.tsmiPulseCrit.Text = "Pulse Crit: 3.00 dB"
        Me.ToolStripSeparator86.Name = "ToolStripSeparator86"
        Me.tsbtnID.Name = "tsbtnID"
        Me.tsbtnID.Text = "ID"
        Me.ToolStripSeparator60.Name = "ToolStripSeparator60"
        Me.tsiInstReset.Name = "tsiInstReset"
        Me.tsiInstReset.Text = "Preset"
        Me.ToolStripSeparator67.Name = "ToolStripSeparator67"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.tsTriggering)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.TabItem = Me.TabItem4
        '
        'TabItem4
        '
        Me.TabItem4.AttachedControl = Me.TabControlPanel2
        Me.TabItem4.Name = "TabItem4"
        Me.TabItem4.Text = "Triggering"
        '
        'tsTriggering
        '
        Me.tsTriggering.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrgSrc, Me.ToolStripSeparator39, Me.btnTrgLvl, Me.ToolStripSeparator1, Me.mnuTrgEdge, Me.ToolStripSeparator41, Me.mnuTrgMode, Me.ToolStripSeparator40, Me.btnSngSweep, Me.ToolStripSeparator19, Me.mnuDelay, Me.ToolStripSeparator68, Me.ToolStripButton7, Me.ToolStripSeparator90, Me.tsBtnSetTimeOut})
        Me.tsTriggering.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsTriggering.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTriggering.Name = "tsTriggering"
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.btnTrgLvl.Name = "btnTrgLvl"
        Me.btnTrgLvl.Text = "Trg Lvl: -45"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.btnSngSweep.Name = "btnSngSweep"
        Me.btnSngSweep.Text = "Single Sweep"
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.mnuDelay.Name = "mnuDelay"
        Me.mnuDelay.Text = "Delay: Off"
        Me.ToolStripSeparator68.Name = "ToolStripSeparator68"
        Me.ToolStripSeparator90.Name = "ToolStripSeparator90"
        Me.tsBtnSetTimeOut.Name = "tsBtnSetTimeOut"
        Me.tsBtnSetTimeOut.Text = "Time Out"
        '
        'mnuTrgSrc
        '
        Me.mnuTrgSrc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrgIntAuto, Me.mnuTrgIntMnl, Me.mnuTrgExtTTL})
        Me.mnuTrgSrc.Name = "mnuTrgSrc"
        Me.mnuTrgSrc.Text = "Trg Src: Int Auto"
        Me.mnuTrgIntAuto.Checked = True
        Me.mnuTrgIntAuto.Name = "mnuTrgIntAuto"
        Me.mnuTrgIntAuto.Text = "Int Auto"
        Me.mnuTrgIntMnl.Name = "mnuTrgIntMnl"
        Me.mnuTrgIntMnl.Text = "Int Manual"
        Me.mnuTrgExtTTL.Name = "mnuTrgExtTTL"
        Me.mnuTrgExtTTL.Text = "Ext TTL"
        '
        'mnuTrgEdge
        '
        Me.mnuTrgEdge.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrgEdgePos, Me.mnuTrgEdgeNeg})
        Me.mnuTrgEdge.DoubleClickEnabled = True
        Me.mnuTrgEdge.Name = "mnuTrgEdge"
        Me.mnuTrgEdge.Text = "Trg Edge"
        Me.mnuTrgEdgePos.Checked = True
        Me.mnuTrgEdgePos.Name = "mnuTrgEdgePos"
        Me.mnuTrgEdgePos.Text = "Positive"
        Me.mnuTrgEdgeNeg.Name = "mnuTrgEdgeNeg"
        Me.mnuTrgEdgeNeg.Text = "Negative"
        '
        'mnuTrgMode
        '
        Me.mnuTrgMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrgModeCont, Me.mnuTrgModeSngl})
        Me.mnuTrgMode.DoubleClickEnabled = True
        Me.mnuTrgMode.Name = "mnuTrgMode"
        Me.mnuTrgMode.Text = "Cont"
        Me.mnuTrgModeCont.Checked = True
        Me.mnuTrgModeCont.Name = "mnuTrgModeCont"
        Me.mnuTrgModeCont.Text = "Continuous"
        Me.mnuTrgModeSngl.Name = "mnuTrgModeSngl"
        Me.mnuTrgModeSngl.Text = "Single"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiTriggerOutEnabled, Me.ToolStripMenuItem4, Me.tsmiTriggerOutInverted})
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Text = "Trigger Out"
        Me.tsmiTriggerOutEnabled.Name = "tsmiTriggerOutEnabled"
        Me.tsmiTriggerOutEnabled.Text = "Enabled"
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.tsmiTriggerOutInverted.Name = "tsmiTriggerOutInverted"
        Me.tsmiTriggerOutInverted.Text = "Inverted"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.tsAveraging)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.TabItem = Me.TabItem3
        '
        'TabItem3
        '
        Me.TabItem3.AttachedControl = Me.TabControlPanel1
        Me.TabItem3.Name = "TabItem3"
        Me.TabItem3.Text = "Averaging"
        '
        'tsAveraging
        '
        Me.tsAveraging.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAvg, Me.cboAverages, Me.btnAvgReset, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.cboFilter, Me.ToolStripSeparator30, Me.ToolStripLabel4, Me.cboPoles})
        Me.tsAveraging.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsAveraging.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsAveraging.Name = "tsAveraging"
        Me.cboAverages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAverages.Name = "cboAverages"
        Me.cboAverages.Size = New System.Drawing.Size(90, 25)
        Me.cboAverages.Items.AddRange(New Object() {"1", "2", "3", "5", "10", "20", "30", "40", "50", "75", "100"})
        Me.btnAvgReset.Name = "btnAvgReset"
        Me.btnAvgReset.Text = "Reset"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Text = "Filter:"
        Me.cboFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilter.Name = "cboFilter"
        Me.cboFilter.Size = New System.Drawing.Size(90, 25)
        Me.cboFilter.Items.AddRange(New Object() {"10 kHz", "100 kHz", "200 kHz", "300 kHz", "500 kHz", "1 MHz", "2 MHz", "3 MHz", "5 MHz", "10 MHz"})
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Text = "Poles:"
        Me.cboPoles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPoles.Name = "cboPoles"
        Me.cboPoles.Size = New System.Drawing.Size(90, 25)
        Me.cboPoles.Items.AddRange(New Object() {"Off", "1", "2"})
        '
        'mnuAvg
        '
        Me.mnuAvg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAvgOff, Me.mnuAvgAutoReset, Me.mnuAvgMnlReset})
        Me.mnuAvg.DoubleClickEnabled = True
        Me.mnuAvg.Name = "mnuAvg"
        Me.mnuAvg.Text = "Off"
        Me.mnuAvgOff.Checked = True
        Me.mnuAvgOff.Name = "mnuAvgOff"
        Me.mnuAvgOff.Text = "Off"
        Me.mnuAvgAutoReset.Name = "mnuAvgAutoReset"
        Me.mnuAvgAutoReset.Text = "Auto Reset"
        Me.mnuAvgMnlReset.Name = "mnuAvgMnlReset"
        Me.mnuAvgMnlReset.Text = "Manual Reset"
        '
        'TabControlPanel4
        '
        Me.TabControlPanel4.Controls.Add(Me.tsMarkers)
        Me.TabControlPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel4.Name = "TabControlPanel4"
        Me.TabControlPanel4.TabItem = Me.tabMarkers
        '
        'tabMarkers
        '
        Me.tabMarkers.AttachedControl = Me.TabControlPanel4
        Me.tabMarkers.Name = "tabMarkers"
        Me.tabMarkers.Text = "Markers"
        '
        'tsMarkers
        '
        Me.tsMarkers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMkr1, Me.ToolStripSeparator20, Me.mnuMkr2, Me.ToolStripSeparator22, Me.mnuMkr3, Me.ToolStripSeparator25, Me.mnuMkr4, Me.ToolStripSeparator26, Me.mnuMkr5, Me.ToolStripSeparator28, Me.mnuMkr2Pk, Me.ToolStripSeparator13, Me.mnuMkr2Cntr, Me.ToolStripSeparator16, Me.mnuMkr2Min, Me.ToolStripSeparator17, Me.mnuNxtPkHigher, Me.ToolStripSeparator18, Me.mnuNxtPkLower, Me.ToolStripSeparator23, Me.mnuMkrNearestPkLeft, Me.ToolStripSeparator37, Me.mnuMkrNearestPkRight, Me.ToolStripSeparator8, Me.btnAllMarkersOff, Me.ToolStripSeparator27, Me.ToolStripButton3})
        Me.tsMarkers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsMarkers.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMarkers.Name = "tsMarkers"
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.mnuMkr2Pk.Name = "mnuMkr2Pk"
        Me.mnuMkr2Pk.Text = "Peak"
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.mnuMkr2Cntr.Name = "mnuMkr2Cntr"
        Me.mnuMkr2Cntr.Text = "Center"
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.mnuMkr2Min.Name = "mnuMkr2Min"
        Me.mnuMkr2Min.Text = "Min"
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.mnuNxtPkHigher.Name = "mnuNxtPkHigher"
        Me.mnuNxtPkHigher.Text = "Next Higher"
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.mnuNxtPkLower.Name = "mnuNxtPkLower"
        Me.mnuNxtPkLower.Text = "Next Lower"
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.mnuMkrNearestPkLeft.Name = "mnuMkrNearestPkLeft"
        Me.mnuMkrNearestPkLeft.Text = "Peak Left"
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.mnuMkrNearestPkRight.Name = "mnuMkrNearestPkRight"
        Me.mnuMkrNearestPkRight.Text = "Peak Right"
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.btnAllMarkersOff.Name = "btnAllMarkersOff"
        Me.btnAllMarkersOff.Text = "All Markers Off"
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Text = "Tool Strip Button 3"
        Me.ToolStripButton3.Visible = False
        '
        'mnuMkr1
        '
        Me.mnuMkr1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMkr1Off, Me.mnuMkr1Nml, Me.mnuMkr1Dlt, Me.ToolStripMenuItem39, Me.mnuSetMkrPos1})
        Me.mnuMkr1.Name = "mnuMkr1"
        Me.mnuMkr1.Tag = 1
        Me.mnuMkr1.Text = "1"
        Me.mnuMkr1Off.Name = "mnuMkr1Off"
        Me.mnuMkr1Off.Text = "Off"
        Me.mnuMkr1Nml.Name = "mnuMkr1Nml"
        Me.mnuMkr1Nml.Text = "Normal"
        Me.mnuMkr1Dlt.Name = "mnuMkr1Dlt"
        Me.mnuMkr1Dlt.Text = "Delta"
        Me.ToolStripMenuItem39.Name = "ToolStripMenuItem39"
        Me.mnuSetMkrPos1.Name = "mnuSetMkrPos1"
        Me.mnuSetMkrPos1.Text = "Set Position..."
        '
        'mnuMkr2
        '
        Me.mnuMkr2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMkr2Off, Me.mnuMkr2Nml, Me.mnuMkr2Dlt, Me.ToolStripMenuItem40, Me.mnuSetMkrPos2})
        Me.mnuMkr2.Name = "mnuMkr2"
        Me.mnuMkr2.Tag = 2
        Me.mnuMkr2.Text = "2"
        Me.mnuMkr2Off.Name = "mnuMkr2Off"
        Me.mnuMkr2Off.Text = "Off"
        Me.mnuMkr2Nml.Name = "mnuMkr2Nml"
        Me.mnuMkr2Nml.Text = "Normal"
        Me.mnuMkr2Dlt.Name = "mnuMkr2Dlt"
        Me.mnuMkr2Dlt.Text = "Delta"
        Me.ToolStripMenuItem40.Name = "ToolStripMenuItem40"
        Me.mnuSetMkrPos2.Name = "mnuSetMkrPos2"
        Me.mnuSetMkrPos2.Text = "Set Position..."
        '
        'mnuMkr3
        '
        Me.mnuMkr3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMkr3Off, Me.mnuMkr3Nml, Me.mnuMkr3Dlt, Me.ToolStripMenuItem41, Me.mnuSetMkrPos3})
        Me.mnuMkr3.Name = "mnuMkr3"
        Me.mnuMkr3.Tag = 3
        Me.mnuMkr3.Text = "3"
        Me.mnuMkr3Off.Name = "mnuMkr3Off"
        Me.mnuMkr3Off.Text = "Off"
        Me.mnuMkr3Nml.Name = "mnuMkr3Nml"
        Me.mnuMkr3Nml.Text = "Normal"
        Me.mnuMkr3Dlt.Name = "mnuMkr3Dlt"
        Me.mnuMkr3Dlt.Text = "Delta"
        Me.ToolStripMenuItem41.Name = "ToolStripMenuItem41"
        Me.mnuSetMkrPos3.Name = "mnuSetMkrPos3"
        Me.mnuSetMkrPos3.Text = "Set Position..."
        '
        'mnuMkr4
        '
        Me.mnuMkr4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMkr4Off, Me.mnuMkr4Nml, Me.mnuMkr4Dlt, Me.ToolStripMenuItem42, Me.mnuSetMkrPos4})
        Me.mnuMkr4.Name = "mnuMkr4"
        Me.mnuMkr4.Tag = 4
        Me.mnuMkr4.Text = "4"
        Me.mnuMkr4Off.Name = "mnuMkr4Off"
        Me.mnuMkr4Off.Text = "Off"
        Me.mnuMkr4Nml.Name = "mnuMkr4Nml"
        Me.mnuMkr4Nml.Text = "Normal"
        Me.mnuMkr4Dlt.Name = "mnuMkr4Dlt"
        Me.mnuMkr4Dlt.Text = "Delta"
        Me.ToolStripMenuItem42.Name = "ToolStripMenuItem42"
        Me.mnuSetMkrPos4.Name = "mnuSetMkrPos4"
        Me.mnuSetMkrPos4.Text = "Set Position..."
        '
        'mnuMkr5
        '
        Me.mnuMkr5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMkr5Off, Me.mnuMkr5Nml, Me.mnuMkr5Dlt, Me.ToolStripMenuItem43, Me.mnuSetMkrPos5})
        Me.mnuMkr5.Name = "mnuMkr5"
        Me.mnuMkr5.Tag = 5
        Me.mnuMkr5.Text = "5"
        Me.mnuMkr5Off.Name = "mnuMkr5Off"
        Me.mnuMkr5Off.Text = "Off"
        Me.mnuMkr5Nml.Name = "mnuMkr5Nml"
        Me.mnuMkr5Nml.Text = "Normal"
        Me.mnuMkr5Dlt.Name = "mnuMkr5Dlt"
        Me.mnuMkr5Dlt.Text = "Delta"
        Me.ToolStripMenuItem43.Name = "ToolStripMenuItem43"
        Me.mnuSetMkrPos5.Name = "mnuSetMkrPos5"
        Me.mnuSetMkrPos5.Text = "Set Position..."
        '
        'TabControlPanel5
        '
        Me.TabControlPanel5.Controls.Add(Me.tsGateA)
        Me.TabControlPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel5.Name = "TabControlPanel5"
        Me.TabControlPanel5.TabItem = Me.tabGates
        '
        'tabGates
        '
        Me.tabGates.AttachedControl = Me.TabControlPanel5
        Me.tabGates.Name = "tabGates"
        Me.tabGates.Text = "Gates"
        '
        'tsGateA
        '
        Me.tsGateA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGateA, Me.mnuGateMeasA, Me.measA, Me.ToolStripSeparator59, Me.mnuGateB, Me.mnuGateMeasB, Me.measB, Me.ToolStripSeparator14, Me.mnuGateC, Me.mnuGateMeasC, Me.measC, Me.ToolStripSeparator31, Me.mnuGateD, Me.mnuGateMeasD, Me.measD, Me.ToolStripSeparator50, Me.mnuGateE, Me.mnuGateMeasE, Me.measE, Me.ToolStripSeparator6, Me.btnAllGatesOff, Me.ToolStripButton4})
        Me.tsGateA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsGateA.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsGateA.Name = "tsGateA"
        Me.mnuGateA.Name = "mnuGateA"
        Me.mnuGateA.Tag = "Gate A"
        Me.mnuGateA.Text = "Gate A"
        Me.measA.Name = "measA"
        Me.measA.ReadOnly = True
        Me.measA.Size = New System.Drawing.Size(110, 25)
        Me.measA.TextBox.MinimumSize = New System.Drawing.Size(110, 0)
        Me.measA.Tag = 15
        Me.ToolStripSeparator59.Name = "ToolStripSeparator59"
        Me.mnuGateB.Name = "mnuGateB"
        Me.mnuGateB.Tag = "Gate B"
        Me.mnuGateB.Text = "Gate B"
        Me.measB.Name = "measB"
        Me.measB.ReadOnly = True
        Me.measB.Size = New System.Drawing.Size(110, 25)
        Me.measB.TextBox.MinimumSize = New System.Drawing.Size(110, 0)
        Me.measB.Tag = 15
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.mnuGateC.Name = "mnuGateC"
        Me.mnuGateC.Tag = "Gate C"
        Me.mnuGateC.Text = "Gate C"
        Me.measC.Name = "measC"
        Me.measC.ReadOnly = True
        Me.measC.Size = New System.Drawing.Size(110, 25)
        Me.measC.TextBox.MinimumSize = New System.Drawing.Size(110, 0)
        Me.measC.Tag = 15
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.mnuGateD.Name = "mnuGateD"
        Me.mnuGateD.Tag = "Gate D"
        Me.mnuGateD.Text = "Gate D"
        Me.measD.Name = "measD"
        Me.measD.ReadOnly = True
        Me.measD.Size = New System.Drawing.Size(110, 25)
        Me.measD.TextBox.MinimumSize = New System.Drawing.Size(110, 0)
        Me.measD.Tag = 15
        Me.ToolStripSeparator50.Name = "ToolStripSeparator50"
        Me.mnuGateE.Name = "mnuGateE"
        Me.mnuGateE.Tag = "Gate E"
        Me.mnuGateE.Text = "Gate E"
        Me.measE.Name = "measE"
        Me.measE.ReadOnly = True
        Me.measE.Size = New System.Drawing.Size(110, 25)
        Me.measE.TextBox.MinimumSize = New System.Drawing.Size(110, 0)
        Me.measE.Tag = 15
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.btnAllGatesOff.Name = "btnAllGatesOff"
        Me.btnAllGatesOff.Text = "All Gates Off"
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Text = "Tool Strip Button 4"
        Me.ToolStripButton4.Visible = False
        '
        'mnuGateMeasA
        '
        Me.mnuGateMeasA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOffA, Me.ToolStripSeparator42, Me.mnuRTA, Me.mnuFTA, Me.mnuPWA, Me.mnuPRTA, Me.mnuFreqA, Me.ToolStripSeparator4, Me.mnuDCA, Me.ToolStripMenuItem9, Me.mnuPlsPwrA, Me.mnuPkPwrA, Me.mnuAvgPwrA, Me.mnuCFA, Me.ToolStripMenuItem10, Me.mnuDroopA, Me.mnuOSA, Me.ToolStripMenuItem8, Me.mnuPowerSetA, Me.mnuTimeFreqSetA, Me.mnuMixedSetA, Me.ToolStripSeparator54, Me.mnuReallyOffA, Me.ToolStripMenuItem21, Me.mnuSetGatePosA})
        Me.mnuGateMeasA.Name = "mnuGateMeasA"
        Me.mnuGateMeasA.Text = "---"
        Me.mnuOffA.Name = "mnuOffA"
        Me.mnuOffA.Tag = 100
        Me.mnuOffA.Text = "No Measurement"
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.mnuRTA.Name = "mnuRTA"
        Me.mnuRTA.Tag = 101
        Me.mnuRTA.Text = "Rise Time"
        Me.mnuFTA.Name = "mnuFTA"
        Me.mnuFTA.Tag = 102
        Me.mnuFTA.Text = "Fall Time"
        Me.mnuPWA.Name = "mnuPWA"
        Me.mnuPWA.Tag = 103
        Me.mnuPWA.Text = "Pulse Width"
        Me.mnuPRTA.Name = "mnuPRTA"
        Me.mnuPRTA.Tag = 104
        Me.mnuPRTA.Text = "PRT"
        Me.mnuFreqA.Name = "mnuFreqA"
        Me.mnuFreqA.Tag = 105
        Me.mnuFreqA.Text = "PRF"
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.mnuDCA.Name = "mnuDCA"
        Me.mnuDCA.Tag = 111
        Me.mnuDCA.Text = "Duty Cycle"
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.mnuPlsPwrA.Name = "mnuPlsPwrA"
        Me.mnuPlsPwrA.Tag = 107
        Me.mnuPlsPwrA.Text = "Pulse Power"
        Me.mnuPkPwrA.Name = "mnuPkPwrA"
        Me.mnuPkPwrA.Tag = 108
        Me.mnuPkPwrA.Text = "Peak Power"
        Me.mnuAvgPwrA.Name = "mnuAvgPwrA"
        Me.mnuAvgPwrA.Tag = 110
        Me.mnuAvgPwrA.Text = "Average Power"
        Me.mnuCFA.Name = "mnuCFA"
        Me.mnuCFA.Tag = 106
        Me.mnuCFA.Text = "Crest Factor"
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.mnuDroopA.Name = "mnuDroopA"
        Me.mnuDroopA.Tag = 109
        Me.mnuDroopA.Text = "Droop"
        Me.mnuOSA.Name = "mnuOSA"
        Me.mnuOSA.Tag = 112
        Me.mnuOSA.Text = "Overshoot"
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.mnuPowerSetA.Name = "mnuPowerSetA"
        Me.mnuPowerSetA.Tag = 116
        Me.mnuPowerSetA.Text = "Power Set (Pls, Pk, CrF)"
        Me.mnuTimeFreqSetA.Name = "mnuTimeFreqSetA"
        Me.mnuTimeFreqSetA.Tag = 117
        Me.mnuTimeFreqSetA.Text = "Time/Freq Set (PW, PRT, PRF)"
        Me.mnuMixedSetA.Name = "mnuMixedSetA"
        Me.mnuMixedSetA.Tag = 118
        Me.mnuMixedSetA.Text = "Mixed Set (Pk, CrF, PW, PRF)"
        Me.ToolStripSeparator54.Name = "ToolStripSeparator54"
        Me.mnuReallyOffA.Name = "mnuReallyOffA"
        Me.mnuReallyOffA.Tag = 115
        Me.mnuReallyOffA.Text = "Gate Off"
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.mnuSetGatePosA.Name = "mnuSetGatePosA"
        Me.mnuSetGatePosA.Text = "Set Gate Position..."
        '
        'mnuGateMeasB
        '
        Me.mnuGateMeasB.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOffB, Me.ToolStripSeparator43, Me.mnuRTB, Me.mnuFTB, Me.mnuPWB, Me.mnuPRTB, Me.mnuFreqB, Me.ToolStripSeparator11, Me.mnuDCB, Me.ToolStripMenuItem5, Me.mnuPlsPwrB, Me.mnuPkPwrB, Me.mnuAvgPwrB, Me.mnuCFB, Me.ToolStripMenuItem11, Me.mnuDroopB, Me.mnuOSB, Me.ToolStripMenuItem12, Me.mnuPowerSetB, Me.mnuTimeFreqSetB, Me.mnuMixedSetB, Me.ToolStripSeparator55, Me.mnuReallyOffB, Me.ToolStripMenuItem22, Me.mnuSetGatePosB})
        Me.mnuGateMeasB.Name = "mnuGateMeasB"
        Me.mnuGateMeasB.Text = "---"
        Me.mnuOffB.Name = "mnuOffB"
        Me.mnuOffB.Tag = 200
        Me.mnuOffB.Text = "No Measurement"
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        Me.mnuRTB.Name = "mnuRTB"
        Me.mnuRTB.Tag = 201
        Me.mnuRTB.Text = "Rise Time"
        Me.mnuFTB.Name = "mnuFTB"
        Me.mnuFTB.Tag = 202
        Me.mnuFTB.Text = "Fall Time"
        Me.mnuPWB.Name = "mnuPWB"
        Me.mnuPWB.Tag = 203
        Me.mnuPWB.Text = "Pulse Width"
        Me.mnuPRTB.Name = "mnuPRTB"
        Me.mnuPRTB.Tag = 204
        Me.mnuPRTB.Text = "PRT"
        Me.mnuFreqB.Name = "mnuFreqB"
        Me.mnuFreqB.Tag = 205
        Me.mnuFreqB.Text = "PRF"
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.mnuDCB.Name = "mnuDCB"
        Me.mnuDCB.Tag = 211
        Me.mnuDCB.Text = "Duty Cycle"
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.mnuPlsPwrB.Name = "mnuPlsPwrB"
        Me.mnuPlsPwrB.Tag = 207
        Me.mnuPlsPwrB.Text = "Pulse Power"
        Me.mnuPkPwrB.Name = "mnuPkPwrB"
        Me.mnuPkPwrB.Tag = 208
        Me.mnuPkPwrB.Text = "Peak Power"
        Me.mnuAvgPwrB.Name = "mnuAvgPwrB"
        Me.mnuAvgPwrB.Tag = 210
        Me.mnuAvgPwrB.Text = "Average Power"
        Me.mnuCFB.Name = "mnuCFB"
        Me.mnuCFB.Tag = 206
        Me.mnuCFB.Text = "Crest Factor"
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.mnuDroopB.Name = "mnuDroopB"
        Me.mnuDroopB.Tag = 209
        Me.mnuDroopB.Text = "Droop"
        Me.mnuOSB.Name = "mnuOSB"
        Me.mnuOSB.Tag = 212
        Me.mnuOSB.Text = "Overshoot"
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.mnuPowerSetB.Name = "mnuPowerSetB"
        Me.mnuPowerSetB.Tag = 216
        Me.mnuPowerSetB.Text = "Power Set (Pls, Pk, CrF)"
        Me.mnuTimeFreqSetB.Name = "mnuTimeFreqSetB"
        Me.mnuTimeFreqSetB.Tag = 217
        Me.mnuTimeFreqSetB.Text = "Time/Freq Set (PW, PRT, PRF)"
        Me.mnuMixedSetB.Name = "mnuMixedSetB"
        Me.mnuMixedSetB.Tag = 218
        Me.mnuMixedSetB.Text = "Mixed Set (Pk, CrF, PW, PRF)"
        Me.ToolStripSeparator55.Name = "ToolStripSeparator55"
        Me.mnuReallyOffB.Name = "mnuReallyOffB"
        Me.mnuReallyOffB.Tag = 215
        Me.mnuReallyOffB.Text = "Gate Off"
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.mnuSetGatePosB.Name = "mnuSetGatePosB"
        Me.mnuSetGatePosB.Text = "Set Gate Position..."
        '
        'mnuGateMeasC
        '
        Me.mnuGateMeasC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOffC, Me.ToolStripMenuItem3, Me.mnuRTC, Me.mnuFTC, Me.mnuPWC, Me.mnuPRTC, Me.mnuFreqC, Me.ToolStripSeparator29, Me.mnuDCC, Me.ToolStripMenuItem7, Me.mnuPlsPwrC, Me.mnuPkPwrC, Me.mnuAvgPwrC, Me.mnuCFC, Me.ToolStripMenuItem14, Me.mnuDroopC, Me.mnuOSC, Me.ToolStripMenuItem13, Me.mnuPowerSetC, Me.mnuTimeFreqSetC, Me.mnuMixedSetC, Me.ToolStripSeparator56, Me.mnuReallyOffC, Me.ToolStripMenuItem23, Me.mnuSetGatePosC})
        Me.mnuGateMeasC.Name = "mnuGateMeasC"
        Me.mnuGateMeasC.Text = "---"
        Me.mnuOffC.Name = "mnuOffC"
        Me.mnuOffC.Tag = 300
        Me.mnuOffC.Text = "No Measurement"
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.mnuRTC.Name = "mnuRTC"
        Me.mnuRTC.Tag = 301
        Me.mnuRTC.Text = "Rise Time"
        Me.mnuFTC.Name = "mnuFTC"
        Me.mnuFTC.Tag = 302
        Me.mnuFTC.Text = "Fall Time"
        Me.mnuPWC.Name = "mnuPWC"
        Me.mnuPWC.Tag = 303
        Me.mnuPWC.Text = "Pulse Width"
        Me.mnuPRTC.Name = "mnuPRTC"
        Me.mnuPRTC.Tag = 304
        Me.mnuPRTC.Text = "PRT"
        Me.mnuFreqC.Name = "mnuFreqC"
        Me.mnuFreqC.Tag = 305
        Me.mnuFreqC.Text = "PRF"
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.mnuDCC.Name = "mnuDCC"
        Me.mnuDCC.Tag = 311
        Me.mnuDCC.Text = "Duty Cycle"
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.mnuPlsPwrC.Name = "mnuPlsPwrC"
        Me.mnuPlsPwrC.Tag = 307
        Me.mnuPlsPwrC.Text = "Pulse Power"
        Me.mnuPkPwrC.Name = "mnuPkPwrC"
        Me.mnuPkPwrC.Tag = 308
        Me.mnuPkPwrC.Text = "Peak Power"
        Me.mnuAvgPwrC.Name = "mnuAvgPwrC"
        Me.mnuAvgPwrC.Tag = 310
        Me.mnuAvgPwrC.Text = "Average Power"
        Me.mnuCFC.Name = "mnuCFC"
        Me.mnuCFC.Tag = 306
        Me.mnuCFC.Text = "Crest Factor"
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.mnuDroopC.Name = "mnuDroopC"
        Me.mnuDroopC.Tag = 309
        Me.mnuDroopC.Text = "Droop"
        Me.mnuOSC.Name = "mnuOSC"
        Me.mnuOSC.Tag = 312
        Me.mnuOSC.Text = "Overshoot"
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.mnuPowerSetC.Name = "mnuPowerSetC"
        Me.mnuPowerSetC.Tag = 316
        Me.mnuPowerSetC.Text = "Power Set (Pls, Pk, CrF)"
        Me.mnuTimeFreqSetC.Name = "mnuTimeFreqSetC"
        Me.mnuTimeFreqSetC.Tag = 317
        Me.mnuTimeFreqSetC.Text = "Time/Freq Set (PW, PRT, PRF)"
        Me.mnuMixedSetC.Name = "mnuMixedSetC"
        Me.mnuMixedSetC.Tag = 318
        Me.mnuMixedSetC.Text = "Mixed Set (Pk, CrF, PW, PRF)"
        Me.ToolStripSeparator56.Name = "ToolStripSeparator56"
        Me.mnuReallyOffC.Name = "mnuReallyOffC"
        Me.mnuReallyOffC.Tag = 315
        Me.mnuReallyOffC.Text = "Gate Off"
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.mnuSetGatePosC.Name = "mnuSetGatePosC"
        Me.mnuSetGatePosC.Text = "Set Gate Position..."
        '
        'mnuGateMeasD
        '
        Me.mnuGateMeasD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOffD, Me.ToolStripSeparator32, Me.mnuRTD, Me.mnuFTD, Me.mnuPWD, Me.mnuPRTD, Me.mnuFreqD, Me.ToolStripSeparator33, Me.mnuDCD, Me.ToolStripSeparator34, Me.mnuPlsPwrD, Me.mnuPkPwrD, Me.mnuAvgPwrD, Me.mnuCFD, Me.ToolStripSeparator36, Me.mnuDroopD, Me.mnuOSD, Me.ToolStripMenuItem19, Me.mnuPowerSetD, Me.mnuTimeFreqSetD, Me.mnuMixedSetD, Me.ToolStripSeparator57, Me.mnuReallyOffD, Me.ToolStripMenuItem24, Me.mnuSetGatePosD})
        Me.mnuGateMeasD.Name = "mnuGateMeasD"
        Me.mnuGateMeasD.Text = "---"
        Me.mnuOffD.Name = "mnuOffD"
        Me.mnuOffD.Tag = 400
        Me.mnuOffD.Text = "No Measurement"
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.mnuRTD.Name = "mnuRTD"
        Me.mnuRTD.Tag = 401
        Me.mnuRTD.Text = "Rise Time"
        Me.mnuFTD.Name = "mnuFTD"
        Me.mnuFTD.Tag = 402
        Me.mnuFTD.Text = "Fall Time"
        Me.mnuPWD.Name = "mnuPWD"
        Me.mnuPWD.Tag = 403
        Me.mnuPWD.Text = "Pulse Width"
        Me.mnuPRTD.Name = "mnuPRTD"
        Me.mnuPRTD.Tag = 404
        Me.mnuPRTD.Text = "PRT"
        Me.mnuFreqD.Name = "mnuFreqD"
        Me.mnuFreqD.Tag = 405
        Me.mnuFreqD.Text = "PRF"
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.mnuDCD.Name = "mnuDCD"
        Me.mnuDCD.Tag = 411
        Me.mnuDCD.Text = "Duty Cycle"
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.mnuPlsPwrD.Name = "mnuPlsPwrD"
        Me.mnuPlsPwrD.Tag = 407
        Me.mnuPlsPwrD.Text = "Pulse Power"
        Me.mnuPkPwrD.Name = "mnuPkPwrD"
        Me.mnuPkPwrD.Tag = 408
        Me.mnuPkPwrD.Text = "Peak Power"
        Me.mnuAvgPwrD.Name = "mnuAvgPwrD"
        Me.mnuAvgPwrD.Tag = 410
        Me.mnuAvgPwrD.Text = "Average Power"
        Me.mnuCFD.Name = "mnuCFD"
        Me.mnuCFD.Tag = 406
        Me.mnuCFD.Text = "Crest Factor"
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.mnuDroopD.Name = "mnuDroopD"
        Me.mnuDroopD.Tag = 409
        Me.mnuDroopD.Text = "Droop"
        Me.mnuOSD.Name = "mnuOSD"
        Me.mnuOSD.Tag = 412
        Me.mnuOSD.Text = "Overshoot"
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.mnuPowerSetD.Name = "mnuPowerSetD"
        Me.mnuPowerSetD.Tag = 416
        Me.mnuPowerSetD.Text = "Power Set (Pls, Pk, CrF)"
        Me.mnuTimeFreqSetD.Name = "mnuTimeFreqSetD"
        Me.mnuTimeFreqSetD.Tag = 417
        Me.mnuTimeFreqSetD.Text = "Time/Freq Set (PW, PRT, PRF)"
        Me.mnuMixedSetD.Name = "mnuMixedSetD"
        Me.mnuMixedSetD.Tag = 418
        Me.mnuMixedSetD.Text = "Mixed Set (Pk, CrF, PW, PRF)"
        Me.ToolStripSeparator57.Name = "ToolStripSeparator57"
        Me.mnuReallyOffD.Name = "mnuReallyOffD"
        Me.mnuReallyOffD.Tag = 415
        Me.mnuReallyOffD.Text = "Gate Off"
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        Me.mnuSetGatePosD.Name = "mnuSetGatePosD"
        Me.mnuSetGatePosD.Text = "Set Gate Position..."
        '
        'mnuGateMeasE
        '
        Me.mnuGateMeasE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOffE, Me.ToolStripSeparator46, Me.mnuRTE, Me.mnuFTE, Me.mnuPWE, Me.mnuPRTE, Me.mnuFreqE, Me.ToolStripSeparator47, Me.mnuDCE, Me.ToolStripSeparator48, Me.mnuPlsPwrE, Me.mnuPkPwrE, Me.mnuAvgPwrE, Me.mnuCFE, Me.ToolStripSeparator49, Me.mnuDroopE, Me.mnuOSE, Me.ToolStripMenuItem20, Me.mnuPowerSetE, Me.mnuTimeFreqSetE, Me.mnuMixedSetE, Me.ToolStripSeparator58, Me.mnuReallyOffE, Me.ToolStripMenuItem26, Me.mnuSetGatePosE})
        Me.mnuGateMeasE.Name = "mnuGateMeasE"
        Me.mnuGateMeasE.Text = "---"
        Me.mnuOffE.Name = "mnuOffE"
        Me.mnuOffE.Tag = 500
        Me.mnuOffE.Text = "No Measurement"
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        Me.mnuRTE.Name = "mnuRTE"
        Me.mnuRTE.Tag = 501
        Me.mnuRTE.Text = "Rise Time"
        Me.mnuFTE.Name = "mnuFTE"
        Me.mnuFTE.Tag = 502
        Me.mnuFTE.Text = "Fall Time"
        Me.mnuPWE.Name = "mnuPWE"
        Me.mnuPWE.Tag = 503
        Me.mnuPWE.Text = "Pulse Width"
        Me.mnuPRTE.Name = "mnuPRTE"
        Me.mnuPRTE.Tag = 504
        Me.mnuPRTE.Text = "PRT"
        Me.mnuFreqE.Name = "mnuFreqE"
        Me.mnuFreqE.Tag = 505
        Me.mnuFreqE.Text = "PRF"
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        Me.mnuDCE.Name = "mnuDCE"
        Me.mnuDCE.Tag = 511
        Me.mnuDCE.Text = "Duty Cycle"
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        Me.mnuPlsPwrE.Name = "mnuPlsPwrE"
        Me.mnuPlsPwrE.Tag = 507
        Me.mnuPlsPwrE.Text = "Pulse Power"
        Me.mnuPkPwrE.Name = "mnuPkPwrE"
        Me.mnuPkPwrE.Tag = 508
        Me.mnuPkPwrE.Text = "Peak Power"
        Me.mnuAvgPwrE.Name = "mnuAvgPwrE"
        Me.mnuAvgPwrE.Tag = 510
        Me.mnuAvgPwrE.Text = "Average Power"
        Me.mnuCFE.Name = "mnuCFE"
        Me.mnuCFE.Tag = 506
        Me.mnuCFE.Text = "Crest Factor"
        Me.ToolStripSeparator49.Name = "ToolStripSeparator49"
        Me.mnuDroopE.Name = "mnuDroopE"
        Me.mnuDroopE.Tag = 509
        Me.mnuDroopE.Text = "Droop"
        Me.mnuOSE.Name = "mnuOSE"
        Me.mnuOSE.Tag = 512
        Me.mnuOSE.Text = "Overshoot"
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.mnuPowerSetE.Name = "mnuPowerSetE"
        Me.mnuPowerSetE.Tag = 516
        Me.mnuPowerSetE.Text = "Power Set (Pls, Pk, CrF)"
        Me.mnuTimeFreqSetE.Name = "mnuTimeFreqSetE"
        Me.mnuTimeFreqSetE.Tag = 517
        Me.mnuTimeFreqSetE.Text = "Time/Freq Set (PW, PRT, PRF)"
        Me.mnuMixedSetE.Name = "mnuMixedSetE"
        Me.mnuMixedSetE.Tag = 518
        Me.mnuMixedSetE.Text = "Mixed Set (Pk, CrF, PW, PRF)"
        Me.ToolStripSeparator58.Name = "ToolStripSeparator58"
        Me.mnuReallyOffE.Name = "mnuReallyOffE"
        Me.mnuReallyOffE.Tag = 515
        Me.mnuReallyOffE.Text = "Gate Off"
        Me.ToolStripMenuItem26.Name = "ToolStripMenuItem26"
        Me.mnuSetGatePosE.Name = "mnuSetGatePosE"
        Me.mnuSetGatePosE.Text = "Set Gate Position..."
        '
        'TabControlPanel6
        '
        Me.TabControlPanel6.Controls.Add(Me.tsBtnZoomOut)
        Me.TabControlPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel6.Name = "TabControlPanel6"
        Me.TabControlPanel6.TabItem = Me.tabDisplayControl
        '
        'tabDisplayControl
        '
        Me.tabDisplayControl.AttachedControl = Me.TabControlPanel6
        Me.tabDisplayControl.Name = "tabDisplayControl"
        Me.tabDisplayControl.Text = "Pan/Zoom"
        '
        'tsBtnZoomOut
        '
        Me.tsBtnZoomOut.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnZoomIn, Me.ToolStripSeparator69, Me.ToolStripButton9, Me.ToolStripSeparator70, Me.tsBtnHighLightSpan, Me.ToolStripSeparator71, Me.tsBtnPanZoomRefLevelReset, Me.ToolStripSeparator72, Me.ToolStripLabel1, Me.tsBtnHiLite, Me.ToolStripSeparator73, Me.tsBtnMkrs, Me.ToolStripSeparator74, Me.tsBtnGates})
        Me.tsBtnZoomOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsBtnZoomOut.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsBtnZoomOut.Name = "tsBtnZoomOut"
        Me.tsBtnZoomIn.Name = "tsBtnZoomIn"
        Me.tsBtnZoomIn.Text = "Zoom In"
        Me.ToolStripSeparator69.Name = "ToolStripSeparator69"
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Text = "Zoom Out"
        Me.ToolStripSeparator70.Name = "ToolStripSeparator70"
        Me.ToolStripSeparator71.Name = "ToolStripSeparator71"
        Me.tsBtnPanZoomRefLevelReset.Name = "tsBtnPanZoomRefLevelReset"
        Me.tsBtnPanZoomRefLevelReset.Text = "Reset"
        Me.ToolStripSeparator72.Name = "ToolStripSeparator72"
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Text = "Pointer:"
        Me.tsBtnHiLite.Checked = True
        Me.tsBtnHiLite.Name = "tsBtnHiLite"
        Me.tsBtnHiLite.Text = "Highlight"
        Me.ToolStripSeparator73.Name = "ToolStripSeparator73"
        Me.tsBtnMkrs.Name = "tsBtnMkrs"
        Me.tsBtnMkrs.Text = "Markers"
        Me.ToolStripSeparator74.Name = "ToolStripSeparator74"
        Me.tsBtnGates.Name = "tsBtnGates"
        Me.tsBtnGates.Text = "Gates"
        '
        'tsBtnHighLightSpan
        '
        Me.tsBtnHighLightSpan.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem29, Me.ToolStripMenuItem30, Me.ToolStripMenuItem31, Me.ToolStripMenuItem32, Me.ToolStripMenuItem33, Me.ToolStripMenuItem34, Me.ToolStripMenuItem35, Me.ToolStripMenuItem36, Me.ToolStripMenuItem28, Me.SetStartToolStripMenuItem})
        Me.tsBtnHighLightSpan.Name = "tsBtnHighLightSpan"
        Me.tsBtnHighLightSpan.Text = "Span"
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.Tag = 1
        Me.ToolStripMenuItem29.Text = "1%"
        Me.ToolStripMenuItem30.Name = "ToolStripMenuItem30"
        Me.ToolStripMenuItem30.Tag = 2
        Me.ToolStripMenuItem30.Text = "2%"
        Me.ToolStripMenuItem31.Name = "ToolStripMenuItem31"
        Me.ToolStripMenuItem31.Tag = 5
        Me.ToolStripMenuItem31.Text = "5%"
        Me.ToolStripMenuItem32.Name = "ToolStripMenuItem32"
        Me.ToolStripMenuItem32.Tag = 10
        Me.ToolStripMenuItem32.Text = "10%"
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        Me.ToolStripMenuItem33.Tag = 15
        Me.ToolStripMenuItem33.Text = "15%"
        Me.ToolStripMenuItem34.Name = "ToolStripMenuItem34"
        Me.ToolStripMenuItem34.Tag = 20
        Me.ToolStripMenuItem34.Text = "20%"
        Me.ToolStripMenuItem35.Name = "ToolStripMenuItem35"
        Me.ToolStripMenuItem35.Tag = 25
        Me.ToolStripMenuItem35.Text = "25%"
        Me.ToolStripMenuItem36.Name = "ToolStripMenuItem36"
        Me.ToolStripMenuItem36.Tag = 30
        Me.ToolStripMenuItem36.Text = "30%"
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        Me.SetStartToolStripMenuItem.Name = "SetStartToolStripMenuItem"
        Me.SetStartToolStripMenuItem.Text = "Set Start"
        '
        'TabControlPanel3
        '
        Me.TabControlPanel3.Controls.Add(Me.ToolStrip1)
        Me.TabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel3.Name = "TabControlPanel3"
        Me.TabControlPanel3.TabItem = Me.tabDisplay
        '
        'tabDisplay
        '
        Me.tabDisplay.AttachedControl = Me.TabControlPanel3
        Me.tabDisplay.Name = "tabDisplay"
        Me.tabDisplay.Text = "Display"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1, Me.ToolStripSeparator61, Me.ToolStripButton2, Me.ToolStripSeparator63, Me.ToolStripButton5, Me.ToolStripButton1, Me.ToolStripSeparator62, Me.ToolStripDropDownButton2, Me.ToolStripSeparator64, Me.ToolStripButton6, Me.ToolStripSeparator12, Me.tsbMeasNotOnOff, Me.ToolStripSeparator65, Me.tsBtnGridOnOff, Me.ToolStripSeparator66, Me.tsbtnMenusOnOff, Me.ToolStripSeparator91, Me.ToolStripButton14})
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStripSeparator61.Name = "ToolStripSeparator61"
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Text = "Markers"
        Me.ToolStripSeparator63.Name = "ToolStripSeparator63"
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Text = "Gates"
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Text = "Grid Font"
        Me.ToolStripSeparator62.Name = "ToolStripSeparator62"
        Me.ToolStripSeparator64.Name = "ToolStripSeparator64"
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Text = "Results Font"
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.tsbMeasNotOnOff.Name = "tsbMeasNotOnOff"
        Me.tsbMeasNotOnOff.Text = "Meas Notation"
        Me.ToolStripSeparator65.Name = "ToolStripSeparator65"
        Me.tsBtnGridOnOff.Name = "tsBtnGridOnOff"
        Me.tsBtnGridOnOff.Text = "Grid On/Off"
        Me.ToolStripSeparator66.Name = "ToolStripSeparator66"
        Me.tsbtnMenusOnOff.Name = "tsbtnMenusOnOff"
        Me.tsbtnMenusOnOff.Text = "Menus On/Off"
        Me.ToolStripSeparator91.Name = "ToolStripSeparator91"
        Me.ToolStripButton14.Name = "ToolStripButton14"
        Me.ToolStripButton14.Text = "Show Panels"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiBlueGreen, Me.tsmiGreen, Me.tsmiMagenta, Me.tsmiYellow, Me.tsmiGrayTheme, Me.tsmiBW})
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Text = "Theme"
        Me.tsmiBlueGreen.Name = "tsmiBlueGreen"
        Me.tsmiBlueGreen.Text = "Blue-Green"
        Me.tsmiGreen.Name = "tsmiGreen"
        Me.tsmiGreen.Text = "Green"
        Me.tsmiMagenta.Name = "tsmiMagenta"
        Me.tsmiMagenta.Text = "Magenta"
        Me.tsmiYellow.Name = "tsmiYellow"
        Me.tsmiYellow.Text = "Yellow"
        Me.tsmiGrayTheme.Name = "tsmiGrayTheme"
        Me.tsmiGrayTheme.Text = "Gray"
        Me.tsmiBW.Name = "tsmiBW"
        Me.tsmiBW.Text = "Black && White"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DisplayBackColorToolStripMenuItem, Me.TraceColorToolStripMenuItem, Me.tsmiGridColor, Me.TextNotationToolStripMenuItem, Me.HighlightColorToolStripMenuItem, Me.HighlightOpacityToolStripMenuItem})
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Text = "Colors"
        Me.DisplayBackColorToolStripMenuItem.Name = "DisplayBackColorToolStripMenuItem"
        Me.DisplayBackColorToolStripMenuItem.Text = "Background..."
        Me.TraceColorToolStripMenuItem.Name = "TraceColorToolStripMenuItem"
        Me.TraceColorToolStripMenuItem.Text = "Trace..."
        Me.tsmiGridColor.Name = "tsmiGridColor"
        Me.tsmiGridColor.Text = "Grid..."
        Me.TextNotationToolStripMenuItem.Name = "TextNotationToolStripMenuItem"
        Me.TextNotationToolStripMenuItem.Text = "Text Notation..."
        Me.HighlightColorToolStripMenuItem.Name = "HighlightColorToolStripMenuItem"
        Me.HighlightColorToolStripMenuItem.Text = "Highlight..."
        Me.HighlightOpacityToolStripMenuItem.Name = "HighlightOpacityToolStripMenuItem"
        Me.HighlightOpacityToolStripMenuItem.Text = "Highlight Opacity..."
        '
        'TabControlPanel8
        '
        Me.TabControlPanel8.Controls.Add(Me.ToolStrip2)
        Me.TabControlPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel8.Name = "TabControlPanel8"
        Me.TabControlPanel8.TabItem = Me.tabPrint
        '
        'tabPrint
        '
        Me.tabPrint.AttachedControl = Me.TabControlPanel8
        Me.tabPrint.Name = "tabPrint"
        Me.tabPrint.Text = "Print"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnPrintPanorama, Me.ToolStripSeparator75, Me.tsbtnPrintMeasure, Me.ToolStripSeparator76, Me.tsbtnPrintCDF, Me.ToolStripSeparator77, Me.tsbtnPrintBW})
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.tsbtnPrintPanorama.Name = "tsbtnPrintPanorama"
        Me.tsbtnPrintPanorama.Text = "Panorama"
        Me.ToolStripSeparator75.Name = "ToolStripSeparator75"
        Me.tsbtnPrintMeasure.Name = "tsbtnPrintMeasure"
        Me.tsbtnPrintMeasure.Text = "Measurement"
        Me.ToolStripSeparator76.Name = "ToolStripSeparator76"
        Me.tsbtnPrintCDF.Name = "tsbtnPrintCDF"
        Me.tsbtnPrintCDF.Text = "CDF"
        Me.ToolStripSeparator77.Name = "ToolStripSeparator77"
        Me.tsbtnPrintBW.Name = "tsbtnPrintBW"
        Me.tsbtnPrintBW.Text = "Print Colors"
        '
        'TabControlPanel9
        '
        Me.TabControlPanel9.Controls.Add(Me.ToolStrip3)
        Me.TabControlPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel9.Name = "TabControlPanel9"
        Me.TabControlPanel9.TabItem = Me.tabStoreRecall
        '
        'tabStoreRecall
        '
        Me.tabStoreRecall.AttachedControl = Me.TabControlPanel9
        Me.tabStoreRecall.Name = "tabStoreRecall"
        Me.tabStoreRecall.Text = "Store/Recall"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnStoreRegister, Me.ToolStripSeparator78, Me.tsbtnRecall, Me.ToolStripSeparator79, Me.tsbtnStoreByName, Me.ToolStripSeparator80, Me.tsbntRecallName, Me.ToolStripSeparator81, Me.ToolStripButton13, Me.ToolStripSeparator85, Me.tsBtnHideMenus, Me.ToolStripSeparator82, Me.ToolStripButton8, Me.ToolStripSeparator84, Me.ToolStripButton10, Me.ToolStripSeparator21, Me.ToolStripButton12})
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.tsbtnStoreRegister.Name = "tsbtnStoreRegister"
        Me.tsbtnStoreRegister.Text = "Store"
        Me.ToolStripSeparator78.Name = "ToolStripSeparator78"
        Me.tsbtnRecall.Name = "tsbtnRecall"
        Me.tsbtnRecall.Text = "Recall"
        Me.ToolStripSeparator79.Name = "ToolStripSeparator79"
        Me.tsbtnStoreByName.Name = "tsbtnStoreByName"
        Me.tsbtnStoreByName.Text = "Store By Name"
        Me.ToolStripSeparator80.Name = "ToolStripSeparator80"
        Me.tsbntRecallName.Name = "tsbntRecallName"
        Me.tsbntRecallName.Text = "Recall By Name"
        Me.ToolStripSeparator81.Name = "ToolStripSeparator81"
        Me.ToolStripButton15.Name = "ToolStripButton15"
        Me.ToolStripButton15.Text = "Select Device"
        Me.ToolStripSeparator93.Name = "ToolStripSeparator93"
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton13.Text = "Set Address"
        Me.ToolStripSeparator85.Name = "ToolStripSeparator85"
        Me.tsBtnHideMenus.Name = "tsBtnHideMenus"
        Me.tsBtnHideMenus.Text = "Menus Off"
        Me.ToolStripSeparator82.Name = "ToolStripSeparator82"
        Me.ToolStripSeparator84.Name = "ToolStripSeparator84"
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Text = "About"
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Text = "Exit"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QuickStartGuideToolStripMenuItem, Me.ProductManualToolStripMenuItem})
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Text = "Help"
        Me.QuickStartGuideToolStripMenuItem.Name = "QuickStartGuideToolStripMenuItem"
        Me.QuickStartGuideToolStripMenuItem.Text = "Quick Start Guide"
        Me.ProductManualToolStripMenuItem.Name = "ProductManualToolStripMenuItem"
        Me.ProductManualToolStripMenuItem.Text = "Product Manual"
        '
        'TabItem1
        '
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "Tab Item 1"
        Me.TabItem1.Visible = False
        '
        'TabItem2
        '
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "Tab Item 2"
        Me.TabItem2.Visible = False
        '
        'TabItem5
        '
        Me.TabItem5.Name = "TabItem5"
        Me.TabItem5.Text = "Tab Item 5"
        Me.TabItem5.Visible = False
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.DockSite4)
        Me.pnlMain.Controls.Add(Me.DockSite3)
        Me.pnlMain.Controls.Add(Me.DockSite1)
        Me.pnlMain.Controls.Add(Me.DockSite9)
        Me.pnlMain.Controls.Add(Me.DockSite6)
        Me.pnlMain.Controls.Add(Me.DockSite7)
        Me.pnlMain.Controls.Add(Me.DockSite5)
        Me.pnlMain.Controls.Add(Me.DockSite8)
        Me.pnlMain.Controls.Add(Me.DockSite2)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Name = "pnlMain"
        '
        'DockSite4
        '
        Me.DockSite4.Controls.Add(Me.Bar5)
        Me.DockSite4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockSite4.Name = "DockSite4"
        '
        'DockSite3
        '
        Me.DockSite3.Controls.Add(Me.Bar3)
        Me.DockSite3.Controls.Add(Me.measureBar)
        Me.DockSite3.Controls.Add(Me.Bar4)
        Me.DockSite3.Dock = System.Windows.Forms.DockStyle.Top
        Me.DockSite3.Name = "DockSite3"
        Me.DockSite3.Size = New System.Drawing.Size(760, 56)
        '
        'DockSite1
        '
        Me.DockSite1.Controls.Add(Me.panoramaBar)
        Me.DockSite1.Dock = System.Windows.Forms.DockStyle.Top
        Me.DockSite1.Name = "DockSite1"
        Me.DockSite1.Size = New System.Drawing.Size(760, 180)
        '
        'DockSite9
        '
        Me.DockSite9.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DockSite9.Name = "DockSite9"
        Me.DockSite9.Size = New System.Drawing.Size(0, 0)
        '
        'DockSite6
        '
        Me.DockSite6.Controls.Add(Me.Bar6)
        Me.DockSite6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DockSite6.Name = "DockSite6"
        Me.DockSite6.Size = New System.Drawing.Size(0, 0)
        '
        'DockSite7
        '
        Me.DockSite7.Dock = System.Windows.Forms.DockStyle.Top
        Me.DockSite7.Name = "DockSite7"
        Me.DockSite7.Size = New System.Drawing.Size(0, 0)
        '
        'DockSite5
        '
        Me.DockSite5.Dock = System.Windows.Forms.DockStyle.Left
        Me.DockSite5.Name = "DockSite5"
        Me.DockSite5.Size = New System.Drawing.Size(0, 0)
        '
        'DockSite8
        '
        Me.DockSite8.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockSite8.Name = "DockSite8"
        Me.DockSite8.Size = New System.Drawing.Size(0, 0)
        '
        'DockSite2
        '
        Me.DockSite2.Controls.Add(Me.resultsBar)
        Me.DockSite2.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockSite2.Name = "DockSite2"
        Me.DockSite2.Size = New System.Drawing.Size(240, 620)
        '
        'panoramaBar
        '
        Me.panoramaBar.Controls.Add(Me.PanelDockContainer1)
        Me.panoramaBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panoramaBar.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.panoramaBar.Name = "panoramaBar"
        Me.panoramaBar.Text = "Panorama"
        Me.panoramaBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.docPanorama})
        Me.docPanorama.Control = Me.PanelDockContainer1
        Me.docPanorama.Name = "docPanorama"
        Me.docPanorama.Selected = True
        Me.docPanorama.Text = "Panorama"
        '
        'Bar4
        '
        Me.Bar4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar4.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.Bar4.Name = "Bar4"
        Me.Bar4.Size = New System.Drawing.Size(760, 28)
        Me.Bar4.Text = "Zoom"
        Me.Bar4.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnZoomIn, Me.btnZoomOut, Me.btnPanZoomRefLevelReset, Me.btnPanLeft, Me.btnPanRight, Me.ButtonItem1, Me.mnuSpan1, Me.mnuSpan2, Me.mnuSpan5, Me.mnuSpan10, Me.mnuSpan15, Me.mnuSpan20, Me.mnuSpan25, Me.mnuSpan30, Me.mnuSetStart})
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.Text = "Zoom In"
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.Text = "Zoom Out"
        Me.btnPanZoomRefLevelReset.Name = "btnPanZoomRefLevelReset"
        Me.btnPanZoomRefLevelReset.Text = "Reset"
        Me.btnPanLeft.Name = "btnPanLeft"
        Me.btnPanLeft.Tag = -10
        Me.btnPanLeft.Text = "<<"
        Me.btnPanRight.Name = "btnPanRight"
        Me.btnPanRight.Tag = 10
        Me.btnPanRight.Text = ">>"
        Me.ButtonItem1.Name = "ButtonItem1"
        Me.ButtonItem1.Text = "Span:"
        Me.mnuSpan1.Name = "mnuSpan1"
        Me.mnuSpan1.Tag = 1
        Me.mnuSpan1.Text = "1%"
        Me.mnuSpan2.Name = "mnuSpan2"
        Me.mnuSpan2.Tag = 2
        Me.mnuSpan2.Text = "2%"
        Me.mnuSpan5.Name = "mnuSpan5"
        Me.mnuSpan5.Tag = 5
        Me.mnuSpan5.Text = "5%"
        Me.mnuSpan10.Name = "mnuSpan10"
        Me.mnuSpan10.Tag = 10
        Me.mnuSpan10.Text = "10%"
        Me.mnuSpan15.Name = "mnuSpan15"
        Me.mnuSpan15.Tag = 15
        Me.mnuSpan15.Text = "15%"
        Me.mnuSpan20.Name = "mnuSpan20"
        Me.mnuSpan20.Tag = 20
        Me.mnuSpan20.Text = "20%"
        Me.mnuSpan25.Name = "mnuSpan25"
        Me.mnuSpan25.Tag = 25
        Me.mnuSpan25.Text = "25%"
        Me.mnuSpan30.Name = "mnuSpan30"
        Me.mnuSpan30.Tag = 30
        Me.mnuSpan30.Text = "30%"
        Me.mnuSetStart.Name = "mnuSetStart"
        Me.mnuSetStart.Text = "Set Start"
        '
        'measureBar
        '
        Me.measureBar.Dock = System.Windows.Forms.DockStyle.Left
        Me.measureBar.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.measureBar.Name = "measureBar"
        Me.measureBar.Size = New System.Drawing.Size(230, 28)
        Me.measureBar.Text = "Pointer"
        Me.measureBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.mnuHiLite, Me.mnuMkrs, Me.mnuGates})
        Me.mnuHiLite.Checked = True
        Me.mnuHiLite.Name = "mnuHiLite"
        Me.mnuHiLite.Tag = 0
        Me.mnuHiLite.Text = "Highlight"
        Me.mnuMkrs.Name = "mnuMkrs"
        Me.mnuMkrs.Tag = 1
        Me.mnuMkrs.Text = "Markers"
        Me.mnuGates.Name = "mnuGates"
        Me.mnuGates.Tag = 2
        Me.mnuGates.Text = "Gates"
        '
        'Bar3
        '
        Me.Bar3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Bar3.DockSide = DevComponents.DotNetBar.eDockSide.Top
        Me.Bar3.Name = "Bar3"
        Me.Bar3.Text = "Pan"
        Me.Bar3.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.tbPan})
        Me.tbPan.Maximum = 100
        Me.tbPan.Minimum = -100
        Me.tbPan.Name = "tbPan"
        Me.tbPan.Text = "Pan"
        Me.tbPan.Value = 0
        '
        'Bar5
        '
        Me.Bar5.Controls.Add(Me.PanelDockContainer2)
        Me.Bar5.Controls.Add(Me.PanelDockContainer4)
        Me.Bar5.Controls.Add(Me.PanelDockContainer5)
        Me.Bar5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Bar5.DockSide = DevComponents.DotNetBar.eDockSide.Document
        Me.Bar5.Name = "Bar5"
        Me.Bar5.Text = "Measurement"
        Me.Bar5.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.docMeasurement, Me.docCDF, Me.DockContainerItem1})
        Me.docMeasurement.Control = Me.PanelDockContainer2
        Me.docMeasurement.Name = "docMeasurement"
        Me.docMeasurement.Selected = True
        Me.docMeasurement.Text = "Measurement"
        Me.docCDF.Control = Me.PanelDockContainer4
        Me.docCDF.Name = "docCDF"
        Me.docCDF.Text = "CDF/CCDF/PDF"
        Me.DockContainerItem1.Control = Me.PanelDockContainer5
        Me.DockContainerItem1.Name = "DockContainerItem1"
        Me.DockContainerItem1.Text = "Auto Measure"
        '
        'resultsBar
        '
        Me.resultsBar.Controls.Add(Me.PanelDockContainer3)
        Me.resultsBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.resultsBar.DockSide = DevComponents.DotNetBar.eDockSide.Right
        Me.resultsBar.Name = "resultsBar"
        Me.resultsBar.Text = "Results"
        Me.resultsBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.docResults})
        Me.docResults.Control = Me.PanelDockContainer3
        Me.docResults.Name = "docResults"
        Me.docResults.Selected = True
        Me.docResults.Text = "Results"
        '
        'Bar6
        '
        Me.Bar6.Controls.Add(Me.PanelEx1)
        Me.Bar6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Bar6.DockSide = DevComponents.DotNetBar.eDockSide.Bottom
        Me.Bar6.Name = "Bar6"
        Me.Bar6.Text = "Bar6"
        Me.Bar6.Visible = False
        Me.Bar6.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.DockContainerItem3, Me.DockContainerItem5, Me.ButtonItem2, Me.ButtonItem3, Me.ButtonItem4, Me.ButtonItem5, Me.ButtonItem6, Me.ButtonItem7, Me.ButtonItem8, Me.ButtonItem9, Me.ButtonItem10, Me.ButtonItem11, Me.ButtonItem12, Me.ButtonItem13, Me.ButtonItem14, Me.ButtonItem15, Me.ButtonItem16, Me.SliderItem1})
        Me.DockContainerItem3.Name = "DockContainerItem3"
        Me.DockContainerItem3.Text = "Dock Container Item 3"
        Me.DockContainerItem5.Control = Me.PanelEx1
        Me.DockContainerItem5.Name = "DockContainerItem5"
        Me.DockContainerItem5.Text = "Dock Container Item 5"
        Me.ButtonItem2.Name = "ButtonItem2"
        Me.ButtonItem2.Text = "Button Item 2"
        Me.ButtonItem3.Name = "ButtonItem3"
        Me.ButtonItem3.Text = "Button Item 3"
        Me.ButtonItem4.Name = "ButtonItem4"
        Me.ButtonItem4.Text = "Button Item 4"
        Me.ButtonItem5.Name = "ButtonItem5"
        Me.ButtonItem5.Text = "Button Item 5"
        Me.ButtonItem6.Name = "ButtonItem6"
        Me.ButtonItem6.Text = "Button Item 6"
        Me.ButtonItem7.Name = "ButtonItem7"
        Me.ButtonItem7.Text = "Button Item 7"
        Me.ButtonItem8.Name = "ButtonItem8"
        Me.ButtonItem8.Text = "Button Item 8"
        Me.ButtonItem9.Name = "ButtonItem9"
        Me.ButtonItem9.Text = "Button Item 9"
        Me.ButtonItem10.Name = "ButtonItem10"
        Me.ButtonItem10.Text = "Button Item 10"
        Me.ButtonItem11.Name = "ButtonItem11"
        Me.ButtonItem11.Text = "Button Item 11"
        Me.ButtonItem12.Name = "ButtonItem12"
        Me.ButtonItem12.Text = "Button Item 12"
        Me.ButtonItem13.Name = "ButtonItem13"
        Me.ButtonItem13.Text = "Button Item 13"
        Me.ButtonItem14.Name = "ButtonItem14"
        Me.ButtonItem14.Text = "Button Item 14"
        Me.ButtonItem15.Name = "ButtonItem15"
        Me.ButtonItem15.Text = "Button Item 15"
        Me.ButtonItem16.Name = "ButtonItem16"
        Me.ButtonItem16.Text = "Button Item 16"
        Me.SliderItem1.Name = "SliderItem1"
        '
        'DotNetBarManager1
        '
        Me.DotNetBarManager1.Bars.Add(Me.panoramaBar)
        Me.DotNetBarManager1.Bars.Add(Me.measureBar)
        Me.DotNetBarManager1.Bars.Add(Me.Bar3)
        Me.DotNetBarManager1.Bars.Add(Me.Bar4)
        Me.DotNetBarManager1.Bars.Add(Me.Bar5)
        Me.DotNetBarManager1.Bars.Add(Me.resultsBar)
        Me.DotNetBarManager1.Bars.Add(Me.Bar6)
        Me.DotNetBarManager1.ParentForm = Me
        '
        'PanelDockContainer1
        '
        Me.PanelDockContainer1.Controls.Add(Me.gridPanorama)
        Me.PanelDockContainer1.Name = "PanelDockContainer1"
        '
        'gridPanorama
        '
        Me.gridPanorama.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridPanorama.Name = "gridPanorama"
        '
        'PanelDockContainer2
        '
        Me.PanelDockContainer2.Controls.Add(Me.pnlChart)
        Me.PanelDockContainer2.Name = "PanelDockContainer2"
        '
        'pnlChart
        '
        Me.pnlChart.Controls.Add(Me.gridMeasure)
        Me.pnlChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlChart.Name = "pnlChart"
        '
        'gridMeasure
        '
        Me.gridMeasure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridMeasure.Name = "gridMeasure"
        '
        'PanelDockContainer3
        '
        Me.PanelDockContainer3.Controls.Add(Me.tvResults)
        Me.PanelDockContainer3.Name = "PanelDockContainer3"
        '
        'tvResults
        '
        Me.tvResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvResults.Name = "tvResults"
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Peak = ")
        TreeNode1.Tag = "Peak"
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Pulse = ")
        TreeNode2.Tag = "Pulse"
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("CrF = ")
        TreeNode3.Tag = "CrF"
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Avg = ")
        TreeNode4.Tag = "Avg"
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("DC = ")
        TreeNode5.Tag = "DC"
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Trace Results", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5})
        TreeNode6.Tag = "Trace Results"
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Abs: ")
        TreeNode7.Tag = "Abs: "
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dlt Rel: ")
        TreeNode8.Tag = "Dlt Rel: "
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dlt Abs: ")
        TreeNode9.Tag = "Dlt Abs: "
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Marker 1: Off", New System.Windows.Forms.TreeNode() {TreeNode7, TreeNode8, TreeNode9})
        TreeNode10.Tag = "Marker 1"
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Abs: ")
        TreeNode11.Tag = "Abs: "
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dlt Rel: ")
        TreeNode12.Tag = "Dlt Rel: "
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dlt Abs: ")
        TreeNode13.Tag = "Dlt Abs: "
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Marker 2: Off", New System.Windows.Forms.TreeNode() {TreeNode11, TreeNode12, TreeNode13})
        TreeNode14.Tag = "Marker 2"
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Abs: ")
        TreeNode15.Tag = "Abs: "
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dlt Rel: ")
        TreeNode16.Tag = "Dlt Rel: "
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dlt Abs: ")
        TreeNode17.Tag = "Dlt Abs: "
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Marker 3: Off", New System.Windows.Forms.TreeNode() {TreeNode15, TreeNode16, TreeNode17})
        TreeNode18.Tag = "Marker 3"
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Abs: ")
        TreeNode19.Tag = "Abs: "
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dlt Rel: ")
        TreeNode20.Tag = "Dlt Rel: "
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dlt Abs: ")
        TreeNode21.Tag = "Dlt Abs: "
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Marker 4: Off", New System.Windows.Forms.TreeNode() {TreeNode19, TreeNode20, TreeNode21})
        TreeNode22.Tag = "Marker 4"
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Abs: ")
        TreeNode23.Tag = "Abs: "
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dlt Rel: ")
        TreeNode24.Tag = "Dlt Rel: "
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Dlt Abs: ")
        TreeNode25.Tag = "Dlt Abs: "
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Marker 5: Off", New System.Windows.Forms.TreeNode() {TreeNode23, TreeNode24, TreeNode25})
        TreeNode26.Tag = "Marker 5"
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Markers", New System.Windows.Forms.TreeNode() {TreeNode10, TreeNode14, TreeNode18, TreeNode22, TreeNode26})
        TreeNode27.Tag = "Markers"
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Meas: ")
        TreeNode28.Tag = "Meas: "
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Start: ")
        TreeNode29.Tag = "Start: "
        Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Stop: ")
        TreeNode30.Tag = "Stop: "
        Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Gate A: Off", New System.Windows.Forms.TreeNode() {TreeNode28, TreeNode29, TreeNode30})
        TreeNode31.Tag = "Gate A"
        Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Meas: ")
        TreeNode32.Tag = "Meas: "
        Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Start: ")
        TreeNode33.Tag = "Start: "
        Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Stop: ")
        TreeNode34.Tag = "Stop: "
        Dim TreeNode35 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Gate B: Off", New System.Windows.Forms.TreeNode() {TreeNode32, TreeNode33, TreeNode34})
        TreeNode35.Tag = "Gate B"
        Dim TreeNode36 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Meas: ")
        TreeNode36.Tag = "Meas: "
        Dim TreeNode37 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Start: ")
        TreeNode37.Tag = "Start: "
        Dim TreeNode38 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Stop: ")
        TreeNode38.Tag = "Stop: "
        Dim TreeNode39 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Gate C: Off", New System.Windows.Forms.TreeNode() {TreeNode36, TreeNode37, TreeNode38})
        TreeNode39.Tag = "Gate C"
        Dim TreeNode40 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Meas: ")
        TreeNode40.Tag = "Meas: "
        Dim TreeNode41 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Start: ")
        TreeNode41.Tag = "Start: "
        Dim TreeNode42 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Stop: ")
        TreeNode42.Tag = "Stop: "
        Dim TreeNode43 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Gate D: Off", New System.Windows.Forms.TreeNode() {TreeNode40, TreeNode41, TreeNode42})
        TreeNode43.Tag = "Gate D"
        Dim TreeNode44 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Meas: ")
        TreeNode44.Tag = "Meas: "
        Dim TreeNode45 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Start: ")
        TreeNode45.Tag = "Start: "
        Dim TreeNode46 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Stop: ")
        TreeNode46.Tag = "Stop: "
        Dim TreeNode47 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Gate E: Off", New System.Windows.Forms.TreeNode() {TreeNode44, TreeNode45, TreeNode46})
        TreeNode47.Tag = "Gate E"
        Dim TreeNode48 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Gates", New System.Windows.Forms.TreeNode() {TreeNode31, TreeNode35, TreeNode39, TreeNode43, TreeNode47})
        TreeNode48.Tag = "Gates"
        Me.tvResults.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode6, TreeNode27, TreeNode48})
        '
        'PanelDockContainer5
        '
        Me.PanelDockContainer5.Controls.Add(Me.pgAutoMeasure)
        Me.PanelDockContainer5.Controls.Add(Me.ToolStrip4)
        Me.PanelDockContainer5.Name = "PanelDockContainer5"
        '
        'pgAutoMeasure
        '
        Me.pgAutoMeasure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgAutoMeasure.Name = "pgAutoMeasure"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnAutoMeasure, Me.ToolStripSeparator87, Me.tsmiCopyAutoMeasureData, Me.ToolStripSeparator88, Me.ToolStripButton11, Me.ToolStripSeparator89})
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.tsBtnAutoMeasure.Name = "tsBtnAutoMeasure"
        Me.tsBtnAutoMeasure.Text = "Auto Measure"
        Me.ToolStripSeparator87.Name = "ToolStripSeparator87"
        Me.tsmiCopyAutoMeasureData.Name = "tsmiCopyAutoMeasureData"
        Me.tsmiCopyAutoMeasureData.Text = "Copy Results"
        Me.ToolStripSeparator88.Name = "ToolStripSeparator88"
        Me.ToolStripSeparator89.Name = "ToolStripSeparator89"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PanoramicTraceToolStripMenuItem, Me.MeasurementTraceToolStripMenuItem})
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Text = "Copy Trace"
        Me.PanoramicTraceToolStripMenuItem.Name = "PanoramicTraceToolStripMenuItem"
        Me.PanoramicTraceToolStripMenuItem.Text = "Panoramic Trace"
        Me.MeasurementTraceToolStripMenuItem.Name = "MeasurementTraceToolStripMenuItem"
        Me.MeasurementTraceToolStripMenuItem.Text = "Measurement Trace"
        '
        'PanelEx1
        '
        Me.PanelEx1.Name = "PanelEx1"
        '
        'PanelDockContainer4
        '
        Me.PanelDockContainer4.Controls.Add(Me.CdfDisplay1)
        Me.PanelDockContainer4.Controls.Add(Me.ExpandableSplitter1)
        Me.PanelDockContainer4.Controls.Add(Me.PanelEx2)
        Me.PanelDockContainer4.Name = "PanelDockContainer4"
        '
        'CdfDisplay1
        '
        Me.CdfDisplay1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CdfDisplay1.Name = "CdfDisplay1"
        '
        'ExpandableSplitter1
        '
        Me.ExpandableSplitter1.ExpandableControl = Me.PanelEx2
        Me.ExpandableSplitter1.Name = "ExpandableSplitter1"
        '
        'PanelEx2
        '
        Me.PanelEx2.Controls.Add(Me.Label1)
        Me.PanelEx2.Controls.Add(Me.cboCDFDataSource)
        Me.PanelEx2.Controls.Add(Me.Label2)
        Me.PanelEx2.Controls.Add(Me.cboMinPower)
        Me.PanelEx2.Controls.Add(Me.Label3)
        Me.PanelEx2.Controls.Add(Me.cboMaxPower)
        Me.PanelEx2.Controls.Add(Me.rbCDF)
        Me.PanelEx2.Controls.Add(Me.rbCCDF)
        Me.PanelEx2.Controls.Add(Me.rbPDF)
        Me.PanelEx2.Controls.Add(Me.lblPDFRes)
        Me.PanelEx2.Controls.Add(Me.cboPDFRes)
        Me.PanelEx2.Controls.Add(Me.Label4)
        Me.PanelEx2.Controls.Add(Me.udCDF)
        Me.PanelEx2.Controls.Add(Me.btnRunCDF)
        Me.PanelEx2.Controls.Add(Me.btnCancelCDF)
        Me.PanelEx2.Controls.Add(Me.lblCDFRunCount)
        Me.PanelEx2.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(180, 400)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Data Source"
        '
        'cboCDFDataSource
        '
        Me.cboCDFDataSource.Items.AddRange(New Object() {"None", "Panorama Trace", "Measure Trace", "Gate A", "Gate B", "Gate C", "Gate D", "Gate E"})
        Me.cboCDFDataSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCDFDataSource.Location = New System.Drawing.Point(8, 26)
        Me.cboCDFDataSource.Name = "cboCDFDataSource"
        Me.cboCDFDataSource.Size = New System.Drawing.Size(160, 21)
        Me.cboCDFDataSource.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Min Power (dBm)"
        '
        'cboMinPower
        '
        Me.cboMinPower.Items.AddRange(New Object() {"-70", "-60", "-50", "-40", "-30", "-20", "-10", "0"})
        Me.cboMinPower.Location = New System.Drawing.Point(8, 71)
        Me.cboMinPower.Name = "cboMinPower"
        Me.cboMinPower.Size = New System.Drawing.Size(160, 21)
        Me.cboMinPower.TabIndex = 3
        Me.cboMinPower.Text = "-40"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Max Power (dBm)"
        '
        'cboMaxPower
        '
        Me.cboMaxPower.Items.AddRange(New Object() {"-20", "-10", "0", "10", "20", "30"})
        Me.cboMaxPower.Location = New System.Drawing.Point(8, 116)
        Me.cboMaxPower.Name = "cboMaxPower"
        Me.cboMaxPower.Size = New System.Drawing.Size(160, 21)
        Me.cboMaxPower.TabIndex = 5
        Me.cboMaxPower.Text = "20"
        '
        'rbCDF
        '
        Me.rbCDF.Location = New System.Drawing.Point(8, 143)
        Me.rbCDF.Name = "rbCDF"
        Me.rbCDF.Size = New System.Drawing.Size(160, 20)
        Me.rbCDF.TabIndex = 6
        Me.rbCDF.Text = "CDF"
        '
        'rbCCDF
        '
        Me.rbCCDF.Location = New System.Drawing.Point(8, 165)
        Me.rbCCDF.Name = "rbCCDF"
        Me.rbCCDF.Size = New System.Drawing.Size(160, 20)
        Me.rbCCDF.TabIndex = 7
        Me.rbCCDF.Text = "CCDF"
        '
        'rbPDF
        '
        Me.rbPDF.Location = New System.Drawing.Point(8, 187)
        Me.rbPDF.Name = "rbPDF"
        Me.rbPDF.Size = New System.Drawing.Size(160, 20)
        Me.rbPDF.TabIndex = 8
        Me.rbPDF.Text = "PDF"
        '
        'lblPDFRes
        '
        Me.lblPDFRes.Location = New System.Drawing.Point(8, 209)
        Me.lblPDFRes.Name = "lblPDFRes"
        Me.lblPDFRes.Size = New System.Drawing.Size(160, 16)
        Me.lblPDFRes.TabIndex = 9
        Me.lblPDFRes.Text = "PDF Res (dB)"
        '
        'cboPDFRes
        '
        Me.cboPDFRes.Items.AddRange(New Object() {"0.1", "0.2", "0.5", "1", "2"})
        Me.cboPDFRes.Location = New System.Drawing.Point(8, 227)
        Me.cboPDFRes.Name = "cboPDFRes"
        Me.cboPDFRes.Size = New System.Drawing.Size(160, 21)
        Me.cboPDFRes.TabIndex = 10
        Me.cboPDFRes.Text = "0.5"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 254)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(160, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Runs"
        '
        'udCDF
        '
        Me.udCDF.Location = New System.Drawing.Point(8, 272)
        Me.udCDF.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.udCDF.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udCDF.Name = "udCDF"
        Me.udCDF.Size = New System.Drawing.Size(80, 20)
        Me.udCDF.TabIndex = 12
        Me.udCDF.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'btnRunCDF
        '
        Me.btnRunCDF.Location = New System.Drawing.Point(8, 298)
        Me.btnRunCDF.Name = "btnRunCDF"
        Me.btnRunCDF.Size = New System.Drawing.Size(75, 23)
        Me.btnRunCDF.TabIndex = 13
        Me.btnRunCDF.Text = "Run"
        '
        'btnCancelCDF
        '
        Me.btnCancelCDF.Location = New System.Drawing.Point(90, 298)
        Me.btnCancelCDF.Name = "btnCancelCDF"
        Me.btnCancelCDF.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelCDF.TabIndex = 14
        Me.btnCancelCDF.Text = "Cancel"
        '
        'lblCDFRunCount
        '
        Me.lblCDFRunCount.Location = New System.Drawing.Point(8, 327)
        Me.lblCDFRunCount.Name = "lblCDFRunCount"
        Me.lblCDFRunCount.Size = New System.Drawing.Size(160, 16)
        Me.lblCDFRunCount.TabIndex = 15
        Me.lblCDFRunCount.Tag = "Runs Left: "
        Me.lblCDFRunCount.Text = "Runs Left: 0"
        Me.cboCDFDataSource.SelectedIndex = 0
        Me.rbCCDF.Checked = True
        '
        'cntxMnuMarkers
        '
        Me.cntxMnuMarkers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiMrkrOff, Me.tsmiMrkrNormal, Me.tsmiMrkrDelta, Me.ToolStripSeparator83, Me.tsmiMrkrCntr, Me.tsmiMkrHighest, Me.tsmiMkrLowest, Me.ToolStripSeparator92, Me.tsmiMkrNxtHighest, Me.tsmiMkrNxtLowest, Me.tsmiMkrNxtLeft, Me.tsmiMkrNxtRight, Me.ToolStripMenuItem38, Me.mnuCtxSetMkrPosition})
        Me.cntxMnuMarkers.Name = "cntxMnuMarkers"
        Me.tsmiMrkrOff.Name = "tsmiMrkrOff"
        Me.tsmiMrkrOff.Text = "Off"
        Me.tsmiMrkrNormal.Name = "tsmiMrkrNormal"
        Me.tsmiMrkrNormal.Text = "Normal"
        Me.tsmiMrkrDelta.Name = "tsmiMrkrDelta"
        Me.tsmiMrkrDelta.Text = "Delta"
        Me.ToolStripSeparator83.Name = "ToolStripSeparator83"
        Me.tsmiMrkrCntr.Name = "tsmiMrkrCntr"
        Me.tsmiMrkrCntr.Text = "Marker to Center"
        Me.tsmiMkrHighest.Name = "tsmiMkrHighest"
        Me.tsmiMkrHighest.Text = "Highest Peak"
        Me.tsmiMkrLowest.Name = "tsmiMkrLowest"
        Me.tsmiMkrLowest.Text = "Lowest Point"
        Me.ToolStripSeparator92.Name = "ToolStripSeparator92"
        Me.tsmiMkrNxtHighest.Name = "tsmiMkrNxtHighest"
        Me.tsmiMkrNxtHighest.Text = "Next Higher Peak"
        Me.tsmiMkrNxtLowest.Name = "tsmiMkrNxtLowest"
        Me.tsmiMkrNxtLowest.Text = "Next Lower Peak"
        Me.tsmiMkrNxtLeft.Name = "tsmiMkrNxtLeft"
        Me.tsmiMkrNxtLeft.Text = "Next Peak Left"
        Me.tsmiMkrNxtRight.Name = "tsmiMkrNxtRight"
        Me.tsmiMkrNxtRight.Text = "Next Peak Right"
        Me.ToolStripMenuItem38.Name = "ToolStripMenuItem38"
        Me.mnuCtxSetMkrPosition.Name = "mnuCtxSetMkrPosition"
        Me.mnuCtxSetMkrPosition.Text = "Set Marker Position..."
        '
        'cntxMnuGates
        '
        Me.cntxMnuGates.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOff, Me.ToolStripSeparator5, Me.tsmiRiseTime, Me.tsmiFallTime, Me.tsmiPulseWidth, Me.tsmiPRT, Me.tsmiPRF, Me.ToolStripSeparator10, Me.tsmiDutyCycle, Me.ToolStripSeparator52, Me.tsmiPulsePower, Me.tsmiPeakPower, Me.tsmiAveragePower, Me.tsmiCrestFactor, Me.ToolStripSeparator53, Me.tsmiDroop, Me.tsmiOverShoot, Me.ToolStripMenuItem6, Me.PowerSetToolStripMenuItem, Me.TimeFrequencySetToolStripMenuItem, Me.ToolStripMenuItem25, Me.ToolStripMenuItem27, Me.mnuCtxSetGatePosition})
        Me.cntxMnuGates.Name = "cntxMnuGates"
        Me.tsmiOff.Name = "tsmiOff"
        Me.tsmiOff.Tag = 15
        Me.tsmiOff.Text = "Gate Off"
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.tsmiRiseTime.Name = "tsmiRiseTime"
        Me.tsmiRiseTime.Tag = 1
        Me.tsmiRiseTime.Text = "Rise Time"
        Me.tsmiFallTime.Name = "tsmiFallTime"
        Me.tsmiFallTime.Tag = 2
        Me.tsmiFallTime.Text = "Fall Time"
        Me.tsmiPulseWidth.Name = "tsmiPulseWidth"
        Me.tsmiPulseWidth.Tag = 3
        Me.tsmiPulseWidth.Text = "Pulse Width"
        Me.tsmiPRT.Name = "tsmiPRT"
        Me.tsmiPRT.Tag = 4
        Me.tsmiPRT.Text = "PRT"
        Me.tsmiPRF.Name = "tsmiPRF"
        Me.tsmiPRF.Tag = 5
        Me.tsmiPRF.Text = "PRF"
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.tsmiDutyCycle.Name = "tsmiDutyCycle"
        Me.tsmiDutyCycle.Tag = 11
        Me.tsmiDutyCycle.Text = "Duty Cycle"
        Me.ToolStripSeparator52.Name = "ToolStripSeparator52"
        Me.tsmiPulsePower.Name = "tsmiPulsePower"
        Me.tsmiPulsePower.Tag = 7
        Me.tsmiPulsePower.Text = "Pulse Power"
        Me.tsmiPeakPower.Name = "tsmiPeakPower"
        Me.tsmiPeakPower.Tag = 8
        Me.tsmiPeakPower.Text = "Peak Power"
        Me.tsmiAveragePower.Name = "tsmiAveragePower"
        Me.tsmiAveragePower.Tag = 10
        Me.tsmiAveragePower.Text = "Average Power"
        Me.tsmiCrestFactor.Name = "tsmiCrestFactor"
        Me.tsmiCrestFactor.Tag = 6
        Me.tsmiCrestFactor.Text = "Crest Factor"
        Me.ToolStripSeparator53.Name = "ToolStripSeparator53"
        Me.tsmiDroop.Name = "tsmiDroop"
        Me.tsmiDroop.Tag = 9
        Me.tsmiDroop.Text = "Droop"
        Me.tsmiOverShoot.Name = "tsmiOverShoot"
        Me.tsmiOverShoot.Tag = 12
        Me.tsmiOverShoot.Text = "Overshoot"
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.PowerSetToolStripMenuItem.Name = "PowerSetToolStripMenuItem"
        Me.PowerSetToolStripMenuItem.Tag = 16
        Me.PowerSetToolStripMenuItem.Text = "Power Set (Pls, Pk, CrF)"
        Me.TimeFrequencySetToolStripMenuItem.Name = "TimeFrequencySetToolStripMenuItem"
        Me.TimeFrequencySetToolStripMenuItem.Tag = 17
        Me.TimeFrequencySetToolStripMenuItem.Text = "Time/Freq Set (PW, PRT, PRF)"
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        Me.ToolStripMenuItem25.Tag = 18
        Me.ToolStripMenuItem25.Text = "Mixed Set (Pk, CrF, PW, PRF)"
        Me.ToolStripMenuItem27.Name = "ToolStripMenuItem27"
        Me.mnuCtxSetGatePosition.Name = "mnuCtxSetGatePosition"
        Me.mnuCtxSetGatePosition.Tag = -1
        Me.mnuCtxSetGatePosition.Text = "Set Gate Position..."
        '
        'imgToolBar
        '
        Me.imgToolBar.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgToolBar.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolBar.TransparentColor = System.Drawing.Color.Transparent
        For Each key As String In [Enum].GetNames(GetType(TB_ICONS))
            Me.imgToolBar.Images.Add(key, New System.Drawing.Bitmap(16, 16))
        Next
        '
        'dlgStoreNamedState
        '
        Me.dlgStoreNamedState.DefaultExt = "ini"
        Me.dlgStoreNamedState.Filter = "State files (*.ini)|*.ini|All files (*.*)|*.*"
        Me.dlgStoreNamedState.Title = "Store Named State"
        '
        'dlgRecallNamedState
        '
        Me.dlgRecallNamedState.DefaultExt = "ini"
        Me.dlgRecallNamedState.Filter = "State files (*.ini)|*.ini|All files (*.*)|*.*"
        Me.dlgRecallNamedState.Title = "Recall Named State"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.tabCtlMain)
        Me.Controls.Add(Me.msMain)
        Me.MainMenuStrip = Me.msMain
        Me.Name = "frmMain"
        Me.Text = "Pulse Profiling"
        CType(Me.udCDF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
