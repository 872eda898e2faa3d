Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJobInformation = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportVislog = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportNovoLAB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportOBJ = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportDXF = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportBinary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportGraphics = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportDXF = New System.Windows.Forms.ToolStripMenuItem()
        Me.BinaryFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoogleEarth = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu3DPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu3DPDFsettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExportMovie = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaptureMovieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestholesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SoilGroupsManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjects = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSkin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRedraw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomToFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRotateX = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRotateZ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPlanView = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPerpective = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuISO = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.TurnLightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToggle = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBottomUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFrontBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBackFront = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeftRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRightLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.SectionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSectionNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSectionDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSectionUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSectionDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.BriefTipsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUserManual = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTrial = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProgramHome = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDocumentation = New System.Windows.Forms.ToolStripMenuItem()
        Me.TutorialVideosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SupportContactToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSystemRequirements = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLicenseManager = New System.Windows.Forms.ToolStripMenuItem()
        Me.GiveUsFeedbackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNewModel = New System.Windows.Forms.ToolStripButton()
        Me.btnLoadModel = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveModel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditTestholes = New System.Windows.Forms.ToolStripButton()
        Me.btngINT = New System.Windows.Forms.ToolStripButton()
        Me.btnGroupManager = New System.Windows.Forms.ToolStripButton()
        Me.btnOptions = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnZoomExtent = New System.Windows.Forms.ToolStripButton()
        Me.btnZoomIn = New System.Windows.Forms.ToolStripButton()
        Me.btnZoomOut = New System.Windows.Forms.ToolStripButton()
        Me.RotateXButton = New System.Windows.Forms.ToolStripButton()
        Me.RotateZButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTopDown = New System.Windows.Forms.ToolStripButton()
        Me.btnBottomUp = New System.Windows.Forms.ToolStripButton()
        Me.btnFrontBack = New System.Windows.Forms.ToolStripButton()
        Me.btnBackFront = New System.Windows.Forms.ToolStripButton()
        Me.btnLeftRight = New System.Windows.Forms.ToolStripButton()
        Me.btnRightLeft = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnLights = New System.Windows.Forms.ToolStripButton()
        Me.btnTexture = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSaveGraphic = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveDXF = New System.Windows.Forms.ToolStripButton()
        Me.btnGoogleEarth = New System.Windows.Forms.ToolStripButton()
        Me.btn3DPDF = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnRecord = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolbarButton = New System.Windows.Forms.ToolStripButton()
        Me.btnHelp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.lnkNewVersion = New System.Windows.Forms.ToolStripLabel()
        Me.menuMain = New System.Windows.Forms.MenuStrip()
        Me.tlbrMain = New System.Windows.Forms.ToolStrip()
        Me.tlbrView = New System.Windows.Forms.ToolStrip()
        Me.C1StatusBar1 = New System.Windows.Forms.StatusStrip()
        Me.lblFilePath = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prgBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblKey = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLicenseHolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblVer = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblView = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlSide = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tvBoreholes = New System.Windows.Forms.TreeView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tvSections = New System.Windows.Forms.TreeView()
        Me.btnDelSections = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lvProps = New System.Windows.Forms.ListView()
        Me.propTrackbar = New System.Windows.Forms.TrackBar()
        Me.lblVerScale = New System.Windows.Forms.Label()
        Me.txtVerScale = New System.Windows.Forms.TextBox()
        Me.lblTestholeDia = New System.Windows.Forms.Label()
        Me.txtTestholeDia = New System.Windows.Forms.TextBox()
        Me.lblFieldTestsScale = New System.Windows.Forms.Label()
        Me.txtFieldTestsScale = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbParam = New System.Windows.Forms.ComboBox()
        Me.cmbView = New System.Windows.Forms.ComboBox()
        Me.lnkRefresh = New System.Windows.Forms.LinkLabel()
        Me.dgInfo = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.picLegend = New System.Windows.Forms.PictureBox()
        Me.Viewer = New VTPackage.ViewerControl()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me._components)
        Me.tmrRotate = New System.Windows.Forms.Timer(Me._components)
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.GroupBox1.SuspendLayout()
        Me.pnlSide.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuMain
        '
        Me.menuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.SectionsToolStripMenuItem, Me.mnuHelp})
        Me.menuMain.Name = "menuMain"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuJobInformation, Me.ToolStripMenuItem4, Me.mnuImport, Me.ExportToolStripMenuItem, Me.mnuSaveAs, Me.ToolStripSeparator12, Me.mnuPrint, Me.ToolStripSeparator13, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        '
        'mnuImport
        '
        Me.mnuImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImportVislog, Me.mnuImportNovoLAB, Me.mnuImportOBJ, Me.mnuImportDXF, Me.mnuImportBinary})
        Me.mnuImport.Name = "mnuImport"
        Me.mnuImport.Text = "&Import"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportGraphics, Me.mnuExportDXF, Me.BinaryFormatToolStripMenuItem, Me.mnuGoogleEarth, Me.ToolStripSeparator11, Me.mnu3DPDF, Me.mnu3DPDFsettings, Me.ToolStripSeparator14, Me.mnuExportMovie})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Text = "&Export"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestholesToolStripMenuItem, Me.SoilGroupsManagerToolStripMenuItem, Me.mnuObjects, Me.ToolStripMenuItem6, Me.mnuSkin})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRedraw, Me.mnuZoomAll, Me.mnuZoomIn, Me.mnuZoomOut, Me.mnuZoomToFit, Me.ToolStripMenuItem7, Me.mnuRotateX, Me.mnuRotateZ, Me.ToolStripSeparator8, Me.mnuPlanView, Me.ToolStripSeparator9, Me.mnuPerpective, Me.mnuISO, Me.ToolStripSeparator10, Me.TurnLightToolStripMenuItem, Me.ToolStripSeparator16, Me.mnuToggle})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Text = "&View"
        '
        'mnuPlanView
        '
        Me.mnuPlanView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBottomUp, Me.mnuFrontBack, Me.mnuBackFront, Me.mnuLeftRight, Me.mnuRightLeft})
        Me.mnuPlanView.Name = "mnuPlanView"
        Me.mnuPlanView.Text = "Standard &views"
        '
        'SectionsToolStripMenuItem
        '
        Me.SectionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSectionNew, Me.mnuSectionDelete, Me.mnuSectionUp, Me.mnuSectionDown})
        Me.SectionsToolStripMenuItem.Name = "SectionsToolStripMenuItem"
        Me.SectionsToolStripMenuItem.Text = "&Sections"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BriefTipsToolStripMenuItem, Me.mnuHelpContents, Me.mnuUserManual, Me.ToolStripSeparator5, Me.mnuTrial, Me.mnuProgramHome, Me.mnuDocumentation, Me.TutorialVideosToolStripMenuItem, Me.SupportContactToolStripMenuItem, Me.mnuSystemRequirements, Me.ToolStripSeparator15, Me.CheckForUpdatesToolStripMenuItem, Me.mnuLicenseManager, Me.GiveUsFeedbackToolStripMenuItem, Me.ToolStripSeparator17, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        '
        'mnuSystemRequirements
        '
        Me.mnuSystemRequirements.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WindowsToolStripMenuItem, Me.WebToolStripMenuItem, Me.AppleToolStripMenuItem})
        Me.mnuSystemRequirements.Name = "mnuSystemRequirements"
        Me.mnuSystemRequirements.Text = "System &requirements"
        Me.mnuJobInformation.Name = "mnuJobInformation"
        Me.mnuJobInformation.Text = "Project &information..."
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Text = "Save model &as..."
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Text = "&Print..."
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "E&xit"
        Me.mnuImportVislog.Name = "mnuImportVislog"
        Me.mnuImportVislog.Text = "VisLog &interchange file (.vlif)..."
        Me.mnuImportNovoLAB.Name = "mnuImportNovoLAB"
        Me.mnuImportNovoLAB.Text = "&NovoLAB database..."
        Me.mnuImportOBJ.Name = "mnuImportOBJ"
        Me.mnuImportOBJ.Text = "&OBJ mesh..."
        Me.mnuImportDXF.Name = "mnuImportDXF"
        Me.mnuImportDXF.Text = "&DXF drawing..."
        Me.mnuImportBinary.Name = "mnuImportBinary"
        Me.mnuImportBinary.Text = "&Binary scene file..."
        Me.mnuExportGraphics.Name = "mnuExportGraphics"
        Me.mnuExportGraphics.Text = "&Image of the view..."
        Me.mnuExportDXF.Name = "mnuExportDXF"
        Me.mnuExportDXF.Text = "&DXF..."
        Me.BinaryFormatToolStripMenuItem.Name = "BinaryFormatToolStripMenuItem"
        Me.BinaryFormatToolStripMenuItem.Text = "&Binary scene file..."
        Me.mnuGoogleEarth.Name = "mnuGoogleEarth"
        Me.mnuGoogleEarth.Text = "&Google Earth (KML)..."
        Me.mnu3DPDF.Name = "mnu3DPDF"
        Me.mnu3DPDF.Text = "3D &PDF..."
        Me.mnu3DPDFsettings.Name = "mnu3DPDFsettings"
        Me.mnu3DPDFsettings.Text = "3D PDF &settings..."
        Me.mnuExportMovie.Name = "mnuExportMovie"
        Me.mnuExportMovie.Text = "Record &movie (start/stop)"
        Me.CaptureMovieToolStripMenuItem.Name = "CaptureMovieToolStripMenuItem"
        Me.CaptureMovieToolStripMenuItem.Text = "Capture movie"
        Me.TestholesToolStripMenuItem.Name = "TestholesToolStripMenuItem"
        Me.TestholesToolStripMenuItem.Text = "&Testholes..."
        Me.SoilGroupsManagerToolStripMenuItem.Name = "SoilGroupsManagerToolStripMenuItem"
        Me.SoilGroupsManagerToolStripMenuItem.Text = "Soil &groups manager..."
        Me.mnuObjects.Name = "mnuObjects"
        Me.mnuObjects.Text = "Add/remove scene &objects..."
        Me.mnuSkin.Name = "mnuSkin"
        Me.mnuSkin.Text = "S&kin"
        Me.mnuRedraw.Name = "mnuRedraw"
        Me.mnuRedraw.Text = "&Redraw"
        Me.mnuZoomAll.Name = "mnuZoomAll"
        Me.mnuZoomAll.Text = "Zoom to &extents"
        Me.mnuZoomIn.Name = "mnuZoomIn"
        Me.mnuZoomIn.Text = "Zoom &in"
        Me.mnuZoomOut.Name = "mnuZoomOut"
        Me.mnuZoomOut.Text = "Zoom &out"
        Me.mnuZoomToFit.Name = "mnuZoomToFit"
        Me.mnuZoomToFit.Text = "Zoom to &fit"
        Me.mnuRotateX.Name = "mnuRotateX"
        Me.mnuRotateX.Text = "Turn about &X"
        Me.mnuRotateZ.Name = "mnuRotateZ"
        Me.mnuRotateZ.Text = "Turn about the &vertical axis"
        Me.mnuBottomUp.Name = "mnuBottomUp"
        Me.mnuBottomUp.Text = "&Bottom up"
        Me.mnuFrontBack.Name = "mnuFrontBack"
        Me.mnuFrontBack.Text = "&Front to back"
        Me.mnuBackFront.Name = "mnuBackFront"
        Me.mnuBackFront.Text = "B&ack to front"
        Me.mnuLeftRight.Name = "mnuLeftRight"
        Me.mnuLeftRight.Text = "&Left to right"
        Me.mnuRightLeft.Name = "mnuRightLeft"
        Me.mnuRightLeft.Text = "&Right to left"
        Me.mnuPerpective.Name = "mnuPerpective"
        Me.mnuPerpective.Text = "&Perspective"
        Me.mnuISO.Name = "mnuISO"
        Me.mnuISO.Text = "O&rthogonal"
        Me.TurnLightToolStripMenuItem.Name = "TurnLightToolStripMenuItem"
        Me.TurnLightToolStripMenuItem.Text = "&Lights on/off"
        Me.mnuToggle.Name = "mnuToggle"
        Me.mnuToggle.Text = "&Textures / dominant colours"
        Me.mnuSectionNew.Name = "mnuSectionNew"
        Me.mnuSectionNew.Text = "&New section"
        Me.mnuSectionDelete.Name = "mnuSectionDelete"
        Me.mnuSectionDelete.Text = "&Delete"
        Me.mnuSectionUp.Name = "mnuSectionUp"
        Me.mnuSectionUp.Text = "Move &up"
        Me.mnuSectionDown.Name = "mnuSectionDown"
        Me.mnuSectionDown.Text = "Move d&own"
        Me.BriefTipsToolStripMenuItem.Name = "BriefTipsToolStripMenuItem"
        Me.BriefTipsToolStripMenuItem.Text = "&Brief tips..."
        Me.mnuHelpContents.Name = "mnuHelpContents"
        Me.mnuHelpContents.Text = "&Help contents"
        Me.mnuUserManual.Name = "mnuUserManual"
        Me.mnuUserManual.Text = "&User manual"
        Me.mnuTrial.Name = "mnuTrial"
        Me.mnuTrial.Text = "Borehole map &website"
        Me.mnuProgramHome.Name = "mnuProgramHome"
        Me.mnuProgramHome.Text = "Program &home"
        Me.mnuDocumentation.Name = "mnuDocumentation"
        Me.mnuDocumentation.Text = "&Documentation"
        Me.TutorialVideosToolStripMenuItem.Name = "TutorialVideosToolStripMenuItem"
        Me.TutorialVideosToolStripMenuItem.Text = "&Tutorial videos"
        Me.SupportContactToolStripMenuItem.Name = "SupportContactToolStripMenuItem"
        Me.SupportContactToolStripMenuItem.Text = "&Support"
        Me.WindowsToolStripMenuItem.Name = "WindowsToolStripMenuItem"
        Me.WindowsToolStripMenuItem.Text = "&Windows"
        Me.WebToolStripMenuItem.Name = "WebToolStripMenuItem"
        Me.WebToolStripMenuItem.Text = "W&eb"
        Me.AppleToolStripMenuItem.Name = "AppleToolStripMenuItem"
        Me.AppleToolStripMenuItem.Text = "&Apple"
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Text = "&Check for updates..."
        Me.mnuLicenseManager.Name = "mnuLicenseManager"
        Me.mnuLicenseManager.Text = "&Licence manager..."
        Me.GiveUsFeedbackToolStripMenuItem.Name = "GiveUsFeedbackToolStripMenuItem"
        Me.GiveUsFeedbackToolStripMenuItem.Text = "Give us &feedback..."
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "&About..."
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.mnuRotateX.CheckOnClick = True
        Me.mnuRotateZ.CheckOnClick = True
        Me.TurnLightToolStripMenuItem.CheckOnClick = True
        Me.TurnLightToolStripMenuItem.Checked = True
        Me.mnuPerpective.Checked = True
        '
        'tlbrMain
        '
        Me.tlbrMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewModel, Me.btnLoadModel, Me.btnSaveModel, Me.ToolStripSeparator1, Me.btnEditTestholes, Me.btngINT, Me.btnGroupManager, Me.btnOptions, Me.ToolStripSeparator6, Me.btnSaveGraphic, Me.btnSaveDXF, Me.btnGoogleEarth, Me.btn3DPDF, Me.btnPrint, Me.btnRecord, Me.ToolStripMenuItem15, Me.btnHelp, Me.ToolStripSeparator7, Me.lnkNewVersion})
        Me.tlbrView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnZoomExtent, Me.btnZoomIn, Me.btnZoomOut, Me.RotateXButton, Me.RotateZButton, Me.ToolStripSeparator3, Me.btnTopDown, Me.btnBottomUp, Me.btnFrontBack, Me.btnBackFront, Me.btnLeftRight, Me.btnRightLeft, Me.ToolStripSeparator4, Me.btnLights, Me.btnTexture})
        Me.tlbrView.Name = "tlbrView"
        Me.tlbrMain.Name = "tlbrMain"
        Me.btnNewModel.Name = "btnNewModel"
        Me.btnNewModel.Text = "New"
        Me.btnNewModel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNewModel.ToolTipText = "New project"
        Me.btnLoadModel.Name = "btnLoadModel"
        Me.btnLoadModel.Text = "Open"
        Me.btnLoadModel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLoadModel.ToolTipText = "Open a model"
        Me.btnSaveModel.Name = "btnSaveModel"
        Me.btnSaveModel.Text = "Save"
        Me.btnSaveModel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSaveModel.ToolTipText = "Save the model"
        Me.btnEditTestholes.Name = "btnEditTestholes"
        Me.btnEditTestholes.Text = "Boreholes"
        Me.btnEditTestholes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEditTestholes.ToolTipText = "Edit the boreholes"
        Me.btngINT.Name = "btngINT"
        Me.btngINT.Text = "gINT"
        Me.btngINT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btngINT.ToolTipText = "Import a gINT project"
        Me.btnGroupManager.Name = "btnGroupManager"
        Me.btnGroupManager.Text = "Groups"
        Me.btnGroupManager.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnGroupManager.ToolTipText = "Soil groups manager"
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Text = "Options"
        Me.btnOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOptions.ToolTipText = "Options"
        Me.btnZoomExtent.Name = "btnZoomExtent"
        Me.btnZoomExtent.Text = "Extents"
        Me.btnZoomExtent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnZoomExtent.ToolTipText = "Zoom to extents"
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.Text = "Zoom +"
        Me.btnZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.Text = "Zoom -"
        Me.btnZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RotateXButton.Name = "RotateXButton"
        Me.RotateXButton.Text = "Turn X"
        Me.RotateXButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RotateXButton.ToolTipText = "Turn about X"
        Me.RotateZButton.Name = "RotateZButton"
        Me.RotateZButton.Text = "Turn Z"
        Me.RotateZButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RotateZButton.ToolTipText = "Turn about the vertical axis"
        Me.btnTopDown.Name = "btnTopDown"
        Me.btnTopDown.Text = "Top"
        Me.btnTopDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTopDown.ToolTipText = "Top down view"
        Me.btnBottomUp.Name = "btnBottomUp"
        Me.btnBottomUp.Text = "Bottom"
        Me.btnBottomUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFrontBack.Name = "btnFrontBack"
        Me.btnFrontBack.Text = "Front"
        Me.btnFrontBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnBackFront.Name = "btnBackFront"
        Me.btnBackFront.Text = "Back"
        Me.btnBackFront.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLeftRight.Name = "btnLeftRight"
        Me.btnLeftRight.Text = "Left"
        Me.btnLeftRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRightLeft.Name = "btnRightLeft"
        Me.btnRightLeft.Text = "Right"
        Me.btnRightLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLights.Name = "btnLights"
        Me.btnLights.Text = "Lights"
        Me.btnLights.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnLights.ToolTipText = "Lights on/off"
        Me.btnTexture.Name = "btnTexture"
        Me.btnTexture.Text = "Textures"
        Me.btnTexture.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTexture.ToolTipText = "Textures or dominant colours"
        Me.btnSaveGraphic.Name = "btnSaveGraphic"
        Me.btnSaveGraphic.Text = "Image"
        Me.btnSaveGraphic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSaveGraphic.ToolTipText = "Export the view as an image"
        Me.btnSaveDXF.Name = "btnSaveDXF"
        Me.btnSaveDXF.Text = "DXF"
        Me.btnSaveDXF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSaveDXF.ToolTipText = "Export DXF"
        Me.btnGoogleEarth.Name = "btnGoogleEarth"
        Me.btnGoogleEarth.Text = "Google Earth"
        Me.btnGoogleEarth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btn3DPDF.Name = "btn3DPDF"
        Me.btn3DPDF.Text = "3D PDF"
        Me.btn3DPDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Text = "Print"
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRecord.Name = "btnRecord"
        Me.btnRecord.Text = "Record"
        Me.btnRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRecord.ToolTipText = "Start Recording"
        Me.ToolbarButton.Name = "ToolbarButton"
        Me.ToolbarButton.Text = "Toolbar"
        Me.ToolbarButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Text = "Help"
        Me.btnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnHelp.ToolTipText = "Help"
        Me.lnkNewVersion.Name = "lnkNewVersion"
        Me.lnkNewVersion.IsLink = True
        Me.lnkNewVersion.Visible = False
        Me.RotateXButton.CheckOnClick = True
        Me.RotateZButton.CheckOnClick = True
        Me.btnLights.CheckOnClick = True
        Me.btnLights.Checked = True
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilePath, Me.prgBar, Me.lblKey, Me.lblLicenseHolder, Me.lblVer, Me.lblView, Me.ToolStripStatusLabel1})
        Me.C1StatusBar1.Name = "C1StatusBar1"
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Spring = True
        Me.lblFilePath.Text = "Unsaved project"
        Me.lblFilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Visible = False
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Text = "Key"
        Me.lblLicenseHolder.Name = "lblLicenseHolder"
        Me.lblLicenseHolder.IsLink = True
        Me.lblVer.Name = "lblVer"
        Me.lblView.Name = "lblView"
        Me.lblView.Text = "Perspective View"
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        '
        'pnlSide
        '
        Me.pnlSide.AutoScroll = True
        Me.pnlSide.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.tvBoreholes, Me.Label4, Me.tvSections, Me.btnDelSections, Me.btnUp, Me.btnDown, Me.GroupBox1, Me.dgInfo, Me.picLegend})
        Me.pnlSide.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSide.Name = "pnlSide"
        Me.pnlSide.Width = 280
        Me.Label3.Location = New System.Drawing.Point(4, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(250, 16)
        Me.Label3.Text = "Boreholes"
        Me.tvBoreholes.Location = New System.Drawing.Point(4, 22)
        Me.tvBoreholes.Name = "tvBoreholes"
        Me.tvBoreholes.HideSelection = False
        Me.tvBoreholes.Size = New System.Drawing.Size(255, 130)
        Me.Label4.Location = New System.Drawing.Point(4, 156)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(250, 16)
        Me.Label4.Text = "Cross sections (drag boreholes here)"
        Me.tvSections.AllowDrop = True
        Me.tvSections.CheckBoxes = True
        Me.tvSections.HideSelection = False
        Me.tvSections.LabelEdit = True
        Me.tvSections.Location = New System.Drawing.Point(4, 174)
        Me.tvSections.Name = "tvSections"
        Me.tvSections.Size = New System.Drawing.Size(255, 110)
        Me.btnDelSections.Enabled = False
        Me.btnDelSections.Location = New System.Drawing.Point(4, 287)
        Me.btnDelSections.Name = "btnDelSections"
        Me.btnDelSections.Size = New System.Drawing.Size(80, 23)
        Me.btnDelSections.Text = "Delete"
        Me.btnUp.Enabled = False
        Me.btnUp.Location = New System.Drawing.Point(90, 287)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(80, 23)
        Me.btnUp.Text = "Up"
        Me.btnDown.Enabled = False
        Me.btnDown.Location = New System.Drawing.Point(176, 287)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(80, 23)
        Me.btnDown.Text = "Down"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lvProps, Me.propTrackbar, Me.lblVerScale, Me.txtVerScale, Me.lblTestholeDia, Me.txtTestholeDia, Me.lblFieldTestsScale, Me.txtFieldTestsScale, Me.Label2, Me.cmbParam, Me.cmbView, Me.lnkRefresh})
        Me.GroupBox1.Location = New System.Drawing.Point(4, 314)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(255, 372)
        Me.GroupBox1.Text = "Scene"
        Me.lvProps.CheckBoxes = True
        Me.lvProps.Columns.Add("Layer", 220)
        Me.lvProps.FullRowSelect = True
        Me.lvProps.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvProps.HideSelection = False
        Me.lvProps.Items.AddRange(New System.Windows.Forms.ListViewItem() {New System.Windows.Forms.ListViewItem("Ground surface"), New System.Windows.Forms.ListViewItem("Water surface"), New System.Windows.Forms.ListViewItem("Bottom surface"), New System.Windows.Forms.ListViewItem("Testholes"), New System.Windows.Forms.ListViewItem("Field tests"), New System.Windows.Forms.ListViewItem("Profiles"), New System.Windows.Forms.ListViewItem("Gridlines"), New System.Windows.Forms.ListViewItem("GI index")})
        Me.lvProps.Location = New System.Drawing.Point(6, 18)
        Me.lvProps.MultiSelect = False
        Me.lvProps.Name = "lvProps"
        Me.lvProps.Size = New System.Drawing.Size(243, 150)
        Me.lvProps.View = System.Windows.Forms.View.Details
        Me.propTrackbar.Location = New System.Drawing.Point(6, 172)
        Me.propTrackbar.Maximum = 255
        Me.propTrackbar.Name = "propTrackbar"
        Me.propTrackbar.Size = New System.Drawing.Size(243, 45)
        Me.propTrackbar.TickFrequency = 16
        Me.propTrackbar.Value = 255
        Me.lblVerScale.Location = New System.Drawing.Point(6, 222)
        Me.lblVerScale.Size = New System.Drawing.Size(150, 20)
        Me.lblVerScale.Text = "Vertical scale"
        Me.txtVerScale.Location = New System.Drawing.Point(160, 220)
        Me.txtVerScale.Name = "txtVerScale"
        Me.txtVerScale.Size = New System.Drawing.Size(89, 20)
        Me.txtVerScale.Text = "1"
        Me.lblTestholeDia.Location = New System.Drawing.Point(6, 246)
        Me.lblTestholeDia.Size = New System.Drawing.Size(150, 20)
        Me.lblTestholeDia.Text = "Testhole diameter"
        Me.txtTestholeDia.Location = New System.Drawing.Point(160, 244)
        Me.txtTestholeDia.Name = "txtTestholeDia"
        Me.txtTestholeDia.Size = New System.Drawing.Size(89, 20)
        Me.txtTestholeDia.Text = "0.5"
        Me.lblFieldTestsScale.Location = New System.Drawing.Point(6, 270)
        Me.lblFieldTestsScale.Size = New System.Drawing.Size(150, 20)
        Me.lblFieldTestsScale.Text = "Field tests scale"
        Me.txtFieldTestsScale.Location = New System.Drawing.Point(160, 268)
        Me.txtFieldTestsScale.Name = "txtFieldTestsScale"
        Me.txtFieldTestsScale.Size = New System.Drawing.Size(89, 20)
        Me.txtFieldTestsScale.Text = "0.2"
        Me.Label2.Location = New System.Drawing.Point(6, 294)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(243, 16)
        Me.Label2.Text = "GI index parameter"
        Me.cmbParam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParam.Enabled = False
        Me.cmbParam.Location = New System.Drawing.Point(6, 312)
        Me.cmbParam.Name = "cmbParam"
        Me.cmbParam.Size = New System.Drawing.Size(243, 21)
        Me.cmbView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbView.Items.AddRange(New Object() {"Orthogonal", "Perspective"})
        Me.cmbView.Location = New System.Drawing.Point(6, 340)
        Me.cmbView.Name = "cmbView"
        Me.cmbView.Size = New System.Drawing.Size(150, 21)
        Me.lnkRefresh.Location = New System.Drawing.Point(170, 343)
        Me.lnkRefresh.Name = "lnkRefresh"
        Me.lnkRefresh.Size = New System.Drawing.Size(79, 16)
        Me.lnkRefresh.Text = "Refresh"
        '
        'dgInfo
        '
        Me.dgInfo.Cols.Count = 2
        Me.dgInfo.Location = New System.Drawing.Point(4, 690)
        Me.dgInfo.Name = "dgInfo"
        Me.dgInfo.Rows.Count = 7
        Me.dgInfo.Size = New System.Drawing.Size(255, 170)
        Me.picLegend.Location = New System.Drawing.Point(4, 864)
        Me.picLegend.Name = "picLegend"
        Me.picLegend.Size = New System.Drawing.Size(255, 200)
        '
        'Viewer
        '
        Me.Viewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Viewer.Name = "Viewer"
        Me.tmrRotate.Interval = 50
        Me.dlgOpen.Title = "Open"
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(1280, 800)
        Me.Controls.Add(Me.Viewer)
        Me.Controls.Add(Me.pnlSide)
        Me.Controls.Add(Me.C1StatusBar1)
        Me.Controls.Add(Me.tlbrView)
        Me.Controls.Add(Me.tlbrMain)
        Me.Controls.Add(Me.menuMain)
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.menuMain
        Me.Name = "frmMain"
        Me.Text = "IntelliGEO"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        AddHandler Me.Load, AddressOf Me.OnFormLoad
        AddHandler Me.FormClosing, AddressOf Me.frmMain_FormClosing
        AddHandler Me.KeyDown, AddressOf Me.OnSnapshotKeyDown
        AddHandler Me.KeyUp, AddressOf Me.OnSnapshotKeyUp
        AddHandler Me.HelpButtonClicked, AddressOf Me.OnFormHelpButtonClicked
        AddHandler Me.tvSections.AfterCheck, AddressOf Me.PropagateSectionCheck
        AddHandler Me.tvSections.DragDrop, AddressOf Me.OnSectionDragDrop
        AddHandler Me.tvSections.DragEnter, AddressOf Me.OnSectionDragEnter
        AddHandler Me.tvSections.NodeMouseClick, AddressOf Me.TvSections_NodeMouseClick
        AddHandler Me.tvSections.BeforeLabelEdit, AddressOf Me.OnTreeLabelEdit
        AddHandler Me.tvBoreholes.AfterSelect, AddressOf Me.OnBoreholeSelect
        AddHandler Me.tvBoreholes.ItemDrag, AddressOf Me.OnBoreholeItemDrag
        AddHandler Me.propTrackbar.Scroll, AddressOf Me.ApplyPropValue
        AddHandler Me.lvProps.ItemChecked, AddressOf Me.OnPropItemChecked
        AddHandler Me.lvProps.SelectedIndexChanged, AddressOf Me.SyncTrackbarFromSelection
        AddHandler Me.tmrRotate.Tick, AddressOf Me.OnRotateTimerTick
        AddHandler Me.PrintDocument.PrintPage, AddressOf Me.OnPrintPageDrawRotatedImages
        AddHandler Me.mnuImportVislog.Click, AddressOf Me.OnImportVislogClick
        AddHandler Me.mnuImportNovoLAB.Click, AddressOf Me.OnImportNovoLabClick
        AddHandler Me.mnuExit.Click, AddressOf Me.OnExitClicked
        AddHandler Me.mnuAbout.Click, AddressOf Me.OnAboutClicked
        AddHandler Me.btnDelSections.Click, AddressOf Me.OnDeleteSectionClick
        AddHandler Me.btnUp.Click, AddressOf Me.OnMoveSectionUp
        AddHandler Me.btnDown.Click, AddressOf Me.OnMoveSectionDown
        Me.pnlSide.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents menuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents tlbrView As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportVislog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportNovoLAB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlSide As System.Windows.Forms.Panel
    Friend WithEvents tvBoreholes As System.Windows.Forms.TreeView
    Friend WithEvents tvSections As System.Windows.Forms.TreeView
    Friend WithEvents btnDelSections As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents lvProps As System.Windows.Forms.ListView
    Friend WithEvents propTrackbar As System.Windows.Forms.TrackBar
    Friend WithEvents lblVerScale As System.Windows.Forms.Label
    Friend WithEvents txtVerScale As System.Windows.Forms.TextBox
    Friend WithEvents lblTestholeDia As System.Windows.Forms.Label
    Friend WithEvents txtTestholeDia As System.Windows.Forms.TextBox
    Friend WithEvents lblFieldTestsScale As System.Windows.Forms.Label
    Friend WithEvents txtFieldTestsScale As System.Windows.Forms.TextBox
    Friend WithEvents cmbView As System.Windows.Forms.ComboBox
    Friend WithEvents tmrRotate As System.Windows.Forms.Timer
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btngINT As System.Windows.Forms.ToolStripButton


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
    Friend WithEvents mnuHelpContents As System.Windows.Forms.ToolStripMenuItem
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
