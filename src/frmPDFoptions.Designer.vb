<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPDFoptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPDFoptions))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.grpColorBackground = New System.Windows.Forms.GroupBox()
        Me.rbBackgColorWhite = New System.Windows.Forms.RadioButton()
        Me.rbBackgColorBlack = New System.Windows.Forms.RadioButton()
        Me.rbBackgColorTrans = New System.Windows.Forms.RadioButton()
        Me.chkShowDetails = New System.Windows.Forms.CheckBox()
        Me.grpColorBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'grpColorBackground
        '
        Me.grpColorBackground.Controls.Add(Me.rbBackgColorWhite)
        Me.grpColorBackground.Controls.Add(Me.rbBackgColorBlack)
        Me.grpColorBackground.Controls.Add(Me.rbBackgColorTrans)
        resources.ApplyResources(Me.grpColorBackground, "grpColorBackground")
        Me.grpColorBackground.Name = "grpColorBackground"
        Me.grpColorBackground.TabStop = False
        '
        'rbBackgColorWhite
        '
        resources.ApplyResources(Me.rbBackgColorWhite, "rbBackgColorWhite")
        Me.rbBackgColorWhite.Checked = True
        Me.rbBackgColorWhite.Name = "rbBackgColorWhite"
        Me.rbBackgColorWhite.TabStop = True
        Me.rbBackgColorWhite.UseVisualStyleBackColor = True
        '
        'rbBackgColorBlack
        '
        resources.ApplyResources(Me.rbBackgColorBlack, "rbBackgColorBlack")
        Me.rbBackgColorBlack.Name = "rbBackgColorBlack"
        Me.rbBackgColorBlack.UseVisualStyleBackColor = True
        '
        'rbBackgColorTrans
        '
        resources.ApplyResources(Me.rbBackgColorTrans, "rbBackgColorTrans")
        Me.rbBackgColorTrans.Name = "rbBackgColorTrans"
        Me.rbBackgColorTrans.UseVisualStyleBackColor = True
        '
        'chkShowDetails
        '
        resources.ApplyResources(Me.chkShowDetails, "chkShowDetails")
        Me.chkShowDetails.Name = "chkShowDetails"
        Me.chkShowDetails.UseVisualStyleBackColor = True
        '
        'frmPDFoptions
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.chkShowDetails)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpColorBackground)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPDFoptions"
        Me.ShowInTaskbar = False
        Me.grpColorBackground.ResumeLayout(False)
        Me.grpColorBackground.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents grpColorBackground As System.Windows.Forms.GroupBox
    Private WithEvents rbBackgColorWhite As System.Windows.Forms.RadioButton
    Private WithEvents rbBackgColorBlack As System.Windows.Forms.RadioButton
    Private WithEvents rbBackgColorTrans As System.Windows.Forms.RadioButton
    Private WithEvents chkShowDetails As System.Windows.Forms.CheckBox
End Class
