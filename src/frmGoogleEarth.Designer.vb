<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGoogleEarth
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbZoneNumber = New System.Windows.Forms.ComboBox
        Me.cmbZoneLetter = New System.Windows.Forms.ComboBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnRunGE = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkOpenFolder = New System.Windows.Forms.CheckBox
        Me.trTransparency = New System.Windows.Forms.TrackBar
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtCam_Tilt = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtCam_Alt = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.HelpLink = New System.Windows.Forms.LinkLabel
        Me.GroupBox1.SuspendLayout()
        CType(Me.trTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(6, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(352, 33)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Google Earth will open and display the points and profiles as place marks. "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Local Zone:"
        '
        'cmbZoneNumber
        '
        Me.cmbZoneNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZoneNumber.FormattingEnabled = True
        Me.cmbZoneNumber.Location = New System.Drawing.Point(75, 21)
        Me.cmbZoneNumber.Name = "cmbZoneNumber"
        Me.cmbZoneNumber.Size = New System.Drawing.Size(61, 21)
        Me.cmbZoneNumber.TabIndex = 2
        '
        'cmbZoneLetter
        '
        Me.cmbZoneLetter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZoneLetter.FormattingEnabled = True
        Me.cmbZoneLetter.Location = New System.Drawing.Point(75, 48)
        Me.cmbZoneLetter.Name = "cmbZoneLetter"
        Me.cmbZoneLetter.Size = New System.Drawing.Size(61, 21)
        Me.cmbZoneLetter.TabIndex = 3
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnClose.Image = Global.VisLog.My.Resources.Resources._17_tick_v3_blk
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnClose.Location = New System.Drawing.Point(280, 247)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 28)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "Cancel"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnRunGE
        '
        Me.btnRunGE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRunGE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnRunGE.Image = Global.VisLog.My.Resources.Resources._9_loop_4_blk
        Me.btnRunGE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRunGE.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRunGE.Location = New System.Drawing.Point(202, 247)
        Me.btnRunGE.Name = "btnRunGE"
        Me.btnRunGE.Size = New System.Drawing.Size(72, 28)
        Me.btnRunGE.TabIndex = 9
        Me.btnRunGE.Text = "Run"
        Me.btnRunGE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRunGE.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkOpenFolder)
        Me.GroupBox1.Controls.Add(Me.trTransparency)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtCam_Tilt)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtCam_Alt)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 130)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(342, 109)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Camera"
        '
        'chkOpenFolder
        '
        Me.chkOpenFolder.AutoSize = True
        Me.chkOpenFolder.Checked = True
        Me.chkOpenFolder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOpenFolder.Location = New System.Drawing.Point(10, 86)
        Me.chkOpenFolder.Name = "chkOpenFolder"
        Me.chkOpenFolder.Size = New System.Drawing.Size(261, 17)
        Me.chkOpenFolder.TabIndex = 15
        Me.chkOpenFolder.Text = "Open Save Folder (replace any existing points files)"
        Me.chkOpenFolder.UseVisualStyleBackColor = True
        '
        'trTransparency
        '
        Me.trTransparency.LargeChange = 10
        Me.trTransparency.Location = New System.Drawing.Point(99, 50)
        Me.trTransparency.Maximum = 255
        Me.trTransparency.Name = "trTransparency"
        Me.trTransparency.Size = New System.Drawing.Size(237, 45)
        Me.trTransparency.SmallChange = 10
        Me.trTransparency.TabIndex = 14
        Me.trTransparency.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trTransparency.Value = 200
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Transparency:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(196, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Camera Tilt:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCam_Tilt
        '
        Me.txtCam_Tilt.Location = New System.Drawing.Point(278, 19)
        Me.txtCam_Tilt.Name = "txtCam_Tilt"
        Me.txtCam_Tilt.Size = New System.Drawing.Size(51, 20)
        Me.txtCam_Tilt.TabIndex = 12
        Me.txtCam_Tilt.Text = "45"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Camera Alt:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCam_Alt
        '
        Me.txtCam_Alt.Location = New System.Drawing.Point(88, 19)
        Me.txtCam_Alt.Name = "txtCam_Alt"
        Me.txtCam_Alt.Size = New System.Drawing.Size(51, 20)
        Me.txtCam_Alt.TabIndex = 10
        Me.txtCam_Alt.Text = "600"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.HelpLink)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cmbZoneLetter)
        Me.GroupBox2.Controls.Add(Me.cmbZoneNumber)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 41)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(342, 82)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Coordinate System:"
        '
        'HelpLink
        '
        Me.HelpLink.AutoSize = True
        Me.HelpLink.Location = New System.Drawing.Point(262, 56)
        Me.HelpLink.Name = "HelpLink"
        Me.HelpLink.Size = New System.Drawing.Size(67, 13)
        Me.HelpLink.TabIndex = 9
        Me.HelpLink.TabStop = True
        Me.HelpLink.Text = "What is this?"
        '
        'frmGoogleEarth
        '
        Me.AcceptButton = Me.btnRunGE
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(364, 284)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnRunGE)
        Me.Controls.Add(Me.Label1)
        Me.HelpButton = True
        Me.Location = New System.Drawing.Point(50, 50)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGoogleEarth"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Export Points to Google Earth"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.trTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbZoneNumber As System.Windows.Forms.ComboBox
    Friend WithEvents cmbZoneLetter As System.Windows.Forms.ComboBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnRunGE As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCam_Tilt As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCam_Alt As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents HelpLink As System.Windows.Forms.LinkLabel
    Friend WithEvents trTransparency As System.Windows.Forms.TrackBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkOpenFolder As System.Windows.Forms.CheckBox
End Class
