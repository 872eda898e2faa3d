' Builds the 3D scene for a borehole view: top, bottom and water-level surfaces, rotation
' controls, viewer setup and a close prompt. Each Triangulate method passes one list of testhole
' points to GenerateTerrain. GenerateTerrain Delaunay-triangulates the points into a polygon
' entity, and may also add an iso-surface mesh with a colour ramp. The caller then sets
' transparency, texture and rendering mode before adding the entity to Viewer. Rotation uses one
' shared timer, tmrRotate, whose tick handler reads strActionMode to pick the axis that the toggle
' handlers chose.
Imports VTPackage
Imports VTPackage.Geometry
Imports DelaunayTriangulator
Imports VTPackage.Utilities
Imports VTPackage.Entities


Imports System.Data.SqlClient
Imports VTPackage.Entities.Entity
Imports System.Math
Imports VTPackage.VTPObject

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declared Variables"

    ''' <summary>
    ''' Set only by the toggle handlers; tmrRotate.Enabled follows whichever axis was toggled last.
    ''' </summary>
    Private _rotatingX As Boolean
    Private _rotatingY As Boolean

#End Region

#Region "Top Surface Generating"
    Public Sub TriangulateGroundSurface_withTexture()
        Try
            ' A triangle needs three points, so with fewer there is nothing to triangulate and no
            ' surface is added.
            If TopTestholes.Count < 3 Then Exit Sub

            ' _groundSurface has no declared type, so Transparency, SetTextureID and the other
            ' members bind at run time.
            _groundSurface = GenerateTerrain(TopTestholes, False, True, gui.StrSceneTitle(20))
            ' If the terrain has no vertices, the method leaves before any texture or viewer call
            ' touches it.
            If _groundSurface.Vertices() Is Nothing Then Exit Sub

            _groundSurface.Transparency = mdlVisLog.mySceneProps.GroundSurfaceTrans

            ' With no satellite image file, the default ground soil texture is used; otherwise the
            ' texture in slot 2 of myTexture.
            If strSatImageFile = "" Then
                _groundSurface.SetTextureID(mdlVisLog.SoilTypes(objName.DEFAULT_GRD).Grouping.ViewerTextureID)
            Else
                _groundSurface.SetTextureID(mdlVisLog.myTexture(2).ID)
            End If


            ' Texture coordinates come from the finished vertex list, so they must be set after
            ' GenerateTerrain and before the entity is shown.
            _groundSurface.TexCoords = GetTextureCoordinates(_groundSurface.Vertices(), True, 1) '--rev20073008
            _groundSurface.ShowTexture = True
            _groundSurface.SetRenderingMode(ViewerControl.renderingMode.TriangleWithEdges)

            Viewer.Add(_groundSurface)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub 'TriangulateGroundSurface

    Public Sub TriangulateBottoms()
        Try
            ' Same flow as the ground surface, using the bottom points, bottom transparency and
            ' the default bottom soil texture.
            If BotTestholes.Count < 3 Then Exit Sub

            _bottomSurface = GenerateTerrain(BotTestholes, False, True, gui.StrSceneTitle(21))
            If _bottomSurface.Vertices() Is Nothing Then Exit Sub

            _bottomSurface.Transparency = mdlVisLog.mySceneProps.BottomSurfaceTrans

            _bottomSurface.SetTextureID(mdlVisLog.SoilTypes(objName.DEFAULT_BOTTOM).Grouping.ViewerTextureID)

            _bottomSurface.TexCoords = GetTextureCoordinates(_bottomSurface.Vertices, True, 1) '--rev20073008
            _bottomSurface.ShowTexture = True
            _bottomSurface.SetRenderingMode(ViewerControl.renderingMode.TriangleWithEdges)

            Viewer.Add(_bottomSurface)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the triangulated surface and does not add it to Viewer. Each triangle adds its three
    ''' vertices and then calls MarkPolygon to close one polygon. Name is overwritten on every pass,
    ''' so the result ends up with the last index: four triangles named "Top" leave "Top3".
    ''' </summary>
    Public Function GenerateTerrain(ByVal v As List(Of Vector), Optional ByVal blnIsContour As Boolean = False, Optional ByVal blnHasTexture As Boolean = True, Optional ByVal ObjectsName As String = "def") As Entity
        Dim result As Entity
        Dim triangles As List(Of DelaunayTriangulator.Triangle) = mdlVisLog.TriangulatePoints(v)

        If blnIsContour Then
            Dim contour As New PolygonsWithContour
            For i As Integer = 0 To triangles.Count - 1
                ' Each vertex Tag is read with Val and CShort as a testhole index, and
                ' GetTestholeValue for that index gives the contour value. A Tag of "7" gives
                ' index 7; a Tag with no leading digits gives 0.
                contour.AddVertex(ConvertToVector(triangles(i).Vertex1), GetTestholeValue(CShort(Val(triangles(i).Vertex1.Tag))))
                contour.AddVertex(ConvertToVector(triangles(i).Vertex2), GetTestholeValue(CShort(Val(triangles(i).Vertex2.Tag))))
                contour.AddVertex(ConvertToVector(triangles(i).Vertex3), GetTestholeValue(CShort(Val(triangles(i).Vertex3.Tag))))
                contour.MarkPolygon()
                contour.Name = ObjectsName & CStr(i)
            Next
            result = contour
        Else
            ' Declared as Object so that AddVertex, MarkPolygon and Name bind late on either
            ' polygon type; the New Object() is always replaced in the If.
            Dim terrain As Object = New Object()
            If blnHasTexture Then
                terrain = New PolygonsWithTexture
            Else
                terrain = New Polygons
            End If

            For j As Integer = 0 To triangles.Count - 1
                terrain.AddVertex(ConvertToVector(triangles(j).Vertex1))
                terrain.AddVertex(ConvertToVector(triangles(j).Vertex2))
                terrain.AddVertex(ConvertToVector(triangles(j).Vertex3))
                terrain.MarkPolygon()
                terrain.Name = ObjectsName & CStr(j)
            Next
            result = terrain

            ' The iso-surface block runs in its own Try with an empty Catch, so any failure here
            ' still lets the triangulated terrain be returned.
            Try
                Dim mesh As New PolyfaceMeshWithContour
                Dim points(mdlVisLog.myTestholes.Length - 1) As Vector
                Dim values(mdlVisLog.myTestholes.Length - 1) As Single
                Dim ramp As New ColorRamp

                ' The ramp has 10 intervals over the range 0 to 10 and is added to Viewer before
                ' the mesh exists. It stays in the scene even when no mesh is produced.
                With ramp
                    .Intervals = 10
                    .Label.Font = Me.Font
                    .Label.Color = Color.White
                    .Caption.Font = Me.Font
                    .Caption.Text = "" & mdlVisLog.myProject.JobTitle
                    .Caption.Color = Color.White
                    .Footer.Color = Color.Yellow
                    .Footer.Font = New Font("", 30, FontStyle.Bold, GraphicsUnit.Pixel)
                    .Footer.Text &= ""
                    .SetMaxMinValue(10, 0)
                    Viewer.AddColorRamp(ramp)
                    .AutoUpdated = True
                End With

                ' Every testhole's TopPoint is used with a value of 1, whichever point list was
                ' passed in as v.
                For k As Short = 0 To CShort(mdlVisLog.myTestholes.Length - 1)
                    points(k) = mdlVisLog.myTestholes(k).TopPoint
                    values(k) = 1
                Next

                ramp.Update(Viewer)
                mesh = VTPackage.Algorithm.IsoSurface.CreatefromPoints(points, values, 1)
                ' The ramp and colour go on the mesh that the iso-surface returns.
                If Not mesh Is Nothing Then
                    mesh.SetColorRampID(ramp.ID)
                    mesh.Color = Color.Yellow
                    Viewer.Add(mesh)
                End If
            Catch ex As Exception
            End Try
        End If

        Return result
    End Function

    ''' <summary>
    ''' Narrows the triangulator's coordinates to Single for the viewer's Vector.
    ''' </summary>
    Private Function ConvertToVector(ByVal pt As DelaunayTriangulator.Point) As Vector
        Dim vec As New Vector(CSng(pt.X), CSng(pt.Y), CSng(pt.Z))
        Return vec
    End Function

    Public Sub TriangulateWaterlevel()
        Try
            ' Same flow as the ground surface, using the groundwater-level points, water
            ' transparency and the default water texture.
            If GWLTestholes.Count < 3 Then Exit Sub

            _waterSurface = GenerateTerrain(GWLTestholes, False, True, gui.StrSceneTitle(22))
            If _waterSurface.Vertices() Is Nothing Then Exit Sub

            _waterSurface.Transparency = mdlVisLog.mySceneProps.WaterSurfaceTrans

            _waterSurface.SetTextureID(mdlVisLog.SoilTypes(objName.DEFAULT_WATER).Grouping.ViewerTextureID)

            _waterSurface.TexCoords = GetTextureCoordinates(_waterSurface.Vertices, True, 1) '--rev20073008
            _waterSurface.ShowTexture = True
            _waterSurface.SetRenderingMode(ViewerControl.renderingMode.TriangleWithEdges)

            Viewer.Add(_waterSurface)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

#Region "Rotating the object"
    ''' <summary>
    ''' Runs on each tick of tmrRotate and turns the view by 1 around the axis that matches
    ''' strActionMode; the last two cases both rotate around Y.
    ''' </summary>
    Private Sub OnRotateTimerTick(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case strActionMode
            Case gui.StrMenuItem(616)
                Viewer.RotateAroundAxisX(1)
            Case gui.StrMenuItem(617)
                Viewer.RotateAroundAxisY(1)
            Case gui.StrMenuItem(618)
                Viewer.RotateAroundAxisY(1)
        End Select

        ' When the scene property is set, zooming to extents on every tick keeps the whole model
        ' in view while it turns.
        If mdlVisLog.mySceneProps.ZoomExtentWhenRotating = True Then
            Viewer.ZoomExtents()
        End If
    End Sub

    Private Sub OnRotateXToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRotateX.Click, RotateXButton.Click
        ' _rotatingX holds the X rotation state and flips on each click; _rotatingY does the
        ' same for Y.
        _rotatingX = Not (_rotatingX)

        ' The rotate axis is set on every click, whether rotation is being switched on or off.
        Viewer.SetViewRotateAxis(New Vector(1, 0, 0))

        ' Enabling or disabling the shared timer here also starts or stops rotation on any other
        ' axis.
        tmrRotate.Enabled = _rotatingX
        If _rotatingX Then
            RotateZButton.Checked = False
        Else
            RotateXButton.Checked = False
        End If
        ' strActionMode must match the string that OnRotateTimerTick compares against; clearing it
        ' to "" leaves the tick with no axis to match.
        strActionMode = IIf(_rotatingX, gui.StrMenuItem(616), "")
    End Sub

    ''' <summary>
    ''' Mirrors OnRotateXToggled for the Y axis, which the mnuRotateZ and RotateZButton controls
    ''' drive.
    ''' </summary>
    Private Sub OnRotateYToggled(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRotateZ.Click, RotateZButton.Click
        _rotatingY = Not (_rotatingY)

        Viewer.SetViewRotateAxis(New Vector(0, 1, 0))

        tmrRotate.Enabled = _rotatingY
        If _rotatingY Then
            RotateXButton.Checked = False
        Else
            RotateZButton.Checked = False
        End If
        strActionMode = IIf(_rotatingY, gui.StrMenuItem(618), "")
    End Sub
#End Region

#Region "Viewer Initializing"
    Private Sub InitializeViewer()
        Try
            Dim axis As New Widgets.Axis, newimage As New Widgets.VTPImage, picCompany As New Widgets.VTPImage

            With Viewer
                ' The right mouse button pans and the left rotates; Action None starts the viewer
                ' with no interactive tool.
                .Action = ViewerControl.actionType.None
                .UseDefinedAccelerator = True
                .Pan = ViewerControl.keyAndButton.RightButton
                .Rotate = ViewerControl.keyAndButton.LeftButton
                .BackColor = Color.FromName(mdlVisLog.mySceneProps.BackgroundColor)
                .SortingOrder = ViewerControl.order.DecendingZorder
                ' The foreground is the RGB inverse of the background, so black (0,0,0) gives
                ' white (255,255,255).
                .ForeColor = Color.FromArgb(255, 255 - .BackColor.R, 255 - .BackColor.G, 255 - .BackColor.B)

                ' All four background colours are set to BackColor, so the background has no
                ' gradient.
                .BackgroundBottomColor = .BackColor
                .BackgroundMiddleColor = .BackColor
                .BackgroundSolidColor = .BackColor
                .BackgroundTopColor = .BackColor

                .Camera.FovAngle = 30
                ' FieldViewAngle is copied from the camera so both hold the same 30 degrees.
                .FieldViewAngle = .Camera.FovAngle

                axis.ExtentRatio = New RectangleF(0, 0.9, 0.15, 0.15)
                axis.Type = Widgets.Axis.axisType.NorthArrow
                .Add(axis)
                ' The black logo is chosen only for a white background so that it stays visible;
                ' any other background gets the standard logo.
                If .BackColor = Color.White Then
                    newimage.SetImage(New Bitmap(Global.AssetCatalog.ImageResources.LogoBlack))
                Else
                    newimage.SetImage(New Bitmap(Global.AssetCatalog.ImageResources.Logo))
                End If
                newimage.Extent = New Rectangle(2, 2, 45, 45)
                .Add(newimage)

                .Shadow = ViewerControl.shadowType.SHADOW_NONE
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, gui.StrMenuItem(619))
        End Try
    End Sub
#End Region

#Region "Form Closing"
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' When blnForceExit is set, the form closes without asking.
        If blnForceExit = True Then Exit Sub
        ' Answering No cancels the close; Yes lets it go ahead.
        If MsgBox(gui.StrMenuItem(620), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            e.Cancel = True '--exit all
        End If
    End Sub
#End Region

End Class
