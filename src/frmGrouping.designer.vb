<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrouping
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrouping))
        Me.cmbLibraries = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnDefault = New System.Windows.Forms.Button
        Me.btnNewLibrary = New System.Windows.Forms.Button
        Me.btnLoadLibrary = New System.Windows.Forms.Button
        Me.dgSoilTypes = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.dgGroups = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lnkSoilTypes = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lnkEditSoilClass = New System.Windows.Forms.LinkLabel
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.lnkEditGroups = New System.Windows.Forms.LinkLabel
        Me.lnkAddNewGroup = New System.Windows.Forms.LinkLabel
        CType(Me.dgSoilTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbLibraries
        '
        resources.ApplyResources(Me.cmbLibraries, "cmbLibraries")
        Me.cmbLibraries.FormattingEnabled = True
        Me.cmbLibraries.Name = "cmbLibraries"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label3.Name = "Label3"
        '
        'dlgOpen
        '
        Me.dlgOpen.FileName = "profile"
        '
        'dlgSave
        '
        Me.dlgSave.DefaultExt = "spgl"
        resources.ApplyResources(Me.dlgSave, "dlgSave")
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Image = Global.VisLog.My.Resources.Resources.Trash_Can_16x16
        Me.btnDelete.Name = "btnDelete"
        Me.ToolTip1.SetToolTip(Me.btnDelete, resources.GetString("btnDelete.ToolTip"))
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnDefault
        '
        resources.ApplyResources(Me.btnDefault, "btnDefault")
        Me.btnDefault.Image = Global.VisLog.My.Resources.Resources.Date_16x16
        Me.btnDefault.Name = "btnDefault"
        Me.ToolTip1.SetToolTip(Me.btnDefault, resources.GetString("btnDefault.ToolTip"))
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'btnNewLibrary
        '
        resources.ApplyResources(Me.btnNewLibrary, "btnNewLibrary")
        Me.btnNewLibrary.Image = Global.VisLog.My.Resources.Resources.Document_Add_16x16
        Me.btnNewLibrary.Name = "btnNewLibrary"
        Me.ToolTip1.SetToolTip(Me.btnNewLibrary, resources.GetString("btnNewLibrary.ToolTip"))
        Me.btnNewLibrary.UseVisualStyleBackColor = True
        '
        'btnLoadLibrary
        '
        resources.ApplyResources(Me.btnLoadLibrary, "btnLoadLibrary")
        Me.btnLoadLibrary.Name = "btnLoadLibrary"
        Me.ToolTip1.SetToolTip(Me.btnLoadLibrary, resources.GetString("btnLoadLibrary.ToolTip"))
        Me.btnLoadLibrary.UseVisualStyleBackColor = True
        '
        'dgSoilTypes
        '
        Me.dgSoilTypes.AllowAddNew = True
        Me.dgSoilTypes.AllowDelete = True
        Me.dgSoilTypes.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
        Me.dgSoilTypes.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.ColumnsUniform
        Me.dgSoilTypes.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.dgSoilTypes, "dgSoilTypes")
        Me.dgSoilTypes.AutoClipboard = True
        Me.dgSoilTypes.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgSoilTypes.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.dgSoilTypes.CausesValidation = False
        Me.dgSoilTypes.ExtendLastCol = True
        Me.dgSoilTypes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgSoilTypes.Name = "dgSoilTypes"
        Me.dgSoilTypes.Rows.Count = 5
        Me.dgSoilTypes.Rows.DefaultSize = 19
        Me.dgSoilTypes.Rows.MinSize = 20
        Me.dgSoilTypes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgSoilTypes.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.dgSoilTypes.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.dgSoilTypes.ShowCellLabels = True
        Me.dgSoilTypes.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.dgSoilTypes.StyleInfo = resources.GetString("dgSoilTypes.StyleInfo")
        Me.ToolTip1.SetToolTip(Me.dgSoilTypes, resources.GetString("dgSoilTypes.ToolTip"))
        Me.dgSoilTypes.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'dgGroups
        '
        Me.dgGroups.AllowAddNew = True
        Me.dgGroups.AllowDelete = True
        Me.dgGroups.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.ColumnsUniform
        Me.dgGroups.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.dgGroups, "dgGroups")
        Me.dgGroups.AutoClipboard = True
        Me.dgGroups.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgGroups.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.dgGroups.CausesValidation = False
        Me.dgGroups.ExtendLastCol = True
        Me.dgGroups.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgGroups.Name = "dgGroups"
        Me.dgGroups.Rows.Count = 5
        Me.dgGroups.Rows.DefaultSize = 17
        Me.dgGroups.Rows.MinSize = 20
        Me.dgGroups.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgGroups.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.dgGroups.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.dgGroups.ShowCellLabels = True
        Me.dgGroups.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.dgGroups.StyleInfo = resources.GetString("dgGroups.StyleInfo")
        Me.ToolTip1.SetToolTip(Me.dgGroups, resources.GetString("dgGroups.ToolTip"))
        Me.dgGroups.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.lnkAddNewGroup)
        Me.GroupBox1.Controls.Add(Me.lnkEditGroups)
        Me.GroupBox1.Controls.Add(Me.lnkSoilTypes)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.dgSoilTypes)
        Me.GroupBox1.Controls.Add(Me.dgGroups)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lnkSoilTypes
        '
        resources.ApplyResources(Me.lnkSoilTypes, "lnkSoilTypes")
        Me.lnkSoilTypes.Name = "lnkSoilTypes"
        Me.lnkSoilTypes.TabStop = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label2.Name = "Label2"
        '
        'lnkEditSoilClass
        '
        resources.ApplyResources(Me.lnkEditSoilClass, "lnkEditSoilClass")
        Me.lnkEditSoilClass.Name = "lnkEditSoilClass"
        Me.lnkEditSoilClass.TabStop = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label4.Name = "Label4"
        '
        'lnkEditGroups
        '
        resources.ApplyResources(Me.lnkEditGroups, "lnkEditGroups")
        Me.lnkEditGroups.Name = "lnkEditGroups"
        Me.lnkEditGroups.TabStop = True
        '
        'lnkAddNewGroup
        '
        resources.ApplyResources(Me.lnkAddNewGroup, "lnkAddNewGroup")
        Me.lnkAddNewGroup.Name = "lnkAddNewGroup"
        Me.lnkAddNewGroup.TabStop = True
        '
        'frmGrouping
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lnkEditSoilClass)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnNewLibrary)
        Me.Controls.Add(Me.btnLoadLibrary)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbLibraries)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGrouping"
        CType(Me.dgSoilTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbLibraries As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnLoadLibrary As System.Windows.Forms.Button
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnNewLibrary As System.Windows.Forms.Button
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lnkEditSoilClass As System.Windows.Forms.LinkLabel
    Friend WithEvents dgGroups As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents dgSoilTypes As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lnkSoilTypes As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEditGroups As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkAddNewGroup As System.Windows.Forms.LinkLabel
End Class
