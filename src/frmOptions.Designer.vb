<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkDominantColors = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkSHowBHname = New System.Windows.Forms.CheckBox()
        Me.lblGRDlines = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblGRDfaces = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkGRDbottom = New System.Windows.Forms.CheckBox()
        Me.chkGRDbox = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkZoomExtentDuringAutorotate = New System.Windows.Forms.CheckBox()
        Me.chkBHnames = New System.Windows.Forms.CheckBox()
        Me.lblBHtitleColor = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbBackground = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lstType = New System.Windows.Forms.ComboBox()
        Me.btnAddTexture = New System.Windows.Forms.Button()
        Me.picZoom = New System.Windows.Forms.PictureBox()
        Me.prgBar = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lvImages = New System.Windows.Forms.ListView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbLanguage = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgColor = New System.Windows.Forms.ColorDialog()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnGroup = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkDominantColors)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.chkSHowBHname)
        Me.TabPage2.Controls.Add(Me.lblGRDlines)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.lblGRDfaces)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.chkGRDbottom)
        Me.TabPage2.Controls.Add(Me.chkGRDbox)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.chkZoomExtentDuringAutorotate)
        Me.TabPage2.Controls.Add(Me.chkBHnames)
        Me.TabPage2.Controls.Add(Me.lblBHtitleColor)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.cmbBackground)
        Me.TabPage2.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chkDominantColors
        '
        resources.ApplyResources(Me.chkDominantColors, "chkDominantColors")
        Me.chkDominantColors.Name = "chkDominantColors"
        Me.chkDominantColors.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.CadetBlue
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Name = "Label13"
        '
        'chkSHowBHname
        '
        resources.ApplyResources(Me.chkSHowBHname, "chkSHowBHname")
        Me.chkSHowBHname.Name = "chkSHowBHname"
        Me.chkSHowBHname.UseVisualStyleBackColor = True
        '
        'lblGRDlines
        '
        Me.lblGRDlines.BackColor = System.Drawing.Color.Silver
        Me.lblGRDlines.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblGRDlines, "lblGRDlines")
        Me.lblGRDlines.Name = "lblGRDlines"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'lblGRDfaces
        '
        Me.lblGRDfaces.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblGRDfaces.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblGRDfaces, "lblGRDfaces")
        Me.lblGRDfaces.Name = "lblGRDfaces"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'chkGRDbottom
        '
        resources.ApplyResources(Me.chkGRDbottom, "chkGRDbottom")
        Me.chkGRDbottom.Name = "chkGRDbottom"
        Me.chkGRDbottom.UseVisualStyleBackColor = True
        '
        'chkGRDbox
        '
        resources.ApplyResources(Me.chkGRDbox, "chkGRDbox")
        Me.chkGRDbox.Name = "chkGRDbox"
        Me.chkGRDbox.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.CadetBlue
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.CadetBlue
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Name = "Label7"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.CadetBlue
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.CadetBlue
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Name = "Label6"
        '
        'chkZoomExtentDuringAutorotate
        '
        resources.ApplyResources(Me.chkZoomExtentDuringAutorotate, "chkZoomExtentDuringAutorotate")
        Me.chkZoomExtentDuringAutorotate.Name = "chkZoomExtentDuringAutorotate"
        Me.chkZoomExtentDuringAutorotate.UseVisualStyleBackColor = True
        '
        'chkBHnames
        '
        resources.ApplyResources(Me.chkBHnames, "chkBHnames")
        Me.chkBHnames.Name = "chkBHnames"
        Me.chkBHnames.UseVisualStyleBackColor = True
        '
        'lblBHtitleColor
        '
        Me.lblBHtitleColor.BackColor = System.Drawing.Color.Maroon
        Me.lblBHtitleColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblBHtitleColor, "lblBHtitleColor")
        Me.lblBHtitleColor.Name = "lblBHtitleColor"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cmbBackground
        '
        Me.cmbBackground.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBackground.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbBackground.FormattingEnabled = True
        Me.cmbBackground.Items.AddRange(New Object() {resources.GetString("cmbBackground.Items"), resources.GetString("cmbBackground.Items1")})
        resources.ApplyResources(Me.cmbBackground, "cmbBackground")
        Me.cmbBackground.Name = "cmbBackground"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lstType)
        Me.TabPage1.Controls.Add(Me.btnAddTexture)
        Me.TabPage1.Controls.Add(Me.picZoom)
        Me.TabPage1.Controls.Add(Me.prgBar)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.lvImages)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lstType
        '
        Me.lstType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lstType.FormattingEnabled = True
        Me.lstType.Items.AddRange(New Object() {resources.GetString("lstType.Items"), resources.GetString("lstType.Items1"), resources.GetString("lstType.Items2"), resources.GetString("lstType.Items3"), resources.GetString("lstType.Items4"), resources.GetString("lstType.Items5"), resources.GetString("lstType.Items6"), resources.GetString("lstType.Items7"), resources.GetString("lstType.Items8")})
        resources.ApplyResources(Me.lstType, "lstType")
        Me.lstType.Name = "lstType"
        '
        'btnAddTexture
        '
        resources.ApplyResources(Me.btnAddTexture, "btnAddTexture")
        Me.btnAddTexture.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAddTexture.Image = Global.AssetCatalog.ImageResources.Add
        Me.btnAddTexture.Name = "btnAddTexture"
        Me.btnAddTexture.UseVisualStyleBackColor = True
        '
        'picZoom
        '
        resources.ApplyResources(Me.picZoom, "picZoom")
        Me.picZoom.Name = "picZoom"
        Me.picZoom.TabStop = False
        '
        'prgBar
        '
        resources.ApplyResources(Me.prgBar, "prgBar")
        Me.prgBar.Name = "prgBar"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'lvImages
        '
        Me.lvImages.Activation = System.Windows.Forms.ItemActivation.OneClick
        resources.ApplyResources(Me.lvImages, "lvImages")
        Me.lvImages.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lvImages.HideSelection = False
        Me.lvImages.Name = "lvImages"
        Me.lvImages.UseCompatibleStateImageBehavior = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.cmbLanguage)
        Me.TabPage3.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.CadetBlue
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Name = "Label11"
        '
        'cmbLanguage
        '
        Me.cmbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLanguage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbLanguage.FormattingEnabled = True
        Me.cmbLanguage.Items.AddRange(New Object() {resources.GetString("cmbLanguage.Items"), resources.GetString("cmbLanguage.Items1")})
        resources.ApplyResources(Me.cmbLanguage, "cmbLanguage")
        Me.cmbLanguage.Name = "cmbLanguage"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label9.Name = "Label9"
        '
        'dlgOpen
        '
        Me.dlgOpen.FileName = "*.bmp"
        resources.ApplyResources(Me.dlgOpen, "dlgOpen")
        '
        'dlgColor
        '
        Me.dlgColor.FullOpen = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSave.Image = Global.AssetCatalog.ImageResources._New
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnClose.Image = Global.AssetCatalog.ImageResources.Escape
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnGroup
        '
        resources.ApplyResources(Me.btnGroup, "btnGroup")
        Me.btnGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnGroup.Image = Global.AssetCatalog.ImageResources.Text_columns
        Me.btnGroup.Name = "btnGroup"
        Me.btnGroup.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnGroup)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lvImages As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents prgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents picZoom As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnAddTexture As System.Windows.Forms.Button
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbBackground As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblBHtitleColor As System.Windows.Forms.Label
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    Friend WithEvents chkBHnames As System.Windows.Forms.CheckBox
    Friend WithEvents chkZoomExtentDuringAutorotate As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkGRDbottom As System.Windows.Forms.CheckBox
    Friend WithEvents chkGRDbox As System.Windows.Forms.CheckBox
    Friend WithEvents lblGRDfaces As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblGRDlines As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lstType As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkSHowBHname As System.Windows.Forms.CheckBox
    Friend WithEvents btnGroup As System.Windows.Forms.Button
    Friend WithEvents chkDominantColors As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
End Class
