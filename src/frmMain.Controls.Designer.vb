Partial Class frmMain
	Inherits System.Windows.Forms.Form

	Friend WithEvents btnBackFront As System.Windows.Forms.ToolStripButton
	Friend WithEvents btnLeftRight As System.Windows.Forms.ToolStripButton
	Friend WithEvents btnRightLeft As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents btnRecord As System.Windows.Forms.ToolStripButton
	Friend WithEvents mnuImportOBJ As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnu3DPDF As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents BinaryFormatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuExportMovie As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuImportBinary As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuImportDXF As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents btnZoomIn As ToolStripButton
	Friend WithEvents btnZoomOut As ToolStripButton
	Friend WithEvents btnTexture As ToolStripButton
	Friend WithEvents dgInfo As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents mnuToggle As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents lnkNewVersion As System.Windows.Forms.ToolStripLabel
	Friend WithEvents mnuGoogleEarth As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents btnGoogleEarth As System.Windows.Forms.ToolStripButton
	Friend WithEvents mnuZoomToFit As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuPlanView As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuBottomUp As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuBackFront As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFrontBack As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuLeftRight As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuRightLeft As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuPerpective As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuISO As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents lblView As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents picLegend As System.Windows.Forms.PictureBox
	Friend WithEvents mnu3DPDFsettings As System.Windows.Forms.ToolStripMenuItem

End Class
