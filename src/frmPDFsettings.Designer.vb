<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPDFsettings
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

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnAdvanced = New System.Windows.Forms.Button()
        Me.btnDelLegend = New System.Windows.Forms.Button()
        Me.btnLoadLegend = New System.Windows.Forms.Button()
        Me.picLEGEND = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFooter = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtHeader = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnBuild = New System.Windows.Forms.Button()
        Me.lblExport = New System.Windows.Forms.Label()
        Me.prgExport = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1.SuspendLayout()
        CType(Me.picLEGEND, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnAdvanced)
        Me.GroupBox1.Controls.Add(Me.btnDelLegend)
        Me.GroupBox1.Controls.Add(Me.btnLoadLegend)
        Me.GroupBox1.Controls.Add(Me.picLEGEND)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtFooter)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtHeader)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(361, 274)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'btnAdvanced
        '
        Me.btnAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdvanced.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnAdvanced.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAdvanced.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAdvanced.Location = New System.Drawing.Point(197, 234)
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.btnAdvanced.Size = New System.Drawing.Size(148, 28)
        Me.btnAdvanced.TabIndex = 30
        Me.btnAdvanced.Text = "Advanced options"
        Me.btnAdvanced.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAdvanced.UseVisualStyleBackColor = True
        '
        'btnDelLegend
        '
        Me.btnDelLegend.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDelLegend.Image = Global.AssetCatalog.ImageResources._8_remove
        Me.btnDelLegend.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelLegend.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDelLegend.Location = New System.Drawing.Point(133, 159)
        Me.btnDelLegend.Name = "btnDelLegend"
        Me.btnDelLegend.Size = New System.Drawing.Size(26, 24)
        Me.btnDelLegend.TabIndex = 13
        Me.btnDelLegend.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDelLegend.UseVisualStyleBackColor = True
        '
        'btnLoadLegend
        '
        Me.btnLoadLegend.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnLoadLegend.Image = Global.AssetCatalog.ImageResources._8_add
        Me.btnLoadLegend.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLoadLegend.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnLoadLegend.Location = New System.Drawing.Point(133, 129)
        Me.btnLoadLegend.Name = "btnLoadLegend"
        Me.btnLoadLegend.Size = New System.Drawing.Size(26, 24)
        Me.btnLoadLegend.TabIndex = 12
        Me.btnLoadLegend.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoadLegend.UseVisualStyleBackColor = True
        '
        'picLEGEND
        '
        Me.picLEGEND.Location = New System.Drawing.Point(9, 129)
        Me.picLEGEND.Name = "picLEGEND"
        Me.picLEGEND.Size = New System.Drawing.Size(119, 133)
        Me.picLEGEND.TabIndex = 11
        Me.picLEGEND.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 113)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "PDF 2 image width"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "PDF footer"
        '
        'txtFooter
        '
        Me.txtFooter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFooter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtFooter.Location = New System.Drawing.Point(6, 79)
        Me.txtFooter.Name = "txtFooter"
        Me.txtFooter.Size = New System.Drawing.Size(348, 20)
        Me.txtFooter.TabIndex = 9
        Me.txtFooter.Text = "not set"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "PDF header"
        '
        'txtHeader
        '
        Me.txtHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtHeader.Location = New System.Drawing.Point(6, 31)
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.Size = New System.Drawing.Size(348, 20)
        Me.txtHeader.TabIndex = 7
        Me.txtHeader.Text = "not set"
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnClose.Image = Global.AssetCatalog.ImageResources._21_close
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnClose.Location = New System.Drawing.Point(299, 307)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 28)
        Me.btnClose.TabIndex = 30
        Me.btnClose.Text = "Close"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnBuild
        '
        Me.btnBuild.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnBuild.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnBuild.Image = Global.AssetCatalog.ImageResources._2_Floppy
        Me.btnBuild.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuild.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnBuild.Location = New System.Drawing.Point(219, 307)
        Me.btnBuild.Name = "btnBuild"
        Me.btnBuild.Size = New System.Drawing.Size(72, 28)
        Me.btnBuild.TabIndex = 29
        Me.btnBuild.Text = "Build"
        Me.btnBuild.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuild.UseVisualStyleBackColor = True
        '
        'lblExport
        '
        Me.lblExport.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblExport.ForeColor = System.Drawing.Color.Maroon
        Me.lblExport.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblExport.Location = New System.Drawing.Point(7, 311)
        Me.lblExport.Name = "lblExport"
        Me.lblExport.Size = New System.Drawing.Size(203, 16)
        Me.lblExport.TabIndex = 32
        Me.lblExport.Text = "Export starting..."
        Me.lblExport.Visible = False
        '
        'prgExport
        '
        Me.prgExport.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.prgExport.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.prgExport.Location = New System.Drawing.Point(10, 287)
        Me.prgExport.Maximum = 4
        Me.prgExport.Name = "prgExport"
        Me.prgExport.Size = New System.Drawing.Size(361, 13)
        Me.prgExport.TabIndex = 31
        Me.prgExport.Visible = False
        '
        'frmPDFsettings
        '
        Me.AcceptButton = Me.btnBuild
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(382, 344)
        Me.Controls.Add(Me.lblExport)
        Me.Controls.Add(Me.prgExport)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnBuild)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPDFsettings"
        Me.Text = "MDDB element - Export image settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.picLEGEND, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFooter As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtHeader As System.Windows.Forms.TextBox
    Friend WithEvents picLEGEND As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnBuild As System.Windows.Forms.Button
    Friend WithEvents btnDelLegend As System.Windows.Forms.Button
    Friend WithEvents btnLoadLegend As System.Windows.Forms.Button
    Friend WithEvents btnAdvanced As System.Windows.Forms.Button
    Friend WithEvents lblExport As System.Windows.Forms.Label
    Friend WithEvents prgExport As System.Windows.Forms.ProgressBar
End Class
