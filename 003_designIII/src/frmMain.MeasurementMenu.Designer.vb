Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuSpan5 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSpan10 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSpan15 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSpan20 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSpan25 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSpan30 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuSetStart As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents measureBar As DevComponents.DotNetBar.Bar
    Friend WithEvents mnuHiLite As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuMkrs As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuGates As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuResponse As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator51 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents msMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuMeasurement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFrequency As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpdateRate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVerySlowUpdateRate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSlowUpdateRate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMediumUpdateRate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFastUpdateRate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFastestUpdateRate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPreset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMeasRefLevel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TriggerModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrgIntAuto_Meas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrgIntManual_Meas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrgExtTTL_Meas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrgLvl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SweepTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st10usec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st20usec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st50usec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st100usec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st200usec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st500usec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st1msec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st2msec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st5msec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st10msec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st20msec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st50msec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st100msec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st200msec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents st500msec As System.Windows.Forms.ToolStripMenuItem

End Class
