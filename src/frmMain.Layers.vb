' Builds the 3D scene pieces for soil testholes. DrawLayer turns one layer into a cylinder plus a
' bottom disk. AddLayerFaces draws a profile face from a layer toward the next testhole and may
' add six side triangles through AddTrianglePolygon; ClampToBottomSurface and HorizontalDistance
' keep its outer points from dropping below the line joining the two holes' bottom points.
' RemoveMatchingLayers deletes a layer whose soil group has the same dominant colour as the layer
' below it, and prompts to edit soil classes it cannot find. All of them read the SoilTypes lookup
' and mySceneProps settings, add entities to Viewer and record them in _cylinderItems or
' _entities, and catch their own exceptions by showing a message box.
#Region " ==================================================     Imports     ================================================== "


Imports VisLog.mdlVisLog
Imports VisLog.frmMain

Imports NovoTools
Imports NovoTools.mdlIniFile
Imports NovoTools.frmInputBox
Imports NovoTools.mdlGeneral

Imports VTPackage
Imports VTPackage.Entities
Imports VTPackage.Geometry

Imports DelaunayTriangulator

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " -----------------------------------------------     Variable Declarations     ----------------------------------------------- "

#End Region

#Region " ==================================================     Subs/Functions     ================================================== "

#Region " -----------------------------------------------     Create Basic Components     ----------------------------------------------- "

    '---------- Draw Testholes
    Public Sub DrawLayer(ByVal Testhole_Index As Int16, ByVal Layer_Index As Int16)
        ' The soil class is the key into SoilTypes; an unlisted class falls back to the "Unknown"
        ' entry, and if that entry is also missing the lookup throws and the Catch below reports
        ' the class.
        Dim key As String = myTestholes(Testhole_Index).Layers(Layer_Index).SoilClass
        Dim layercolor As System.Drawing.Color
        Dim dsTextureID As Long
        Try

            'Check for soil type
            If SoilTypes.Contains(key) Then
                dsTextureID = SoilTypes.Item(key).Grouping.ViewerTextureID
                layercolor = SoilTypes.Item(key).Grouping.DominantColor
            Else
                dsTextureID = SoilTypes.Item("Unknown").Grouping.ViewerTextureID
                layercolor = SoilTypes.Item("Unknown").Grouping.DominantColor
            End If

            Dim cyl As New CylinderWithTexture
            With cyl
                .BaseCenter = myTestholes(Testhole_Index).Layers(Layer_Index).Bottom
                ' Both radii take the TestholeDiameter value, so the column has straight sides
                ' from Bottom to Top.
                .BaseRadius = mySceneProps.TestholeDiameter
                .TopCenter = myTestholes(Testhole_Index).Layers(Layer_Index).Top
                .TopRadius = mySceneProps.TestholeDiameter
                .Transparency = mySceneProps.TestholesTrans
                .ShowTexture = Not mySceneProps.UseDominantColors

                ' UseDominantColors chooses a flat filled colour; otherwise the group's viewer
                ' texture is shown. The edge colour below is the group colour in both modes.
                If mySceneProps.UseDominantColors Then
                    .Color = layercolor
                    .Filled = True
                Else
                    .SetTextureID(dsTextureID)
                End If
                .EdgeOn = True
                .EdgeAttribute.Color = layercolor

                .SetRenderingMode(ViewerControl.renderingMode.Solid)

                ' For example, testhole 2, layer 3 gives "Testhole: 2 _ Layer: 3".
                .Name = "Testhole: " & Testhole_Index & " _ Layer: " & Layer_Index
            End With

            Viewer.Add(cyl)
            _cylinderItems.Add(cyl)

            ' The disk closes the bottom of the column and faces +Z. Its outer radius is 95% of
            ' the cylinder's, so with a radius of 1.0 it reaches 0.95.
            Dim DiskBot As New DiskWithTexture
            With DiskBot
                .Normal = New Vector(0, 0, 1)
                .Center = cyl.BaseCenter
                .Outer = cyl.BaseRadius * 0.95
                .Inner = 0
                .Transparency = mySceneProps.TestholesTrans
                .ShowTexture = Not mySceneProps.UseDominantColors

                If mySceneProps.UseDominantColors Then
                    .Color = layercolor
                    .Filled = True
                Else
                    .SetTextureID(dsTextureID)
                End If
                .EdgeOn = True
                .EdgeAttribute.Color = layercolor

                .SetRenderingMode(ViewerControl.renderingMode.Solid)

                .Name = "TestholeBot: " & Testhole_Index & " _ Layer: " & Layer_Index
            End With

            Viewer.Add(DiskBot)
            _cylinderItems.Add(DiskBot)

        Catch ex As Exception
            MsgBox(ex.Message & " _ SoilClass: " & key, MsgBoxStyle.Exclamation, "DrawLayer_Error")
        End Try
    End Sub

    '---------- Draw Profiles
    Private Sub AddLayerFaces(ByRef MitLayer As Testhole, ByVal i As Integer, ByVal MitLayerAhead As Testhole)
        Try
            ' Stays False for the last layer (no next) and for layer 0 (no previous).
            Dim HasBotLayerNext, HasBotLayerPrevious As Boolean                         'true if the neighbouring layer is matched
            Dim ProfileAlpha As Single = 0.3                                            'lengh of profile between two testholes
            Dim addSideTriangles As Boolean = True
            Dim Poly As New PolygonWithTexture
            Dim TestholeRadiusC As Single = mySceneProps.TestholeDiameter * 0.9         'set TestholeRadiusC as (mySceneProps.TestholeDiameter * 0.9)

            'Check if neighbouring layers are matched
            If i < MitLayer.Layers.Length - 1 Then HasBotLayerNext = MitLayer.Layers(i + 1).IsMatched
            If i > 0 Then HasBotLayerPrevious = MitLayer.Layers(i - 1).IsMatched

            ' Vertices 0 and 1 are always the layer's bottom and top. The branches below then add
            ' the points that reach toward MitLayerAhead, and the side triangles use vertex 2 from
            ' those.
            With Poly
                .AddVertex(MitLayer.Layers(i).Bottom)                                   'add bottom of current layer as .Vertices(0) of polygon
                .AddVertex(MitLayer.Layers(i).Top)                                      'add top of current layer as .Vertices(1) of polygon
                Dim Last As Integer

                'Check if current layer is the lowest layer of the current testhole
                If i = MitLayer.Layers.Length - 1 Then

                    'Check if previous layer is matched
                    If HasBotLayerPrevious Then

                        'Check if last layer of next testhole is not matched
                        If Not MitLayerAhead.Layers(MitLayerAhead.Layers.Length - 1).IsMatched Then
                            ' addSideTriangles is set False in every branch that adds two or more
                            ' vertices here, so the side triangles are skipped for these shapes.
                            .AddVertex(MitLayer.Layers(i - 1).Middle_Bottom_Point)              'add middle bottom point of previous layer as .Vertices(2) of polygon
                            .AddVertex((MitLayer.BotPoint + MitLayerAhead.BotPoint) / 2)        'add average of botpoint of testholes as .Vertices(3)
                            addSideTriangles = False
                        Else
                            .AddVertex(MitLayerAhead.BotPoint)
                        End If
                    Else
                        If MitLayerAhead.Layers(MitLayerAhead.Layers.Length - 1).IsMatched Then
                            ' Walks upward from the current layer to the nearest matched layer,
                            ' and the face closes on that layer's bottom; if none is matched,
                            ' nothing is added and the face keeps two points.
                            For Last = i To 0 Step -1
                                If MitLayer.Layers(Last).IsMatched Then
                                    .AddVertex(MitLayer.Layers(Last).Bottom)                                    'add bottom of lowest matched layer as .Vertices(2) of polygon
                                    .AddVertex(MitLayerAhead.BotPoint)                                          'add botpoint of MitLayerAhead as .Vertices(3) of polygons
                                    addSideTriangles = False
                                    Exit For
                                End If
                            Next

                        Else
                            For Last = i To 0 Step -1
                                If MitLayer.Layers(Last).IsMatched Then
                                    .AddVertex(MitLayer.Layers(Last).Bottom)
                                    .AddVertex(MitLayer.Layers(Last).Middle_Bottom_Point)
                                    .AddVertex((MitLayer.BotPoint + MitLayerAhead.BotPoint) / 2)
                                    addSideTriangles = False
                                    Exit For
                                End If
                            Next

                        End If
                    End If
                End If

                'Create top right poly if current layer is the first layer of the current testhole
                If i = 0 Then
                    ' The first point lies at the layer's mid height, moved 30% (ProfileAlpha) of
                    ' the top-point difference toward the next hole. The second lies 40% up from
                    ' the bottom, moved 27%. Example: bottom z=10 and top z=20, tops 10 apart in
                    ' X: points at z=15, X+3 and z=14, X+2.7. Both are then clamped.
                    .AddVertex(ClampToBottomSurface(((.Vertices(0) + .Vertices(1)) * 0.5) + ProfileAlpha * (MitLayerAhead.TopPoint - MitLayer.TopPoint), MitLayer, MitLayerAhead))
                    .AddVertex(ClampToBottomSurface(.Vertices(0) * 0.6 + .Vertices(1) * 0.4 + ProfileAlpha * 0.9 * (MitLayerAhead.TopPoint - MitLayer.TopPoint), MitLayer, MitLayerAhead))
                End If

                'Create middle right poly if current layer is NOT the first layer of the current testhole and NOT the last layer of the current testhole
                If i > 0 And i < MitLayer.Layers.Length - 1 Then

                    .AddVertex(ClampToBottomSurface((.Vertices(0) + .Vertices(1)) * 0.5 + ProfileAlpha * (MitLayerAhead.TopPoint - MitLayer.TopPoint), MitLayer, MitLayerAhead))
                    .AddVertex(ClampToBottomSurface(.Vertices(0) * 0.6 + .Vertices(1) * 0.4 + ProfileAlpha * 0.9 * (MitLayerAhead.TopPoint - MitLayer.TopPoint), MitLayer, MitLayerAhead))

                End If

                ' The colour or texture is chosen only after all vertices are in place, because
                ' the texture coordinates are computed from the final vertex list.
                .ShowTexture = Not mySceneProps.UseDominantColors

                'Check if :Use Dominant colors
                If mySceneProps.UseDominantColors Then

                    If SoilTypes.Contains(MitLayer.Layers(i).SoilClass) Then
                        .Color = SoilTypes.Item(MitLayer.Layers(i).SoilClass).Grouping.DominantColor
                    Else
                        ' The flat-colour mode uses Orange for unknown classes, while texture mode
                        ' uses the "Unknown" group texture.
                        .Color = System.Drawing.Color.Orange
                    End If

                    .Filled = True
                    .BackFaceCulling = False

                Else

                    If SoilTypes.Contains(MitLayer.Layers(i).SoilClass) Then
                        .SetTextureID(SoilTypes.Item(MitLayer.Layers(i).SoilClass).Grouping.ViewerTextureID)
                    Else
                        .SetTextureID(SoilTypes.Item("Unknown").Grouping.ViewerTextureID)
                    End If

                    .TexCoords = GetTextureCoordinates(.Vertices, False, 1.0F)

                End If

                .EdgeOn = True
                ' The edge takes the polygon colour, which this method sets only in the
                ' dominant-colour branch.
                .EdgeAttribute.Color = .Color
                .Transparency = mySceneProps.ProfilesTrans

                'create cylinderdoors
                ' A face left with two points (no matched layer to end it on) gets no side triangles.
                If addSideTriangles AndAlso .Vertices.Length > 2 Then
                    Dim V1, V2 As New Vector

                    ' V1 and V2 sit on either side of the face centre along its normal, at 0.9 of
                    ' TestholeDiameter. Joining them to vertices 0, 1 and 2 gives three triangles
                    ' per side, which close the face's ends into a solid wedge.
                    V1 = .GetCenter() + New Vector(.Normal.X * TestholeRadiusC, .Normal.Y * TestholeRadiusC, .Normal.Z * TestholeRadiusC)
                    V2 = .GetCenter() - New Vector(.Normal.X * TestholeRadiusC, .Normal.Y * TestholeRadiusC, .Normal.Z * TestholeRadiusC)

                    Dim cp As New PolygonWithTexture
                    cp.AddVertex(.Vertices(0))
                    cp.AddVertex(.Vertices(1))
                    cp.AddVertex(V1)
                    AddTrianglePolygon(cp, Poly)

                    cp = New PolygonWithTexture
                    cp.AddVertex(.Vertices(1))
                    cp.AddVertex(.Vertices(2))
                    cp.AddVertex(V1)
                    AddTrianglePolygon(cp, Poly)

                    cp = New PolygonWithTexture
                    cp.AddVertex(.Vertices(0))
                    cp.AddVertex(.Vertices(2))
                    cp.AddVertex(V1)
                    AddTrianglePolygon(cp, Poly)

                    cp = New PolygonWithTexture
                    cp.AddVertex(.Vertices(0))
                    cp.AddVertex(.Vertices(1))
                    cp.AddVertex(V2)
                    AddTrianglePolygon(cp, Poly)

                    cp = New PolygonWithTexture
                    cp.AddVertex(.Vertices(1))
                    cp.AddVertex(.Vertices(2))
                    cp.AddVertex(V2)
                    AddTrianglePolygon(cp, Poly)

                    cp = New PolygonWithTexture
                    cp.AddVertex(.Vertices(0))
                    cp.AddVertex(.Vertices(2))
                    cp.AddVertex(V2)
                    AddTrianglePolygon(cp, Poly)
                End If
            End With
            Viewer.Add(Poly)
            _entities.Add(Poly)
        Catch ex As Exception
            ' Any failure skips adding Poly, though triangles already added stay in the viewer.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CreateAreaBetweenTwoTestholes_Error")
        End Try
    End Sub

    ''' <summary>
    ''' Copies name, colour and texture id from the source face and gives the triangle its own
    ''' texture coordinates. Transparency is fixed at 200 rather than taken from ProfilesTrans, and
    ''' back faces are drawn so both sides show.
    ''' </summary>
    Private Sub AddTrianglePolygon(ByVal triangle As PolygonWithTexture, ByVal source As PolygonWithTexture)
        With triangle
            .Name = source.Name
            .Color = source.Color
            .TexCoords = GetTextureCoordinates(.Vertices, False, 1.0F)
            .SetTextureID(source.GetTextureID)
            .ShowTexture = Not mySceneProps.UseDominantColors
            .BackFaceCulling = False
            .Filled = True
            .EdgeOn = True
            .EdgeAttribute.Color = (.Color)
            .Transparency = 200
        End With
        Viewer.Add(triangle)
        _entities.Add(triangle)
    End Sub

    'raise Z to the line between the bottom points of both testholes
    Private Function ClampToBottomSurface(ByVal vertex As Vector, ByVal holeA As Testhole, ByVal holeB As Testhole) As Vector
        Dim VertZ, lineZ As Single
        VertZ = vertex.Z
        lineZ = holeA.BotPoint.Z + (holeB.BotPoint.Z - holeA.BotPoint.Z) * HorizontalDistance(vertex, holeA.BotPoint) / HorizontalDistance(holeB.BotPoint, holeA.BotPoint)

        If VertZ < lineZ Then vertex.Z = lineZ
        Return vertex
    End Function

    'calculation of horizontal distance between two vectors
    Private Function HorizontalDistance(ByVal e1 As Vector, ByVal e2 As Vector) As Single
        ' Z is ignored; the Double from Math.Sqrt is narrowed to Single.
        Return Math.Sqrt((Math.Pow(e1.X - e2.X, 2)) + (Math.Pow(e1.Y - e2.Y, 2)))
    End Function


#End Region

#Region " -----------------------------------------------     Delaunay     ----------------------------------------------- "

    ''' <summary>
    ''' Each pass scans the adjacent layer pairs from index 0 down the array. Passes repeat only
    ''' when the user chooses to edit the soil classes.
    ''' </summary>
    Private Sub RemoveMatchingLayers(ByVal hole As Testhole)
        Dim ErrorCancel As Boolean
        Dim errorstringNoTexture As String

        'Delete layers that match the layer below, or show a popup for unknown soil classes
        While True
            ' Each pass, the rerun after the soil class dialog too, starts with no unknown classes.
            ErrorCancel = False
            errorstringNoTexture = ""
            Try
                ' The upper bound is fixed when the loop starts, so the check on the next line
                ' stops the loop once a deletion has shortened the array.
                For k As Integer = 0 To hole.Layers.Length - 2
                    If k > hole.Layers.Length - 2 Then Exit For

                    If SoilTypes.Contains(hole.Layers(k).SoilClass) And SoilTypes.Contains(hole.Layers(k + 1).SoilClass) Then
                        If SoilTypes.Item(hole.Layers(k).SoilClass).Grouping.DominantColor = SoilTypes.Item(hole.Layers(k + 1).SoilClass).Grouping.DominantColor Then
                            ' After a deletion the nested call rescans the shortened array from
                            ' the top, including its own prompt, and this pass then resumes. For
                            ' example, three same-coloured layers collapse to one.
                            hole.DeleteLayer(k)
                            RemoveMatchingLayers(hole)
                        End If
                    Else
                        ' A pair with any class missing from SoilTypes is never merged. Empty
                        ' class names flag the pair but add no name, so a testhole whose only
                        ' unknowns are empty gets no prompt. A name can appear twice if it sits in
                        ' two pairs.
                        ErrorCancel = True
                        If Not SoilTypes.Contains(hole.Layers(k).SoilClass) And Not hole.Layers(k).SoilClass = "" Then
                            errorstringNoTexture += hole.Layers(k).SoilClass & ","
                        End If
                        If Not SoilTypes.Contains(hole.Layers(k + 1).SoilClass) And Not hole.Layers(k + 1).SoilClass = "" Then
                            errorstringNoTexture += hole.Layers(k + 1).SoilClass & ","
                        End If
                    End If
                Next

                If ErrorCancel And errorstringNoTexture.Length > 0 Then
                    ' The list keeps its trailing comma in the message.
                    errorstringNoTexture = errorstringNoTexture.PadRight(2)
                    If MsgBox("Some soil classes does not exist in the system: " & errorstringNoTexture & "  Do you want to edit Soil Classes?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        ' After the grouping dialog closes, the scan reruns from the start against
                        ' the edited SoilTypes. Answering No, or having no names to report, ends
                        ' the loop.
                        frmGrouping.ShowDialog()
                        Continue While
                    End If
                End If

            Catch ex As Exception
                ' An exception ends the pass after the message, with any deletions already made
                ' kept.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CheckIfDelaunayPolygon_Error")
            End Try

            Exit While
        End While
    End Sub

#End Region

#End Region

End Class
