<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTrialHelp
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GuideLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ManualLink As System.Windows.Forms.LinkLabel
    Friend WithEvents HelpLink As System.Windows.Forms.LinkLabel
    Friend WithEvents DoNotShowAgain As System.Windows.Forms.CheckBox
    Friend WithEvents btnClose As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GuideLink = New System.Windows.Forms.LinkLabel()
        Me.ManualLink = New System.Windows.Forms.LinkLabel()
        Me.HelpLink = New System.Windows.Forms.LinkLabel()
        Me.DoNotShowAgain = New System.Windows.Forms.CheckBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(394, 46)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Ponuka nového softvéru pre terénny spôsob zberu a spracovania geologickej dokument" & _
    "ácie."
        '
        'GuideLink
        '
        Me.GuideLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GuideLink.Image = Global.VisLog.My.Resources.Resources.cvognym
        Me.GuideLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GuideLink.LinkArea = New System.Windows.Forms.LinkArea(6, 23)
        Me.GuideLink.LinkColor = System.Drawing.Color.Green
        Me.GuideLink.Location = New System.Drawing.Point(12, 56)
        Me.GuideLink.Name = "GuideLink"
        Me.GuideLink.Size = New System.Drawing.Size(339, 15)
        Me.GuideLink.TabIndex = 1
        Me.GuideLink.TabStop = True
        Me.GuideLink.Text = "Kliknite sem pre zobrazenie manuálu"
        Me.GuideLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GuideLink.UseCompatibleTextRendering = True
        '
        'ManualLink
        '
        Me.ManualLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ManualLink.Image = Global.VisLog.My.Resources.Resources.cvognym
        Me.ManualLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ManualLink.LinkArea = New System.Windows.Forms.LinkArea(6, 41)
        Me.ManualLink.LinkColor = System.Drawing.Color.Green
        Me.ManualLink.Location = New System.Drawing.Point(12, 85)
        Me.ManualLink.Name = "ManualLink"
        Me.ManualLink.Size = New System.Drawing.Size(339, 15)
        Me.ManualLink.TabIndex = 2
        Me.ManualLink.TabStop = True
        Me.ManualLink.Text = "Kliknite sem pre zobrazenie ISO procedúry"
        Me.ManualLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ManualLink.UseCompatibleTextRendering = True
        '
        'HelpLink
        '
        Me.HelpLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HelpLink.Image = Global.VisLog.My.Resources.Resources.cvognym
        Me.HelpLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.HelpLink.LinkArea = New System.Windows.Forms.LinkArea(6, 66)
        Me.HelpLink.LinkColor = System.Drawing.Color.Green
        Me.HelpLink.Location = New System.Drawing.Point(12, 114)
        Me.HelpLink.Name = "HelpLink"
        Me.HelpLink.Size = New System.Drawing.Size(339, 15)
        Me.HelpLink.TabIndex = 3
        Me.HelpLink.TabStop = True
        Me.HelpLink.Text = "Kliknite sem pre zobrazenie návodu programu"
        Me.HelpLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.HelpLink.UseCompatibleTextRendering = True
        '
        'DoNotShowAgain
        '
        Me.DoNotShowAgain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DoNotShowAgain.AutoSize = True
        Me.DoNotShowAgain.ForeColor = System.Drawing.Color.Black
        Me.DoNotShowAgain.Location = New System.Drawing.Point(7, 146)
        Me.DoNotShowAgain.Name = "DoNotShowAgain"
        Me.DoNotShowAgain.Size = New System.Drawing.Size(178, 17)
        Me.DoNotShowAgain.TabIndex = 4
        Me.DoNotShowAgain.Text = "Nezobrazovať pri spustení progrmu"
        Me.DoNotShowAgain.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnClose.Image = Global.VisLog.My.Resources.Resources.de
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnClose.Location = New System.Drawing.Point(310, 132)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 28)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Zavrieť"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmTrialHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(394, 166)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.DoNotShowAgain)
        Me.Controls.Add(Me.HelpLink)
        Me.Controls.Add(Me.ManualLink)
        Me.Controls.Add(Me.GuideLink)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTrialHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VisLog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
