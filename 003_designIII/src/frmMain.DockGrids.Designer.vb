Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents panoramaBar As DevComponents.DotNetBar.Bar
    Friend WithEvents PanelDockContainer2 As DevComponents.DotNetBar.PanelDockContainer
    Friend WithEvents gridMeasure As CGrid.GPCartGrid
    Friend WithEvents PanelDockContainer1 As DevComponents.DotNetBar.PanelDockContainer
    Friend WithEvents gridPanorama As CGrid.GPCartGrid
    Friend WithEvents docPanorama As DevComponents.DotNetBar.DockContainerItem
    Friend WithEvents docMeasurement As DevComponents.DotNetBar.DockContainerItem
    Friend WithEvents DockContainerItem3 As DevComponents.DotNetBar.DockContainerItem
    Friend WithEvents DockSite1 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite2 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite3 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite5 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite6 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite7 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite8 As DevComponents.DotNetBar.DockSite
    Friend WithEvents resultsBar As DevComponents.DotNetBar.Bar
    Friend WithEvents PanelDockContainer3 As DevComponents.DotNetBar.PanelDockContainer
    Friend WithEvents docResults As DevComponents.DotNetBar.DockContainerItem
    Friend WithEvents Bar3 As DevComponents.DotNetBar.Bar
    Friend WithEvents tbPan As DevComponents.DotNetBar.SliderItem
    Friend WithEvents Bar4 As DevComponents.DotNetBar.Bar
    Friend WithEvents btnZoomIn As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnZoomOut As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPanZoomRefLevelReset As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPanLeft As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnPanRight As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tmrHighlight As System.Windows.Forms.Timer
    Friend WithEvents btnAllGatesOff As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAllMarkersOff As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabControlPanel7 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents btnFreq As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsSwpTime As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboSwpTime As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents mnuRefLevel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOffset As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tabMain As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents tsTriggering As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuTrgSrc As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuTrgIntAuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrgIntMnl As System.Windows.Forms.ToolStripMenuItem

End Class
