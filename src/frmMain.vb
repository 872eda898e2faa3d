' Holds the form's drawing state: two surface fields, collections grouped by entity kind, two
' legends, testhole point lists and file-name strings. Construction runs the designer setup and
' then licensing. EnableButtons switches the export tools according to the licence. Dispose frees
' the designer components before the base form is disposed.
Option Strict Off
Option Explicit On
Imports VTPackage.Geometry
Imports VTPackage.Widgets


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private _components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Both surfaces start as plain placeholder objects, so they are never Nothing before being
    ''' replaced.
    ''' </summary>
    Private _giIndexSurface As Object = New Object()
    Private _groundSurface As Object = New Object()
    Private _cylinderItems As New Collection
    Private _testholeMarkers As New Collection
    Private _fieldTestEntities As New Collection
    Private _entities As New Collection
    Private _topGridEntities As New Collection
    Private _gridlineEntities As New Collection
    Private _bottomGridEntities As New Collection
    Private _primaryLegend As New Legend
    Private _secondaryLegend As New Legend

    Public blnForceExit As Boolean = True
    Public strActionMode As String = "None"
    Public TopTestholes As New List(Of Vector)
    Public BotTestholes As New List(Of Vector)
    Public GWLTestholes As New List(Of Vector)
    Public strSatImageFile As String = ""
    Public strModelFilename As String = ""


    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent, so the designer's controls already exist when licensing
        ' starts.
        InitializeLicensing()
    End Sub

    Private ReadOnly GenFont As Font = New Font("Arial", 9)

    Private ReadOnly Property strSoftwareName As String
        Get
            Return SoftwareName
        End Get
    End Property

    Private Function GetSaveDialog() As SaveFileDialog
        ' Each call returns a new, unconfigured dialog, so no filter or path carries over from an
        ' earlier save.
        Return New SaveFileDialog
    End Function

    ''' <summary>
    ''' Sets the tools from the licence state: a licence with limited features loses the exports.
    ''' </summary>
    Private Sub EnableButtons()
        ' The menu items and toolbar buttons share one flag, so each pair stays in step: when
        ' HasLimitedFeatures is True, all six tools are disabled.
        For Each tool As ToolStripItem In New ToolStripItem() {mnu3DPDF, btn3DPDF, mnuGoogleEarth, btnGoogleEarth, mnuExportMovie, btnRecord}
            tool.Enabled = Not HasLimitedFeatures
        Next
    End Sub

    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As Long, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function GlobalAddAtom Lib "kernel32" Alias "GlobalAddAtomA" (ByVal lpString As String) As Short
    Private Declare Function GlobalGetAtomName Lib "kernel32" Alias "GlobalGetAtomNameA" (ByVal nAtom As Short, ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Private Declare Function GlobalDeleteAtom Lib "kernel32" (ByVal nAtom As Short) As Short
    Private Declare Function SendMessageTimeout Lib "user32" Alias "SendMessageTimeoutA" (ByVal hWnd As Long, ByVal msg As Integer, ByVal wParam As Long, ByVal lParam As Long, ByVal fuFlags As Integer, ByVal uTimeout As Integer, ByRef lpdwResult As Long) As Long

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False, only the base disposal runs and the component container is
            ' left untouched.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Because this sits in Finally, the base form is still disposed even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub


End Class
