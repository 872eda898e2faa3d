' Rebuilds the whole 3D scene in the viewer from the model extents and the scene settings in
' mySceneProps. DrawScene first clears the viewer and the form-level lists, then loads textures,
' builds the colour ramps, grid, surfaces, profiles, testholes, field tests and legends in a fixed
' order, and finally sets up the 3D view and applies visibility. DrawGridLines reads the shared
' extents sngXmin to sngZmax and draws three grid faces and a wireframe box around them.
' DrawLegends stacks up to two legends, one for each colour ramp that exists.
Imports Gallara_SmartSync
Imports VTPackage.VTPObject
Imports VTPackage.VTPObject.TieAxis
Imports VTPackage.Utilities.MathUtils
Imports VTPackage.Geometry.Utility
Imports VTPackage.Entities
Imports VTPackage.Widgets
Imports VTPackage.Viewer2D
Imports VTPackage.Geometry
Imports VTPackage.VTPObject.VTPFile
Imports VTPackage.Utilities
Imports VTPackage.Interfaces
Imports VTPackage.VTPObject.TieAxis.TieAxes
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports VTPackage.ViewerControl
Imports VTPackage.ViewerControl.viewMode
Imports VTPackage.ViewerControl.renderingMode

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "VTPview declarations"
    ''' <summary>
    ''' These are reset to Nothing at the start of each DrawScene, so they only ever hold surfaces
    ''' from the latest build.
    ''' </summary>
    Dim _waterSurface As PolygonsWithTexture
    Dim _bottomSurface As PolygonsWithTexture
    ''' <summary>
    ''' Holds the three grid face polygons that DrawGridLines adds; DrawScene empties it before each
    ''' rebuild, so faces from an earlier scene are not kept.
    ''' </summary>
    Dim _gridPolygons As New Collection
    ''' <summary>
    ''' When either ramp is Nothing, DrawLegends skips its legend. Without the parameter ramp, the
    ''' field test legend moves up into the first slot.
    ''' </summary>
    Dim _fieldTestRamp As ColorRamp
    Dim _parameterRamp As ColorRamp
    Dim _ignoreControlEvents As Boolean
#End Region

#Region "Grid Lines"

    Private Sub DrawGridLines(ByVal filled As Boolean)
        ' A model with no boreholes leaves the extents at their opposite extremes: no grid.
        If sngXmin > sngXmax Then Exit Sub
        ' A flat extent is widened by one unit because each loop step below is (max - min) / 20,
        ' and a zero step would never advance the loop.
        If sngXmin = sngXmax Then
            sngXmax = sngXmin + 1
        End If
        If sngYmin = sngYmax Then
            sngYmax = sngYmin + 1
        End If
        If sngZmin = sngZmax Then
            sngZmax = sngZmin + 1
        End If

        Try
            Dim i As Short
            Dim X, Y, Z As Single
            Dim DivNum As Integer
            DivNum = 20 'number scale divisions on axis
            'Play with these values to set the seize and thickness of the text
            Dim MyFont As New Font("Arial", 11, FontStyle.Bold, GraphicsUnit.Pixel)

            'creates a rectangular grid on the floor of the scene
            Dim Poly As New Polygon
            Dim aLine As Line

            'adds a polygon on the floor
            Poly.AddVertex(New Vector(sngXmin, sngYmin, sngZmin))
            Poly.AddVertex(New Vector(sngXmin, sngYmax, sngZmin))
            Poly.AddVertex(New Vector(sngXmax, sngYmax, sngZmin))
            Poly.AddVertex(New Vector(sngXmax, sngYmin, sngZmin))
            Poly.Color = mySceneProps.Gridlines_FaceColor

            Poly.Transparency = mySceneProps.GridlinesTrans
            Poly.Filled = filled
            Poly.Name = "Grid_Poly_ZMin"
            Viewer.Add(Poly)
            _gridPolygons.Add(Poly)

            'Draws the lines
            'Here you can adjust thickness and color. Also you could hide to improve performance for larger drawings

            'draws parrallel to X axsis
            i = -1
            ' The step is a twentieth of the span, so 21 lines are drawn. For X from 0 to 100 the
            ' step is 5 and i runs from 0 to 20. The extra 0.001 keeps the last line at 100
            ' despite Single rounding in the summed steps.
            For X = sngXmin To sngXmax + 0.001 Step (sngXmax - sngXmin) / DivNum
                i = i + 1
                aLine = New Line
                aLine.Name = "Grid_Line_" & i
                aLine.Vertex1 = New Vector(X, sngYmin, sngZmin)
                aLine.Vertex2 = New Vector(X, sngYmax, sngZmin)
                aLine.Color = mySceneProps.Gridlines_LinesColor
                ' Every fourth line is solid and the rest are dotted. Because i starts at -1, the
                ' first line (i = 0) is solid.
                aLine.Style = IIf(i Mod 4 = 0, Drawing2D.DashStyle.Solid, Drawing2D.DashStyle.Dot)
                aLine.Transparency = mySceneProps.GridlinesTrans
                Viewer.Add(aLine)
                ' With 21 lines, labels fall on i = 0, 4, 8, 12, 16 and 20, so for a span of 0 to
                ' 100 they read 0, 20, 40, 60, 80 and 100.
                If i Mod 4 = 0 Then 'Draw values
                    Dim txt As New TextEntity(MyFont, Color.Red, Math.Round(X, 1))
                    ' X labels sit just outside the Ymin edge, moved back in Y by a seventh of the
                    ' text size.
                    txt.Location = aLine.Vertex1 - New Vector(0, txt.Size / 7, 0)
                    txt.Transparency = mySceneProps.GridlinesTrans
                    Viewer.Add(txt)
                End If
            Next

            'draws parrallel to Y axsis
            i = -1
            For Y = sngYmin To sngYmax + 0.001 Step (sngYmax - sngYmin) / DivNum
                i = i + 1
                aLine = New Line
                aLine.Name = "Grid_Line_" & i
                aLine.Vertex1 = New Vector(sngXmin, Y, sngZmin)
                aLine.Vertex2 = New Vector(sngXmax, Y, sngZmin)
                aLine.Color = mySceneProps.Gridlines_LinesColor
                aLine.Style = IIf(i Mod 4 = 0, Drawing2D.DashStyle.Solid, Drawing2D.DashStyle.Dot)
                aLine.Transparency = mySceneProps.GridlinesTrans
                Viewer.Add(aLine)
                If i Mod 4 = 0 Then 'Draw values
                    Dim txt As New TextEntity(MyFont, Color.Green, Math.Round(Y, 1))
                    ' Y labels sit past the Xmax end of each line, moved out in X.
                    txt.Location = aLine.Vertex2 + New Vector(txt.Size / 7, 0, 0)
                    txt.Transparency = mySceneProps.GridlinesTrans
                    Viewer.Add(txt)
                End If
            Next

            'creates a rectangular grid on the side (X- side) of the scene

            'adds a polygon on the side
            Dim Poly1 As New Polygon
            ' The second face stands upright on the Ymax edge, spanning X and Z.
            Poly1.AddVertex(New Vector(sngXmin, sngYmax, sngZmin))
            Poly1.AddVertex(New Vector(sngXmin, sngYmax, sngZmax))
            Poly1.AddVertex(New Vector(sngXmax, sngYmax, sngZmax))
            Poly1.AddVertex(New Vector(sngXmax, sngYmax, sngZmin))
            Poly1.Color = mySceneProps.Gridlines_FaceColor
            Poly1.Transparency = mySceneProps.GridlinesTrans
            Poly1.Filled = filled
            Poly1.Name = "Grid_Poly_YMin"
            Viewer.Add(Poly1)
            _gridPolygons.Add(Poly1)

            i = -1
            ' These vertical lines carry no labels, because the same X values are already labelled
            ' on the floor.
            For X = sngXmin To sngXmax + 0.001 Step (sngXmax - sngXmin) / DivNum
                i = i + 1
                aLine = New Line
                aLine.Name = "Grid_Line_" & i
                aLine.Vertex1 = New Vector(X, sngYmax, sngZmin)
                aLine.Vertex2 = New Vector(X, sngYmax, sngZmax)
                aLine.Color = mySceneProps.Gridlines_LinesColor
                aLine.Style = IIf(i Mod 4 = 0, Drawing2D.DashStyle.Solid, Drawing2D.DashStyle.Dot)
                aLine.Transparency = mySceneProps.GridlinesTrans
                Viewer.Add(aLine)
            Next
            'draws parrallel to X axsis
            i = -1
            ' These are horizontal lines on the Ymax face, one per Z division, and every fourth
            ' one is labelled past its Xmax end.
            For Z = sngZmin To sngZmax + 0.001 Step (sngZmax - sngZmin) / DivNum
                i = i + 1
                aLine = New Line
                aLine.Name = "Grid_Line_" & i
                aLine.Vertex1 = New Vector(sngXmin, sngYmax, Z)
                aLine.Vertex2 = New Vector(sngXmax, sngYmax, Z)
                aLine.Color = mySceneProps.Gridlines_LinesColor
                aLine.Style = IIf(i Mod 4 = 0, Drawing2D.DashStyle.Solid, Drawing2D.DashStyle.Dot)
                aLine.Transparency = mySceneProps.GridlinesTrans
                Viewer.Add(aLine)
                If i Mod 4 = 0 Then 'Draw values
                    ' The label divides Z by the number in txtVerScale, so with a vertical scale
                    ' of 2 a line at Z = 50 reads 25.
                    Dim txt As New TextEntity(MyFont, Color.Blue, Math.Round(Z / Val(txtVerScale.Text), 1))
                    txt.Location = aLine.Vertex2 + New Vector(txt.Size / 10, 0, 0)
                    txt.Transparency = mySceneProps.GridlinesTrans
                    Viewer.Add(txt)
                End If
            Next


            'creates a rectangular grid on the side (X- & Y- side) of the scene

            'adds a polygon on the side
            Dim Poly2 As New Polygon
            ' The third face stands on the Xmin edge, spanning Y and Z, and its lines have no
            ' labels.
            Poly2.AddVertex(New Vector(sngXmin, sngYmin, sngZmin))
            Poly2.AddVertex(New Vector(sngXmin, sngYmin, sngZmax))
            Poly2.AddVertex(New Vector(sngXmin, sngYmax, sngZmax))
            Poly2.AddVertex(New Vector(sngXmin, sngYmax, sngZmin))
            Poly2.Color = mySceneProps.Gridlines_FaceColor
            Poly2.Transparency = mySceneProps.GridlinesTrans
            Poly2.Filled = filled
            Poly2.Name = "Grid_Poly_XMin"
            Viewer.Add(Poly2)
            _gridPolygons.Add(Poly2)


            i = -1
            For Y = sngYmin To sngYmax + 0.001 Step (sngYmax - sngYmin) / DivNum
                i = i + 1
                aLine = New Line
                aLine.Name = "Grid_Line_" & i
                aLine.Vertex1 = New Vector(sngXmin, Y, sngZmin)
                aLine.Vertex2 = New Vector(sngXmin, Y, sngZmax)
                aLine.Color = mySceneProps.Gridlines_LinesColor
                aLine.Style = IIf(i Mod 4 = 0, Drawing2D.DashStyle.Solid, Drawing2D.DashStyle.Dot)
                aLine.Transparency = mySceneProps.GridlinesTrans
                Viewer.Add(aLine)
            Next
            'draws parrallel to X axsis
            i = -1
            For Z = sngZmin To sngZmax + 0.001 Step (sngZmax - sngZmin) / DivNum
                i = i + 1
                aLine = New Line
                aLine.Name = "Grid_Line_" & i
                aLine.Vertex1 = New Vector(sngXmin, sngYmin, Z)
                aLine.Vertex2 = New Vector(sngXmin, sngYmax, Z)
                aLine.Color = mySceneProps.Gridlines_LinesColor
                aLine.Style = IIf(i Mod 4 = 0, Drawing2D.DashStyle.Solid, Drawing2D.DashStyle.Dot)
                aLine.Transparency = mySceneProps.GridlinesTrans
                Viewer.Add(aLine)
            Next
            'creates a framework for the scene
            Dim myLs As New Lines
            ' MarkLine splits the vertices into six runs: the floor rectangle, the top rectangle
            ' at Zmax, and the four vertical edges.
            myLs.AddVertex(New Vector(sngXmin, sngYmin, sngZmin))
            myLs.AddVertex(New Vector(sngXmin, sngYmax, sngZmin))
            myLs.AddVertex(New Vector(sngXmax, sngYmax, sngZmin))
            myLs.AddVertex(New Vector(sngXmax, sngYmin, sngZmin))
            myLs.AddVertex(New Vector(sngXmin, sngYmin, sngZmin))
            myLs.MarkLine()
            myLs.AddVertex(New Vector(sngXmin, sngYmin, sngZmax))
            myLs.AddVertex(New Vector(sngXmin, sngYmax, sngZmax))
            myLs.AddVertex(New Vector(sngXmax, sngYmax, sngZmax))
            myLs.AddVertex(New Vector(sngXmax, sngYmin, sngZmax))
            myLs.AddVertex(New Vector(sngXmin, sngYmin, sngZmax))
            myLs.MarkLine()
            myLs.AddVertex(New Vector(sngXmin, sngYmin, sngZmin))
            myLs.AddVertex(New Vector(sngXmin, sngYmin, sngZmax))
            myLs.MarkLine()
            myLs.AddVertex(New Vector(sngXmin, sngYmax, sngZmin))
            myLs.AddVertex(New Vector(sngXmin, sngYmax, sngZmax))
            myLs.MarkLine()
            myLs.AddVertex(New Vector(sngXmax, sngYmax, sngZmin))
            myLs.AddVertex(New Vector(sngXmax, sngYmax, sngZmax))
            myLs.MarkLine()
            myLs.AddVertex(New Vector(sngXmax, sngYmin, sngZmin))
            myLs.AddVertex(New Vector(sngXmax, sngYmin, sngZmax))
            myLs.MarkLine()

            myLs.Width = 1
            myLs.Color = Color.Green
            Viewer.Add(myLs)
            ' The frame is kept in _gridlineEntities so DrawScene can show or hide it through
            ' ShowGridlinesBoundingBox, apart from the grid faces.
            _gridlineEntities.Add(myLs)


        Catch ex As Exception
            ' Entities added before a failure stay in the viewer.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error drawing gridlines")
        End Try

    End Sub

#End Region

#Region "Legend"
    Private Sub DrawLegends()
        Dim LegendYpos As Single
        Try
            ' Legend positions are fractions of the viewer. Each legend is 0.23 wide and 0.3 tall,
            ' and the first one starts at 0.05.
            LegendYpos = 0.05
            'creates a floating legend
            'first delete previous legend
            If _parameterRamp IsNot Nothing Then
                ' The legend is cleared before the ramp is added, so repeated calls do not stack
                ' ramps in the same legend.
                _primaryLegend.Clear()
                _primaryLegend.Add(_parameterRamp)
                _primaryLegend.ExtentRatio = New RectangleF(0, 0.05, 0.23, 0.3)
                _primaryLegend.Name = "Legend_Ground_Surface"
                Viewer.Add(_primaryLegend)

                ' With both ramps present, the field test legend starts at 0.35, just below the
                ' first one. Without a parameter ramp it starts at 0.05.
                LegendYpos = LegendYpos + 0.3F
            End If
            If _fieldTestRamp IsNot Nothing Then
                _secondaryLegend.Clear()
                _secondaryLegend.Add(_fieldTestRamp)
                _secondaryLegend.ExtentRatio = New RectangleF(0, LegendYpos, 0.23, 0.3)
                Viewer.Add(_secondaryLegend)
            End If

            ' picLegend is emptied before DrawLegend fills it again, and Refresh then repaints the
            ' viewer with the new legends.
            picLegend.Image = Nothing
            DrawLegend()
            Viewer.Refresh()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error drawing legend")
        End Try
    End Sub
#End Region

    Public Sub DrawScene(Optional ByVal LoadingObjects As Boolean = False)
        'this procedure draws all the visual objects


        _bottomSurface = Nothing
        _waterSurface = Nothing
        _giIndexSurface = Nothing
        _groundSurface = Nothing
        _fieldTestEntities.Clear()
        _gridPolygons.Clear()
        _entities.Clear()
        _cylinderItems.Clear()
        UsedGroups.Clear()
        Me.Cursor = Cursors.WaitCursor

        'first cleanup
        Viewer.Clear()
        ' Textures are loaded after the viewer is cleared and before any textured surface is
        ' triangulated.
        LoadTextures()

        ' The default grouping is set only when the model is being reloaded, before anything is
        ' drawn into the groups.
        If _reloadingModel = True Then SetDefaultGrouping(Viewer)
        ' The ramps must exist before the field tests and legends are drawn, since DrawLegends
        ' reads them.
        CreateColorRamps()
        ' The grid is always drawn. The Gridlines setting, or loading, only decides whether its
        ' faces are filled.
        DrawGridLines(mySceneProps.Gridlines Or LoadingObjects)
        ApplyVisibility(_gridlineEntities, mySceneProps.ShowGridlinesBoundingBox)
        ApplyVisibility(_bottomGridEntities, mySceneProps.ShowGridlinesBottomAlways Or mySceneProps.Gridlines)
        ApplyVisibility(_groundSurface, mySceneProps.GroundSurfaceTrans)

        ' When LoadingObjects is True, every part is built whatever its own switch says.
        ' DrawTestholes runs in every case.
        If mySceneProps.BottomSurface Or LoadingObjects Then TriangulateBottoms()
        If mySceneProps.Profiles Or LoadingObjects Then
            ManageProfiles()
        End If
        DrawTestholes(LoadingObjects)
        If mySceneProps.WaterSurface Or LoadingObjects Then TriangulateWaterlevel()
        If mySceneProps.FieldTests Or LoadingObjects Then PlotAllFieldTests()
        If mySceneProps.GroundSurface Or LoadingObjects Then TriangulateGroundSurface_withTexture()
        If mySceneProps.GIindex Or LoadingObjects Then TriangulateGroundSurface_withContour()
        If mySceneProps.Legend Or LoadingObjects Then DrawLegends()
        LoadSceneProperties()


        ' The view is set up after all drawing, so ZoomExtents fits every entity just added.
        Viewer.SetRenderingMode(renderingMode.view3d)
        InitializeViewer()
        RefreshScene()
        Viewer.View = viewMode.view3d
        Viewer.ZoomExtents()
        tvBoreholes.ExpandAll()
        tvSections.ExpandAll()

        Me.Cursor = Cursors.Default

        ' Visibility settings are applied after the viewer has been initialised and refreshed, so
        ' they act on the finished scene.
        ApplyAllVisibility()

        ' This runs after ApplyAllVisibility, so it is the last setting applied to _entities; profiles
        ' turned off stay hidden.
        If mySceneProps.Profiles Then ApplyVisibility(_entities, mySceneProps.ProfilesTrans)

    End Sub
End Class
