Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tabCtlMain As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel5 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents tsGateA As System.Windows.Forms.ToolStrip
    Friend WithEvents tabGates As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel4 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents tsMarkers As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuMkr1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuMkr1Off As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkr1Nml As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkr1Dlt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMkr2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuMkr2Off As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkr2Nml As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkr2Dlt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMkr3 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuMkr3Off As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkr3Nml As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkr3Dlt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMkr4 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuMkr4Off As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkr4Nml As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkr4Dlt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMkr5 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuMkr5Off As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkr5Nml As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkr5Dlt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMkr2Pk As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMkr2Cntr As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMkr2Min As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNxtPkHigher As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNxtPkLower As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMkrNearestPkLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMkrNearestPkRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents tabMarkers As DevComponents.DotNetBar.TabItem
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents DotNetBarManager1 As DevComponents.DotNetBar.DotNetBarManager
    Friend WithEvents DockSite4 As DevComponents.DotNetBar.DockSite
    Friend WithEvents DockSite9 As DevComponents.DotNetBar.DockSite

End Class
