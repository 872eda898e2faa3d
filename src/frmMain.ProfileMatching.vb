' Pairs the soil layers of two testholes into 3D profile panels and adds them to the viewer, along
' with texture loading, zooming, vislog import, the ground surface and per-testhole parameter
' lookup. MatchTestholePair first clears every layer's IsMatched flag. It then tries each layer
' pair through TryMatchLayers at growing tolerances. Each accepted pair becomes a four-vertex
' polygon whose upper corners come from GetBoundaryPoint. Layers left unmatched are summed into
' the returned score and, unless only evaluating, get their own faces. The IsMatched flags are the
' shared state that ties these steps together, so their order matters.
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports VTPackage
Imports VTPackage.Utilities
Imports VTPackage.Geometry
Imports VTPackage.Entities
Imports C1.Win.C1FlexGrid
Imports VTPackage.DataExchange.DXFwriterNet
Imports VTPackage.VTPObject
Imports VTPackage.Input
Imports VTP = VTPackage

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Public flag that is cleared when importing a vislog file from the dialog throws.
    ''' </summary>
    Public blnShowSatImage As Boolean

    ''' <summary>
    ''' Returns True only when the pair is accepted, which also marks both layers matched and gives
    ''' them shared midpoints. Every rejection path leaves the default False, so callers can retry
    ''' the same pair with a larger tolerance.
    ''' </summary>
    Private Function TryMatchLayers(ByVal holeA As Testhole, ByVal holeB As Testhole, _
                                    ByVal layerA As Short, ByVal layerB As Short, _
                                    ByVal tolerance As Single) As Boolean
        On Error GoTo ErrorHandler
        Dim aboveDiffers As Boolean = True
        Dim elevationsMatch, notStacked, atEnds As Boolean
        Dim tol As Single = tolerance
        'Check if already matched ---------------------------------------------
        If holeA.Layers(layerA).IsMatched Or holeB.Layers(layerB).IsMatched Then
            ' Leaving here returns False, so once a layer is paired, every later tolerance pass
            ' for it is skipped.
            Exit Function
        End If
        '----------------------------------------------------------------------

        'Check soil class------------------------------------------------------
        Dim astr1, astr2 As String
        ' An empty soil class never matches. Classes missing from SoilTypes both map to an empty
        ' group title, so two unknown classes count as the same group.
        If holeA.Layers(layerA).SoilClass = "" Or holeB.Layers(layerB).SoilClass = "" Then
            Return False
        End If
        If SoilTypes.Contains(holeA.Layers(layerA).SoilClass) Then
            astr1 = SoilTypes(holeA.Layers(layerA).SoilClass).Grouping.Title
        Else
            astr1 = ""
        End If

        If SoilTypes.Contains(holeB.Layers(layerB).SoilClass) Then
            astr2 = SoilTypes(holeB.Layers(layerB).SoilClass).Grouping.Title
        Else
            astr2 = ""
        End If

        If astr1 <> astr2 Then
            Return False
        End If
        '----------------------------------------------------------------------

        'Check above
        If (layerB < holeB.Layers.Length - 1) Then
            Dim astr3 As String
            If SoilTypes.Contains(holeB.Layers(layerB + 1).SoilClass) Then
                astr3 = SoilTypes(holeB.Layers(layerB + 1).SoilClass).Grouping.Title
            Else
                astr3 = ""
            End If
            ' If holeB's next layer (index layerB + 1) is in the same group, the pair is rejected.
            ' For holeB's last layer there is no next layer, so the check passes.
            aboveDiffers = (astr2 <> astr3)
        End If
        '----------------------------------------------------------------------

        If aboveDiffers Then
            'Check elevations -----------------------------------------------------
            elevationsMatch = System.Math.Abs(holeA.Layers(layerA).Z1 - holeB.Layers(layerB).Z1) < tol And _
                System.Math.Abs(holeA.Layers(layerA).Z2 - holeB.Layers(layerB).Z2) < tol

            'Check if layers in this holes are stacked in the same elevation ------
            notStacked = Not (HasMatchedNeighbour(holeA, holeB, layerA, layerB))

            'Check if surfaces are at the bottom ----------------------------------
            atEnds = (layerA = holeA.Layers.Length - 1 And layerB = holeB.Layers.Length - 1) Or _
                (layerA = 0 And layerB = 0)

            'Assign match -----------------------------------------------------------
            If (elevationsMatch And notStacked) Or atEnds Then
                ' Accepted when both Z1 and both Z2 differ by less than tol and no higher-index
                ' layer in either hole is already matched. Two first layers, or two last layers,
                ' are accepted regardless. Example: with tol 0.5, Z1 values of 10.0 and 10.3 pass,
                ' since 0.3 < 0.5. Top and Bottom are each averaged across the holes, and both
                ' layers get the same midpoints.
                holeA.Layers(layerA).Middle_Bottom_Point = (holeA.Layers(layerA).Bottom + holeB.Layers(layerB).Bottom) / 2
                holeA.Layers(layerA).Middle_Top_Point = (holeA.Layers(layerA).Top + holeB.Layers(layerB).Top) / 2
                holeB.Layers(layerB).Middle_Bottom_Point = holeA.Layers(layerA).Middle_Bottom_Point
                holeB.Layers(layerB).Middle_Top_Point = holeA.Layers(layerA).Middle_Top_Point
                holeA.Layers(layerA).IsMatched = True
                holeB.Layers(layerB).IsMatched = True
                Return True
            Else
                Exit Function
            End If
        Else
            Exit Function
        End If

' Only reached on a runtime error, because every normal path exits above. It shows the message and
' returns False.
ErrorHandler: MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Function

    ''' <summary>
    ''' Gives the upper edge for a panel: the Bottom of the nearest matched layer with a lower
    ''' index, or the hole's TopPoint for layer 0 or when no such layer is matched.
    ''' </summary>
    Private Function GetBoundaryPoint(ByVal hole As Testhole, _
                                      ByVal layerIndex As Short) As Vector
        Dim i As Integer
        If layerIndex = 0 Then Return hole.TopPoint
        For i = layerIndex - 1 To 0 Step -1
            If hole.Layers(i).IsMatched Then Return hole.Layers(i).Bottom
        Next
        Return hole.TopPoint
    End Function

    ''' <summary>
    ''' Scans from layerIndex itself down to 0 and returns the first matched index. It also returns
    ''' 0 when none is matched, so a 0 result cannot tell layer 0 apart from no match.
    ''' </summary>
    Private Function FindMatchedLayerAbove(ByVal hole As Testhole, _
                                           ByVal layerIndex As Short) As Short
        Dim i As Integer
        For i = layerIndex To 0 Step -1
            If hole.Layers(i).IsMatched Then Return CShort(i)
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Returns True if any layer after layerB in holeB, or after layerA in holeA, is matched. If
    ''' none is, it falls through to the default False.
    ''' </summary>
    Private Function HasMatchedNeighbour(ByVal holeA As Testhole, _
                                         ByVal holeB As Testhole, _
                                         ByVal layerA As Short, _
                                         ByVal layerB As Short) As Boolean
        Dim p As Short
        For p = layerB + 1 To holeB.Layers.Length - 1
            If holeB.Layers(p).IsMatched Then Return True
        Next
        For p = layerA + 1 To holeA.Layers.Length - 1
            If holeA.Layers(p).IsMatched Then Return True
        Next
    End Function

    ''' <summary>
    ''' Returns the sum of Z1 − Z2 over every unmatched layer of both holes, which is 0 when all
    ''' layers pair up. With evaluateOnly set it only scores and adds nothing to the viewer.
    ''' </summary>
    Private Function MatchTestholePair(ByVal holeA As Testhole, _
                                       ByVal holeB As Testhole, _
                                       ByVal evaluateOnly As Boolean) As Single
        On Error GoTo ErrorHandler
        Dim idx, indexB, indexA As Integer
        Dim tolerance As Single
        Dim polygon As VTPackage.Entities.PolygonWithTexture
        Dim extraA, extraB As Integer
        ' Flags must be cleared first, because TryMatchLayers refuses any layer that is already
        ' marked.
        For idx = 0 To UBound(holeA.Layers)
            holeA.Layers(idx).IsMatched = False
        Next
        For idx = 0 To UBound(holeB.Layers)
            holeB.Layers(idx).IsMatched = False
        Next
        For indexA = 0 To UBound(holeA.Layers)
            For indexB = 0 To UBound(holeB.Layers)
                ' Tolerance grows in 0.25 steps up to 50 plus the holes' Z difference. For equal Z
                ' that is 0.5 to 50, which gives 199 attempts. If holeB.Z is more than 49.5 below
                ' holeA.Z, the loop never runs and that pair is never tried.
                For tolerance = 0.5 To 50 + holeB.Z - holeA.Z Step 0.25
                    If TryMatchLayers(holeA, holeB, CShort(indexA), CShort(indexB), tolerance) Then
                        If Not evaluateOnly Then
                            polygon = New VTPackage.Entities.PolygonWithTexture
                            With polygon
                                ' The vertices run from A's upper boundary, to A's bottom, to B's
                                ' bottom, to B's upper boundary. The current layer has just been
                                ' marked, but GetBoundaryPoint only looks at lower indices, so it
                                ' does not use it.
                                .AddVertex(GetBoundaryPoint(holeA, CShort(indexA)))
                                .AddVertex(holeA.Layers(indexA).Bottom)
                                .AddVertex(holeB.Layers(indexB).Bottom)
                                .AddVertex(GetBoundaryPoint(holeB, CShort(indexB)))

                                .ShowTexture = Not (mySceneProps.UseDominantColors)
                                .BackFaceCulling = False
                                If mySceneProps.UseDominantColors Then
                                    If SoilTypes.Contains(holeA.Layers(indexA).SoilClass) Then
                                        .Color = SoilTypes(holeA.Layers(indexA).SoilClass).Grouping.DominantColor
                                    Else
                                        ' Soil classes missing from SoilTypes fall back to the "*"
                                        ' entry for both colour and texture.
                                        .Color = SoilTypes("*").Grouping.DominantColor
                                    End If
                                    .Filled = True
                                Else
                                    If SoilTypes.Contains(holeA.Layers(indexA).SoilClass) Then
                                        .SetTextureID(CType(SoilTypes(holeA.Layers(indexA).SoilClass).Grouping.ViewerTextureID, UInteger))
                                    Else
                                        .SetTextureID(CType(SoilTypes("*").Grouping.ViewerTextureID, UInteger))
                                    End If
                                    .TexCoords = GetTextureCoordinates(.Vertices, False, 1)
                                End If

                                .EdgeOn = True
                                ' Set after the colour branch, so in texture mode the edge takes
                                ' whatever Color the polygon already had.
                                .EdgeAttribute.Color = .Color

                                .Transparency = mySceneProps.ProfilesTrans
                                ' The name joins soil class, both hole titles and both layer
                                ' indices, for example "SC_TH1_2_TH2_3".
                                .Name = holeA.Layers(indexA).SoilClass & "_" & holeA.Title & "_" & indexA.ToString & "_" & holeB.Title & "_" & indexB.ToString
                            End With
                            Viewer.Add(polygon)
                            _entities.Add(polygon)
                            ' This leaves only the tolerance loop. In evaluateOnly mode the loop
                            ' keeps running, but each later call returns False at once because the
                            ' layers are now marked.
                            Exit For
                        End If
                    End If
                Next
            Next
        Next
        For extraA = 0 To UBound(holeA.Layers)
            If Not holeA.Layers(extraA).IsMatched Then
                ' Example: an unmatched layer with Z1 = 12 and Z2 = 9 adds 3 to the score.
                MatchTestholePair = MatchTestholePair + _
                                    holeA.Layers(extraA).Z1 - holeA.Layers(extraA).Z2
                If Not evaluateOnly Then
                    AddLayerFaces(holeA, extraA, holeB)
                End If
            End If
        Next
        For extraB = 0 To UBound(holeB.Layers)
            If Not holeB.Layers(extraB).IsMatched Then
                MatchTestholePair = MatchTestholePair + _
                                    holeB.Layers(extraB).Z1 - holeB.Layers(extraB).Z2
                If Not evaluateOnly Then
                    AddLayerFaces(holeB, extraB, holeA)
                End If
            End If
        Next
        Exit Function
ErrorHandler: MsgBox(Err.Description, MsgBoxStyle.Exclamation, _
                    "Error in function VertexPositions()")
    End Function

    ''' <summary>
    ''' Appends source's second vertex after each target vertex equal to source's first. The loop
    ''' bound is fixed at the start, so appended vertices are not rescanned.
    ''' </summary>
    Private Sub JoinPolygons(ByVal target As VTPackage.Entities.PolygonWithTexture, _
                             ByVal source As VTPackage.Entities.PolygonWithTexture)
        Dim i As Short
        For i = 0 To CType(target.Vertices.Length - 1, Short)
            If target.Vertices(i) = source.Vertices(0) Then
                target.AddVertex(source.Vertices(1))
            End If
        Next i
    End Sub

    Private Sub OnZoomExtentsClick(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
            Handles mnuZoomAll.Click, _
                    btnZoomExtent.Click

        ' Shared by the menu item and the toolbar button. Magnification is reset after fitting so
        ' the view starts unscaled.
        Viewer.ZoomExtents()
        'set camera magnification to 1
        Viewer.Camera.Magnification = 1
    End Sub

    Private Sub LoadTextures()
        Try
            ' ReDim without Preserve keeps the size but sets every slot to Nothing, so textures
            ' from an earlier load are dropped. The array needs at least three slots for index 2.
            ReDim myTexture(UBound(myTexture))
            If strSatImageFile <> "" Then
                myTexture(2) = New Texture : myTexture(2).Name = "SatMap"
                myTexture(2).LoadTextureFrom(strSatImageFile)
            End If
            myTexture(0) = mySceneProps.getTexture(mySceneProps.ActiveTextures.BuildingRoof)
            myTexture(1) = mySceneProps.getTexture(mySceneProps.ActiveTextures.BuildingFace)

            Dim i As Short
            ' Slot 2 stays Nothing when there is no satellite image file. Only non-empty slots are
            ' registered with the viewer.
            For i = 0 To UBound(myTexture)
                If Not myTexture(i) Is Nothing Then
                    Viewer.AddTexture(myTexture(i))
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Initializing VTP Textures")
        End Try
    End Sub


    Public Sub ImportVislogFileFromDialog()
        ' Skipped while control events are being suppressed.
        If _ignoreControlEvents Then Exit Sub
        Try
            With dlgOpen
                .Title = "Select ""vislog"" File..."
                .Filter = "VisLog Interchange Files(*.vlif)|*.vlif"
                .FilterIndex = 0 'So (*.vlif) will be always selected.
                ' Cleared so that a cancelled dialog leaves an empty name and nothing is imported.
                .FileName = ""
                .ShowDialog()
                If .FileName <> "" Then
                    strSourceFile = .FileName
                    lblFilePath.Text = .FileName
                    strModelFilename = ""
                    ' The section tree is reset to a single root node, and the model filename is
                    ' cleared, before importing.
                    tvSections.Nodes.Clear()
                    tvSections.Nodes.Add("Model Main Directory")
                    ImportVislogFile(strSourceFile, False)
                    lblFilePath.Text = "Active Directory = " & strSourceFile
                End If
            End With
        Catch ex As Exception
            ' Any failure also switches off the satellite-image flag.
            blnShowSatImage = False
            MsgBox(ex.Message) : Exit Sub
        End Try
    End Sub

    Public Sub TriangulateGroundSurface_withContour()
        Try
            ' Fewer than three top testholes cannot form a triangle, so the surface is not built.
            If TopTestholes.Count < 3 Then Exit Sub
            _giIndexSurface = GenerateTerrain(TopTestholes, True, True, "GroundSurface")
            With _giIndexSurface
                ' When .Vertices is Nothing, the surface is not added to the viewer.
                If .Vertices Is Nothing Then Exit Sub
                .Transparency = mySceneProps.GIindexTrans
                .SetColorRampID(_parameterRamp.ID)
                .SetRenderingMode(ViewerControl.renderingMode.Solid)
            End With
            Viewer.Add(_giIndexSurface)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the selected parameter index to a value of testhole index. On any error it returns 0
    ''' silently.
    ''' </summary>
    Private Function GetTestholeValue(ByVal index As Short) As Single
        On Error GoTo ErrorHandler
        Select Case cmbParam.SelectedIndex
            Case 0
                GetTestholeValue = myTestholes(index).X
            Case 1
                GetTestholeValue = myTestholes(index).Y
            Case 2
                ' Elevation is divided by the vertical scale entered in the text box. Val reads
                ' only the leading number from the text.
                GetTestholeValue = CSng(myTestholes(index).Z / Val(txtVerScale.Text))
            Case 3
                GetTestholeValue = myTestholes(index).Depth
            Case 4
                ' A GWL of -1 returns 0 rather than -1.
                If myTestholes(index).GWL = -1 Then Exit Function
                GetTestholeValue = myTestholes(index).GWL
            Case 5
                GetTestholeValue = myTestholes(index).Azimuth
            Case 6
                GetTestholeValue = myTestholes(index).Plunge
            Case Else
                ' Indices above 6 read user data at SelectedIndex − 6, so index 7 reads
                ' UserData(1). Text that is not numeric gives 0.
                GetTestholeValue = CSng(Val(myTestholes(index).UserData(cmbParam.SelectedIndex - 6)))
        End Select
        Exit Function
ErrorHandler:
    End Function

End Class
