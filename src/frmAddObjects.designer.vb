<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddObjects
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddObjects))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpObjects = New System.Windows.Forms.GroupBox()
        Me.btnDelObject = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lstAddObject = New System.Windows.Forms.ComboBox()
        Me.sampleV = New VTPackage.ViewerControl()
        Me.lblType = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnAddObject = New System.Windows.Forms.Button()
        Me.lstObjects = New System.Windows.Forms.ListBox()
        Me.dgProps = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.tmrAnim = New System.Windows.Forms.Timer(Me.components)
        Me.dlgColor = New System.Windows.Forms.ColorDialog()
        Me.grpObjects.SuspendLayout()
        CType(Me.dgProps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'grpObjects
        '
        Me.grpObjects.Controls.Add(Me.btnDelObject)
        Me.grpObjects.Controls.Add(Me.btnClose)
        Me.grpObjects.Controls.Add(Me.lstAddObject)
        Me.grpObjects.Controls.Add(Me.sampleV)
        Me.grpObjects.Controls.Add(Me.lblType)
        Me.grpObjects.Controls.Add(Me.Label2)
        Me.grpObjects.Controls.Add(Me.Label5)
        Me.grpObjects.Controls.Add(Me.Label1)
        Me.grpObjects.Controls.Add(Me.btnAddObject)
        Me.grpObjects.Controls.Add(Me.lstObjects)
        Me.grpObjects.Controls.Add(Me.dgProps)
        resources.ApplyResources(Me.grpObjects, "grpObjects")
        Me.grpObjects.Name = "grpObjects"
        Me.grpObjects.TabStop = False
        '
        'btnDelObject
        '
        resources.ApplyResources(Me.btnDelObject, "btnDelObject")
        Me.btnDelObject.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDelObject.Image = Global.AssetCatalog.ImageResources.Remove
        Me.btnDelObject.Name = "btnDelObject"
        Me.btnDelObject.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lstAddObject
        '
        Me.lstAddObject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstAddObject.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lstAddObject.FormattingEnabled = True
        Me.lstAddObject.Items.AddRange(New Object() {resources.GetString("lstAddObject.Items"), resources.GetString("lstAddObject.Items1"), resources.GetString("lstAddObject.Items2"), resources.GetString("lstAddObject.Items3"), resources.GetString("lstAddObject.Items4"), resources.GetString("lstAddObject.Items5"), resources.GetString("lstAddObject.Items6"), resources.GetString("lstAddObject.Items7"), resources.GetString("lstAddObject.Items8"), resources.GetString("lstAddObject.Items9")})
        resources.ApplyResources(Me.lstAddObject, "lstAddObject")
        Me.lstAddObject.Name = "lstAddObject"
        '
        'sampleV
        '
        Me.sampleV.Action = VTPackage.ViewerControl.actionType.NONE
        resources.ApplyResources(Me.sampleV, "sampleV")
        Me.sampleV.BackColor = System.Drawing.Color.LightCyan
        Me.sampleV.BackgroudMode = VTPackage.ViewerControl.backgroundType.PICTURE_GRADIENT_SOLID
        Me.sampleV.BackgroundBottomColor = System.Drawing.Color.LightCyan
        Me.sampleV.BackgroundMiddleColor = System.Drawing.Color.Snow
        Me.sampleV.BackgroundSolidColor = System.Drawing.Color.White
        Me.sampleV.BackgroundTopColor = System.Drawing.Color.LightBlue
        Me.sampleV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sampleV.FieldViewAngle = 30.0!
        Me.sampleV.FineZoom = VTPackage.ViewerControl.keyAndButton.SHIFT_RIGHT
        Me.sampleV.Name = "sampleV"
        Me.sampleV.Pan = VTPackage.ViewerControl.keyAndButton.KEY_CTRL
        Me.sampleV.PickedColor = System.Drawing.Color.Red
        Me.sampleV.Query2PDistance = VTPackage.ViewerControl.keyAndButton.KEY_ALT
        Me.sampleV.Query3PPlane = VTPackage.ViewerControl.keyAndButton.KEY_ALT_SHIFT
        Me.sampleV.QueryGeneral = VTPackage.ViewerControl.keyAndButton.SHIFT_MIDDLE
        Me.sampleV.ReSelectByPick = VTPackage.ViewerControl.keyAndButton.KEY_SHIFT
        Me.sampleV.ReSelectByWindow = VTPackage.ViewerControl.keyAndButton.KEY_R
        Me.sampleV.ReSelectVisibleByPick = VTPackage.ViewerControl.keyAndButton.KEY_SPACE
        Me.sampleV.ReSelectVisibleByWindow = VTPackage.ViewerControl.keyAndButton.SHIFT_ALT_MIDDLE
        Me.sampleV.ResetRotationCenter = VTPackage.ViewerControl.keyAndButton.KEY_NOTHING
        Me.sampleV.Rotate = VTPackage.ViewerControl.keyAndButton.KEY_R_BUTTON
        Me.sampleV.SelectByPick = VTPackage.ViewerControl.keyAndButton.KEY_F_BUTTON
        Me.sampleV.SelectByWindow = VTPackage.ViewerControl.keyAndButton.SHIFT_F_BUTTON
        Me.sampleV.SelectVisibleByPick = VTPackage.ViewerControl.keyAndButton.KEY_SHIFT_SPACE
        Me.sampleV.SelectVisibleByWindow = VTPackage.ViewerControl.keyAndButton.SHIFT_R_BUTTON
        Me.sampleV.SelectWidget2D = VTPackage.ViewerControl.keyAndButton.KEY_F
        Me.sampleV.Shadow = VTPackage.ViewerControl.shadowType.SHADOW_NONE
        Me.sampleV.Slices = 8
        Me.sampleV.SortingOrder = VTPackage.ViewerControl.order.Ascending
        Me.sampleV.Stacks = 4
        Me.sampleV.TransparencyAmountForShadow = 40
        Me.sampleV.UseDefinedAccelerator = True
        Me.sampleV.View = VTPackage.ViewerControl.viewMode.TOP
        Me.sampleV.ViewAltitude = 0.0!
        Me.sampleV.ViewAzimuth = 180.0!
        Me.sampleV.ViewMagnification = Single.PositiveInfinity
        Me.sampleV.Viewport = CType(resources.GetObject("sampleV.Viewport"), System.Drawing.RectangleF)
        Me.sampleV.ViewRotateAngle = 0.0!
        Me.sampleV.WindowZoom = VTPackage.ViewerControl.keyAndButton.KEY_ON_ONE_BUTTON
        Me.sampleV.ZFarOrtho = 2000.0!
        Me.sampleV.ZFarPerspective = 2000.0!
        Me.sampleV.ZNearOrtho = -2000.0!
        Me.sampleV.ZNearPerspective = 10.0!
        '
        'lblType
        '
        resources.ApplyResources(Me.lblType, "lblType")
        Me.lblType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblType.Name = "lblType"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.ScrollBar
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label5.Name = "Label5"
        '
        'btnAddObject
        '
        resources.ApplyResources(Me.btnAddObject, "btnAddObject")
        Me.btnAddObject.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnAddObject.Image = Global.AssetCatalog.ImageResources.Add
        Me.btnAddObject.Name = "btnAddObject"
        Me.btnAddObject.UseVisualStyleBackColor = True
        '
        'lstObjects
        '
        Me.lstObjects.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lstObjects.FormattingEnabled = True
        resources.ApplyResources(Me.lstObjects, "lstObjects")
        Me.lstObjects.Name = "lstObjects"
        '
        'dgProps
        '
        Me.dgProps.AllowUserToAddRows = False
        Me.dgProps.AllowUserToDeleteRows = False
        Me.dgProps.AllowUserToResizeRows = False
        Me.dgProps.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgProps.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgProps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgProps.ColumnHeadersVisible = False
        Me.dgProps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        resources.ApplyResources(Me.dgProps, "dgProps")
        Me.dgProps.Name = "dgProps"
        Me.dgProps.RowHeadersVisible = False
        Me.dgProps.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgProps.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Column1
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.AliceBlue
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle1
        Me.Column1.Frozen = True
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.Column2, "Column2")
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'dlgOpen
        '
        Me.dlgOpen.FileName = "OpenFileDialog1"
        '
        'tmrAnim
        '
        Me.tmrAnim.Enabled = True
        '
        'frmAddObjects
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.grpObjects)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddObjects"
        Me.grpObjects.ResumeLayout(False)
        Me.grpObjects.PerformLayout()
        CType(Me.dgProps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpObjects As System.Windows.Forms.GroupBox
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lstObjects As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnAddObject As System.Windows.Forms.Button
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents dgProps As System.Windows.Forms.DataGridView
    Friend WithEvents lstAddObject As System.Windows.Forms.ComboBox
    Private WithEvents sampleV As VTPackage.ViewerControl
    Friend WithEvents tmrAnim As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnDelObject As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
End Class
