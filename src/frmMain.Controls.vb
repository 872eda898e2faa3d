' Declares the main form's menu items, toolbar buttons and separators, print document, group box
' with a label and combo box, and viewer control as WithEvents fields of this partial class.
' WithEvents lets any part of the class handle their events through Handles clauses.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Despite its menu-item-style name, this field is typed as a ToolStripSeparator, not a
    ''' ToolStripMenuItem.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportGraphics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportDXF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoomAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotateX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRotateZ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlbrMain As System.Windows.Forms.ToolStrip
    Friend WithEvents btnZoomExtent As System.Windows.Forms.ToolStripButton
    Friend WithEvents RotateXButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RotateZButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveGraphic As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveDXF As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLoadModel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnNewModel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveModel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHelp As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' A PrintDocument is a component rather than a visible control, but WithEvents still lets its
    ''' PrintPage and related events be handled here.
    ''' </summary>
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEditTestholes As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTopDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Declared WithEvents, so changes to the selected item can be handled through a Handles
    ''' clause.
    ''' </summary>
    Friend WithEvents cmbParam As System.Windows.Forms.ComboBox
    Friend WithEvents btnLights As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnGroupManager As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuTrial As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Unlike the other fields, which are Friend and visible only inside this assembly, the viewer
    ''' is Public, so code in other assemblies can reach it through the form.
    ''' </summary>
    Public WithEvents Viewer As VTPackage.ViewerControl
#End Region

    ''' <summary>
    ''' Declared outside the designer-generated region, yet still WithEvents, so its Click event can
    ''' be handled the same way as the menu items above.
    ''' </summary>
    Friend WithEvents mnuLicenseManager As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureMovieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
