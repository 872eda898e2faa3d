<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNovoLAB
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNovoLAB))
        Me.txtDBname = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.optLocal = New System.Windows.Forms.RadioButton
        Me.optNet = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmbSMTP = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.btnTest = New System.Windows.Forms.Button
        Me.lnkAbout = New System.Windows.Forms.LinkLabel
        Me.btnSMTPload = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtDBname
        '
        resources.ApplyResources(Me.txtDBname, "txtDBname")
        Me.txtDBname.Name = "txtDBname"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Name = "Label2"
        '
        'txtServer
        '
        resources.ApplyResources(Me.txtServer, "txtServer")
        Me.txtServer.Name = "txtServer"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Name = "Label1"
        '
        'optLocal
        '
        resources.ApplyResources(Me.optLocal, "optLocal")
        Me.optLocal.Checked = True
        Me.optLocal.Name = "optLocal"
        Me.optLocal.TabStop = True
        Me.optLocal.UseVisualStyleBackColor = True
        '
        'optNet
        '
        resources.ApplyResources(Me.optNet, "optNet")
        Me.optNet.Name = "optNet"
        Me.optNet.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.cmbSMTP)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtDBname)
        Me.GroupBox1.Controls.Add(Me.btnTest)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtServer)
        Me.GroupBox1.Controls.Add(Me.optNet)
        Me.GroupBox1.Controls.Add(Me.optLocal)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'cmbSMTP
        '
        resources.ApplyResources(Me.cmbSMTP, "cmbSMTP")
        Me.cmbSMTP.DropDownHeight = 400
        Me.cmbSMTP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSMTP.FormattingEnabled = True
        Me.cmbSMTP.Name = "cmbSMTP"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label8.Name = "Label8"
        '
        'btnTest
        '
        resources.ApplyResources(Me.btnTest, "btnTest")
        Me.btnTest.Image = Global.AssetCatalog.ImageResources.Action_Copy16()
        Me.btnTest.Name = "btnTest"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'lnkAbout
        '
        resources.ApplyResources(Me.lnkAbout, "lnkAbout")
        Me.lnkAbout.LinkColor = System.Drawing.SystemColors.ActiveCaption
        Me.lnkAbout.Name = "lnkAbout"
        Me.lnkAbout.TabStop = True
        '
        'btnSMTPload
        '
        resources.ApplyResources(Me.btnSMTPload, "btnSMTPload")
        Me.btnSMTPload.ForeColor = System.Drawing.Color.Black
        Me.btnSMTPload.Image = Global.AssetCatalog.ImageResources.Action_Copy16()
        Me.btnSMTPload.Name = "btnSMTPload"
        Me.btnSMTPload.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Image = Global.AssetCatalog.ImageResources.Close_Red_16()
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmNovoLAB
        '
        Me.AcceptButton = Me.btnSMTPload
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSMTPload)
        Me.Controls.Add(Me.lnkAbout)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNovoLAB"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDBname As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optLocal As System.Windows.Forms.RadioButton
    Friend WithEvents optNet As System.Windows.Forms.RadioButton
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnSMTPload As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lnkAbout As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbSMTP As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
