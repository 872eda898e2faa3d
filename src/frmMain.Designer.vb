Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TurnLightToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuObjects As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SectionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSectionNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSectionDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSectionUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSectionDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolbarButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents lnkRefresh As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BriefTipsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNovotechWebsite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUserManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SoilGroupsManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents C1StatusBar1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblFilePath As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents prgBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblKey As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblLicenseHolder As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblVer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSkin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJobInformation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestholesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRedraw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoomIn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoomOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnBottomUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFrontBack As System.Windows.Forms.ToolStripButton
End Class
