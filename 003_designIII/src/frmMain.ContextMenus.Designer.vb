Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsmiMrkrNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMrkrDelta As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents cntxMnuGates As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiRiseTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFallTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPulseWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPRT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPRF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDutyCycle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPulsePower As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPeakPower As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAveragePower As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCrestFactor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDroop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator52 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator53 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiOverShoot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator54 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuReallyOffA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator55 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuReallyOffB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator56 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuReallyOffC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator57 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuReallyOffD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator58 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuReallyOffE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGateA As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator59 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGateB As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuGateC As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuGateD As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuGateE As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator50 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator45 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnThreshold As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnID As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator60 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabControlPanel3 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmiBlueGreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMagenta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGrayTheme As System.Windows.Forms.ToolStripMenuItem
End Class
