Partial Class frmBoreholes
    Inherits System.Windows.Forms.Form

    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblSoilLayers As System.Windows.Forms.Label
    Friend WithEvents lblFieldTests As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnShow As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents dgSPT As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents chSPT As C1.Win.C1Chart.C1Chart
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnGroupManager As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTotalDepth As Label
    Friend WithEvents dgSoilLayers As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnDelBH As Button
    Friend WithEvents btnNewBH As Button
    Friend WithEvents btnLayerDown As Button
    Friend WithEvents btnLayerUp As Button
    Friend WithEvents btnDelLayer As Button
    Friend WithEvents btnInsertLayer As Button
    Friend WithEvents btnDelTest As Button
    Friend WithEvents btnInsertTest As Button
    Friend WithEvents btnLoadTests As Button
    Friend WithEvents btnCutTests As Button
    Friend WithEvents btnCutLayers As Button
    Friend WithEvents btnLoadLayers As Button
    Friend WithEvents btnCutBoreholes As Button
    Friend WithEvents btnLoadBoreholes As Button
    Friend WithEvents lblBH As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents dgBoreholes As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lnkGetElevations As LinkLabel
    Friend WithEvents txt_dZ As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_dx As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_dy As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lnkTransform As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkScale As System.Windows.Forms.LinkLabel
    Friend WithEvents txt_Alpha As System.Windows.Forms.TextBox
    Friend WithEvents txt_Beta As System.Windows.Forms.TextBox
    Friend WithEvents txt_Gamma As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label

    Private _components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso _components IsNot Nothing Then _components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
