Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripMenuItem36 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetStartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmsiStoreNamedState As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmsiRecallNamedState As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgRecallNamedState As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgStoreNamedState As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripMenuItem38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCtxSetMkrPosition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetMkrPos1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetMkrPos2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetMkrPos3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetMkrPos4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetMkrPos5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelDockContainer4 As DevComponents.DotNetBar.PanelDockContainer
    Friend WithEvents docCDF As DevComponents.DotNetBar.DockContainerItem
    Friend WithEvents PanelEx2 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ExpandableSplitter1 As DevComponents.DotNetBar.ExpandableSplitter
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboMaxPower As System.Windows.Forms.ComboBox
    Friend WithEvents cboMinPower As System.Windows.Forms.ComboBox
    Friend WithEvents cboCDFDataSource As System.Windows.Forms.ComboBox
    Friend WithEvents rbCCDF As System.Windows.Forms.RadioButton
    Friend WithEvents rbCDF As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancelCDF As System.Windows.Forms.Button
    Friend WithEvents btnRunCDF As System.Windows.Forms.Button
    Friend WithEvents CdfDisplay1 As CDF.CDFDisplay
    Friend WithEvents udCDF As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblCDFRunCount As System.Windows.Forms.Label
    Friend WithEvents CDFCCDFDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rbPDF As System.Windows.Forms.RadioButton
    Friend WithEvents lblPDFRes As System.Windows.Forms.Label
    Friend WithEvents cboPDFRes As System.Windows.Forms.ComboBox
    Friend WithEvents tsbMeasNotOnOff As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsiInstReset As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator67 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabControlPanel8 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnPrintPanorama As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator75 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbtnPrintMeasure As System.Windows.Forms.ToolStripButton

End Class
