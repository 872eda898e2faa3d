Partial Class frmBoreholes
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBoreholes))
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.lblSoilLayers = New System.Windows.Forms.Label()
        Me.lblFieldTests = New System.Windows.Forms.Label()
        Me.btnShow = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me._components)
        Me.dgSPT = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.dgSoilLayers = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnDelBH = New System.Windows.Forms.Button()
        Me.btnNewBH = New System.Windows.Forms.Button()
        Me.btnLayerDown = New System.Windows.Forms.Button()
        Me.btnLayerUp = New System.Windows.Forms.Button()
        Me.btnDelLayer = New System.Windows.Forms.Button()
        Me.btnInsertLayer = New System.Windows.Forms.Button()
        Me.btnDelTest = New System.Windows.Forms.Button()
        Me.btnInsertTest = New System.Windows.Forms.Button()
        Me.btnLoadTests = New System.Windows.Forms.Button()
        Me.btnCutTests = New System.Windows.Forms.Button()
        Me.btnCutLayers = New System.Windows.Forms.Button()
        Me.btnLoadLayers = New System.Windows.Forms.Button()
        Me.btnCutBoreholes = New System.Windows.Forms.Button()
        Me.btnLoadBoreholes = New System.Windows.Forms.Button()
        Me.dgBoreholes = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.chSPT = New C1.Win.C1Chart.C1Chart()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnGroupManager = New System.Windows.Forms.LinkLabel()
        Me.lblTotalDepth = New System.Windows.Forms.Label()
        Me.lblBH = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lnkGetElevations = New System.Windows.Forms.LinkLabel()
        Me.txt_dx = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_dy = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_dZ = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lnkTransform = New System.Windows.Forms.LinkLabel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lnkScale = New System.Windows.Forms.LinkLabel()
        Me.txt_Gamma = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_Beta = New System.Windows.Forms.TextBox()
        Me.txt_Alpha = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        CType(Me.dgSPT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgSoilLayers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgBoreholes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chSPT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'dlgOpen
        '
        resources.ApplyResources(Me.dlgOpen, "dlgOpen")
        '
        'lblSoilLayers
        '
        resources.ApplyResources(Me.lblSoilLayers, "lblSoilLayers")
        Me.lblSoilLayers.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblSoilLayers.Name = "lblSoilLayers"
        '
        'lblFieldTests
        '
        resources.ApplyResources(Me.lblFieldTests, "lblFieldTests")
        Me.lblFieldTests.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblFieldTests.Name = "lblFieldTests"
        Me.ToolTip1.SetToolTip(Me.lblFieldTests, resources.GetString("lblFieldTests.ToolTip"))
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnShow.Image = AssetCatalog.ImageResources.Close
        Me.btnShow.Name = "btnShow"
        Me.btnShow.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnClose.Image = AssetCatalog.ImageResources.Cancel
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'dgSPT
        '
        Me.dgSPT.AllowAddNew = True
        Me.dgSPT.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.dgSPT.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.ColumnsUniform
        Me.dgSPT.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.dgSPT.AutoClipboard = True
        Me.dgSPT.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgSPT.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.ThinButtonBorder
        Me.dgSPT.CausesValidation = False
        resources.ApplyResources(Me.dgSPT, "dgSPT")
        Me.dgSPT.ExtendLastCol = True
        Me.dgSPT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgSPT.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.dgSPT.Name = "dgSPT"
        Me.dgSPT.Rows.Count = 1
        Me.dgSPT.Rows.DefaultSize = 17
        Me.dgSPT.Rows.MinSize = 20
        Me.dgSPT.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgSPT.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.dgSPT.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.dgSPT.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.dgSPT.StyleInfo = resources.GetString("dgSPT.StyleInfo")
        Me.ToolTip1.SetToolTip(Me.dgSPT, resources.GetString("dgSPT.ToolTip"))
        Me.dgSPT.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'dgSoilLayers
        '
        Me.dgSoilLayers.AllowAddNew = True
        Me.dgSoilLayers.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.dgSoilLayers.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.ColumnsUniform
        Me.dgSoilLayers.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.dgSoilLayers.AutoClipboard = True
        Me.dgSoilLayers.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgSoilLayers.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.ThinButtonBorder
        Me.dgSoilLayers.CausesValidation = False
        resources.ApplyResources(Me.dgSoilLayers, "dgSoilLayers")
        Me.dgSoilLayers.ExtendLastCol = True
        Me.dgSoilLayers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgSoilLayers.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.dgSoilLayers.Name = "dgSoilLayers"
        Me.dgSoilLayers.Rows.Count = 1
        Me.dgSoilLayers.Rows.DefaultSize = 17
        Me.dgSoilLayers.Rows.MinSize = 20
        Me.dgSoilLayers.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgSoilLayers.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.dgSoilLayers.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.dgSoilLayers.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.dgSoilLayers.StyleInfo = resources.GetString("dgSoilLayers.StyleInfo")
        Me.ToolTip1.SetToolTip(Me.dgSoilLayers, resources.GetString("dgSoilLayers.ToolTip"))
        Me.dgSoilLayers.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'btnDelBH
        '
        resources.ApplyResources(Me.btnDelBH, "btnDelBH")
        Me.btnDelBH.FlatAppearance.BorderSize = 0
        Me.btnDelBH.Image = AssetCatalog.ImageResources.Trash5
        Me.btnDelBH.Name = "btnDelBH"
        Me.ToolTip1.SetToolTip(Me.btnDelBH, resources.GetString("btnDelBH.ToolTip"))
        Me.btnDelBH.UseVisualStyleBackColor = True
        '
        'btnNewBH
        '
        resources.ApplyResources(Me.btnNewBH, "btnNewBH")
        Me.btnNewBH.FlatAppearance.BorderSize = 0
        Me.btnNewBH.Image = AssetCatalog.ImageResources.Add
        Me.btnNewBH.Name = "btnNewBH"
        Me.ToolTip1.SetToolTip(Me.btnNewBH, resources.GetString("btnNewBH.ToolTip"))
        Me.btnNewBH.UseVisualStyleBackColor = True
        '
        'btnLayerDown
        '
        resources.ApplyResources(Me.btnLayerDown, "btnLayerDown")
        Me.btnLayerDown.FlatAppearance.BorderSize = 0
        Me.btnLayerDown.Name = "btnLayerDown"
        Me.ToolTip1.SetToolTip(Me.btnLayerDown, resources.GetString("btnLayerDown.ToolTip"))
        Me.btnLayerDown.UseVisualStyleBackColor = True
        '
        'btnLayerUp
        '
        resources.ApplyResources(Me.btnLayerUp, "btnLayerUp")
        Me.btnLayerUp.FlatAppearance.BorderSize = 0
        Me.btnLayerUp.Name = "btnLayerUp"
        Me.ToolTip1.SetToolTip(Me.btnLayerUp, resources.GetString("btnLayerUp.ToolTip"))
        Me.btnLayerUp.UseVisualStyleBackColor = True
        '
        'btnDelLayer
        '
        resources.ApplyResources(Me.btnDelLayer, "btnDelLayer")
        Me.btnDelLayer.FlatAppearance.BorderSize = 0
        Me.btnDelLayer.Image = AssetCatalog.ImageResources.Trash5
        Me.btnDelLayer.Name = "btnDelLayer"
        Me.ToolTip1.SetToolTip(Me.btnDelLayer, resources.GetString("btnDelLayer.ToolTip"))
        Me.btnDelLayer.UseVisualStyleBackColor = True
        '
        'btnInsertLayer
        '
        resources.ApplyResources(Me.btnInsertLayer, "btnInsertLayer")
        Me.btnInsertLayer.FlatAppearance.BorderSize = 0
        Me.btnInsertLayer.Image = AssetCatalog.ImageResources.Add1
        Me.btnInsertLayer.Name = "btnInsertLayer"
        Me.ToolTip1.SetToolTip(Me.btnInsertLayer, resources.GetString("btnInsertLayer.ToolTip"))
        Me.btnInsertLayer.UseVisualStyleBackColor = True
        '
        'btnDelTest
        '
        resources.ApplyResources(Me.btnDelTest, "btnDelTest")
        Me.btnDelTest.FlatAppearance.BorderSize = 0
        Me.btnDelTest.Image = AssetCatalog.ImageResources.Trash5
        Me.btnDelTest.Name = "btnDelTest"
        Me.ToolTip1.SetToolTip(Me.btnDelTest, resources.GetString("btnDelTest.ToolTip"))
        Me.btnDelTest.UseVisualStyleBackColor = True
        '
        'btnInsertTest
        '
        resources.ApplyResources(Me.btnInsertTest, "btnInsertTest")
        Me.btnInsertTest.FlatAppearance.BorderSize = 0
        Me.btnInsertTest.Image = AssetCatalog.ImageResources.Add1
        Me.btnInsertTest.Name = "btnInsertTest"
        Me.ToolTip1.SetToolTip(Me.btnInsertTest, resources.GetString("btnInsertTest.ToolTip"))
        Me.btnInsertTest.UseVisualStyleBackColor = True
        '
        'btnLoadTests
        '
        resources.ApplyResources(Me.btnLoadTests, "btnLoadTests")
        Me.btnLoadTests.FlatAppearance.BorderSize = 0
        Me.btnLoadTests.Image = AssetCatalog.ImageResources.Folder
        Me.btnLoadTests.Name = "btnLoadTests"
        Me.ToolTip1.SetToolTip(Me.btnLoadTests, resources.GetString("btnLoadTests.ToolTip"))
        Me.btnLoadTests.UseVisualStyleBackColor = True
        '
        'btnCutTests
        '
        resources.ApplyResources(Me.btnCutTests, "btnCutTests")
        Me.btnCutTests.FlatAppearance.BorderSize = 0
        Me.btnCutTests.Image = AssetCatalog.ImageResources.Cut
        Me.btnCutTests.Name = "btnCutTests"
        Me.ToolTip1.SetToolTip(Me.btnCutTests, resources.GetString("btnCutTests.ToolTip"))
        Me.btnCutTests.UseVisualStyleBackColor = True
        '
        'btnCutLayers
        '
        resources.ApplyResources(Me.btnCutLayers, "btnCutLayers")
        Me.btnCutLayers.FlatAppearance.BorderSize = 0
        Me.btnCutLayers.Image = AssetCatalog.ImageResources.Cut
        Me.btnCutLayers.Name = "btnCutLayers"
        Me.ToolTip1.SetToolTip(Me.btnCutLayers, resources.GetString("btnCutLayers.ToolTip"))
        Me.btnCutLayers.UseVisualStyleBackColor = True
        '
        'btnLoadLayers
        '
        resources.ApplyResources(Me.btnLoadLayers, "btnLoadLayers")
        Me.btnLoadLayers.FlatAppearance.BorderSize = 0
        Me.btnLoadLayers.Image = AssetCatalog.ImageResources.Folder
        Me.btnLoadLayers.Name = "btnLoadLayers"
        Me.ToolTip1.SetToolTip(Me.btnLoadLayers, resources.GetString("btnLoadLayers.ToolTip"))
        Me.btnLoadLayers.UseVisualStyleBackColor = True
        '
        'btnCutBoreholes
        '
        resources.ApplyResources(Me.btnCutBoreholes, "btnCutBoreholes")
        Me.btnCutBoreholes.FlatAppearance.BorderSize = 0
        Me.btnCutBoreholes.Image = AssetCatalog.ImageResources.Cut
        Me.btnCutBoreholes.Name = "btnCutBoreholes"
        Me.ToolTip1.SetToolTip(Me.btnCutBoreholes, resources.GetString("btnCutBoreholes.ToolTip"))
        Me.btnCutBoreholes.UseVisualStyleBackColor = True
        '
        'btnLoadBoreholes
        '
        resources.ApplyResources(Me.btnLoadBoreholes, "btnLoadBoreholes")
        Me.btnLoadBoreholes.FlatAppearance.BorderSize = 0
        Me.btnLoadBoreholes.Image = AssetCatalog.ImageResources.Folder
        Me.btnLoadBoreholes.Name = "btnLoadBoreholes"
        Me.ToolTip1.SetToolTip(Me.btnLoadBoreholes, resources.GetString("btnLoadBoreholes.ToolTip"))
        Me.btnLoadBoreholes.UseVisualStyleBackColor = True
        '
        'dgBoreholes
        '
        Me.dgBoreholes.AllowAddNew = True
        Me.dgBoreholes.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.dgBoreholes.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.ColumnsUniform
        Me.dgBoreholes.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.dgBoreholes.AutoClipboard = True
        Me.dgBoreholes.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgBoreholes.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.ThinButtonBorder
        Me.dgBoreholes.CausesValidation = False
        resources.ApplyResources(Me.dgBoreholes, "dgBoreholes")
        Me.dgBoreholes.ExtendLastCol = True
        Me.dgBoreholes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgBoreholes.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.dgBoreholes.Name = "dgBoreholes"
        Me.dgBoreholes.Rows.Count = 1
        Me.dgBoreholes.Rows.DefaultSize = 17
        Me.dgBoreholes.Rows.MinSize = 20
        Me.dgBoreholes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgBoreholes.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.dgBoreholes.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.dgBoreholes.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.dgBoreholes.StyleInfo = resources.GetString("dgBoreholes.StyleInfo")
        Me.ToolTip1.SetToolTip(Me.dgBoreholes, resources.GetString("dgBoreholes.ToolTip"))
        Me.dgBoreholes.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'chSPT
        '
        resources.ApplyResources(Me.chSPT, "chSPT")
        Me.chSPT.BackColor = System.Drawing.Color.Transparent
        Me.chSPT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.chSPT.Interaction.Enabled = True
        Me.chSPT.Interaction.RotateData = C1.Win.C1Chart.RotateDataEnum.Both
        Me.chSPT.Interaction.ScaleData = C1.Win.C1Chart.ScaleDataEnum.Both
        Me.chSPT.Interaction.TranslationData = C1.Win.C1Chart.TranslationDataEnum.Both
        Me.chSPT.Interaction.ZoomData = C1.Win.C1Chart.ZoomDataEnum.Free
        Me.chSPT.Name = "chSPT"
        Me.chSPT.PropBag = resources.GetString("chSPT.PropBag")
        Me.chSPT.Tag = ""
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Name = "Label1"
        '
        'btnGroupManager
        '
        resources.ApplyResources(Me.btnGroupManager, "btnGroupManager")
        Me.btnGroupManager.Image = AssetCatalog.ImageResources.Group
        Me.btnGroupManager.Name = "btnGroupManager"
        Me.btnGroupManager.TabStop = True
        Me.btnGroupManager.UseCompatibleTextRendering = True
        '
        'lblTotalDepth
        '
        resources.ApplyResources(Me.lblTotalDepth, "lblTotalDepth")
        Me.lblTotalDepth.ForeColor = System.Drawing.Color.Teal
        Me.lblTotalDepth.Name = "lblTotalDepth"
        '
        'lblBH
        '
        resources.ApplyResources(Me.lblBH, "lblBH")
        Me.lblBH.ForeColor = System.Drawing.Color.Teal
        Me.lblBH.Name = "lblBH"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Silver
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Name = "Label3"
        '
        'lnkGetElevations
        '
        resources.ApplyResources(Me.lnkGetElevations, "lnkGetElevations")
        Me.lnkGetElevations.Image = AssetCatalog.ImageResources.Portal
        Me.lnkGetElevations.Name = "lnkGetElevations"
        Me.lnkGetElevations.TabStop = True
        Me.lnkGetElevations.UseCompatibleTextRendering = True
        '
        'txt_dx
        '
        resources.ApplyResources(Me.txt_dx, "txt_dx")
        Me.txt_dx.Name = "txt_dx"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txt_dy
        '
        resources.ApplyResources(Me.txt_dy, "txt_dy")
        Me.txt_dy.Name = "txt_dy"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txt_dZ
        '
        resources.ApplyResources(Me.txt_dZ, "txt_dZ")
        Me.txt_dZ.Name = "txt_dZ"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label6.Name = "Label6"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lnkTransform)
        Me.TabPage1.Controls.Add(Me.txt_dZ)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txt_dy)
        Me.TabPage1.Controls.Add(Me.txt_dx)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lnkTransform
        '
        resources.ApplyResources(Me.lnkTransform, "lnkTransform")
        Me.lnkTransform.Image = AssetCatalog.ImageResources.Portal1
        Me.lnkTransform.Name = "lnkTransform"
        Me.lnkTransform.TabStop = True
        Me.lnkTransform.UseCompatibleTextRendering = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lnkScale)
        Me.TabPage2.Controls.Add(Me.txt_Gamma)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.txt_Beta)
        Me.TabPage2.Controls.Add(Me.txt_Alpha)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label10)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lnkScale
        '
        resources.ApplyResources(Me.lnkScale, "lnkScale")
        Me.lnkScale.Image = AssetCatalog.ImageResources.Portal1
        Me.lnkScale.Name = "lnkScale"
        Me.lnkScale.TabStop = True
        Me.lnkScale.UseCompatibleTextRendering = True
        '
        'txt_Gamma
        '
        resources.ApplyResources(Me.txt_Gamma, "txt_Gamma")
        Me.txt_Gamma.Name = "txt_Gamma"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txt_Beta
        '
        resources.ApplyResources(Me.txt_Beta, "txt_Beta")
        Me.txt_Beta.Name = "txt_Beta"
        '
        'txt_Alpha
        '
        resources.ApplyResources(Me.txt_Alpha, "txt_Alpha")
        Me.txt_Alpha.Name = "txt_Alpha"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label10.Name = "Label10"
        '
        'frmBoreholes
        '
        Me.AcceptButton = Me.btnShow
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.GhostWhite
        Me.Controls.Add(Me.lblBH)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.lnkGetElevations)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCutLayers)
        Me.Controls.Add(Me.btnLoadLayers)
        Me.Controls.Add(Me.btnCutTests)
        Me.Controls.Add(Me.btnLoadTests)
        Me.Controls.Add(Me.btnDelTest)
        Me.Controls.Add(Me.btnInsertTest)
        Me.Controls.Add(Me.btnLayerDown)
        Me.Controls.Add(Me.btnLayerUp)
        Me.Controls.Add(Me.btnDelLayer)
        Me.Controls.Add(Me.btnInsertLayer)
        Me.Controls.Add(Me.lblTotalDepth)
        Me.Controls.Add(Me.btnGroupManager)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgSoilLayers)
        Me.Controls.Add(Me.dgBoreholes)
        Me.Controls.Add(Me.dgSPT)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblSoilLayers)
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.lblFieldTests)
        Me.Controls.Add(Me.chSPT)
        Me.Controls.Add(Me.btnCutBoreholes)
        Me.Controls.Add(Me.btnLoadBoreholes)
        Me.Controls.Add(Me.btnDelBH)
        Me.Controls.Add(Me.btnNewBH)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBoreholes"
        CType(Me.dgSPT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgSoilLayers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgBoreholes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chSPT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
