Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Rendering

Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuMixedSetC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMixedSetD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMixedSetE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSetGatePosA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetGatePosB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetGatePosC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSetGatePosD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetGatePosE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCtxSetGatePosition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControlPanel6 As TabControlPanel
    Friend WithEvents tsBtnZoomOut As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnHighLightSpan As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsBtnPanZoomRefLevelReset As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnHiLite As ToolStripButton
    Friend WithEvents tabDisplayControl As TabItem
    Friend WithEvents ButtonItem2 As ButtonItem
    Friend WithEvents ButtonItem3 As ButtonItem
    Friend WithEvents ButtonItem4 As ButtonItem
    Friend WithEvents ButtonItem5 As ButtonItem
    Friend WithEvents ButtonItem6 As ButtonItem
    Friend WithEvents ButtonItem7 As ButtonItem
    Friend WithEvents ButtonItem8 As ButtonItem
    Friend WithEvents ButtonItem9 As ButtonItem
    Friend WithEvents ButtonItem10 As ButtonItem
    Friend WithEvents ButtonItem11 As ButtonItem
    Friend WithEvents ButtonItem12 As ButtonItem
    Friend WithEvents ButtonItem13 As ButtonItem
    Friend WithEvents ButtonItem14 As ButtonItem
    Friend WithEvents ToolStripSeparator69 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator70 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator71 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator72 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnMkrs As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsBtnGates As ToolStripButton
    Friend WithEvents ToolStripSeparator73 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator74 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem34 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem35 As System.Windows.Forms.ToolStripMenuItem
End Class
