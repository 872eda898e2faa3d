Option Strict Off
Option Explicit On
Imports VTPackage.Geometry
Imports VTPackage.Widgets


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private _components As System.ComponentModel.IContainer
    Private _cachedWaterSurface As Object = New Object()
    Private _dataLock As Object = New Object()
    Private _cylinderItems As New Collection
    Private _itemCollection2 As New Collection
    Private _fieldTestEntities As New Collection
    Private _entities As New Collection
    Private _topGridEntities As New Collection
    Private _gridlineEntities As New Collection
    Private _bottomGridEntities As New Collection
    Private _primaryLegend As New Legend
    Private _secondaryLegend As New Legend

    Public blnForceExit As Boolean = True
    Public strActionMode As String = "None"
    ''' <summary>
    ''' These lists start empty rather than Nothing, so points can be added without a null check.
    ''' </summary>
    Public TopTestholes As New List(Of Vector)
    Public BotTestholes As New List(Of Vector)
    Public GWLTestholes As New List(Of Vector)
    Public strSatImageFile As String = ""
    Public strModelFilename As String = ""


    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, not during finalization, and
            ' only if _components was ever set.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is still disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub


End Class
