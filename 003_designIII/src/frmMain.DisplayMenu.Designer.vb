Imports System.Windows.Forms
Imports DevComponents.DotNetBar

Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents st1sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuThreshold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuID As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSetAddress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMkrsDefine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDefineGates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGridFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuBackcolor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTraceColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGridColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotationColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmsiHighlightColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmsiHighlightOpacity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiBlueGreenTheme As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGreenTheme As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMaroonTheme As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiYellowTheme As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGray As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiBlackWhite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPanoramaGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintMeas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGridOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiToolbarOn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintPanorama As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintMeasure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuUsePrintColors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StoreRecallToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsmiStore As ToolStripMenuItem
    Friend WithEvents tsmiRecall As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuQSG As ToolStripMenuItem
    Friend WithEvents mnuAbout As ToolStripMenuItem
    Friend WithEvents tvResults As TreeView
    Friend WithEvents cntxMnuMarkers As ContextMenuStrip
    Friend WithEvents tsmiMrkrOff As ToolStripMenuItem
End Class
