' Fills the info grid with properties of the borehole selected in the tree and rebuilds the 3D
' viewer scene from the scene object list. The grid matches the selected node's text against each
' testhole's title and divides vertical values by Previous_Vert_Scale. The scene refresh resets
' the background, then walks the object list and widens the shared sngXmin…sngZmax extent fields
' as geometry is added.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Info grid"

    Private Sub ShowSelectedBorehole()
        ' Nothing to show unless the first root node has at least one child borehole.
        If tvBoreholes.Nodes.Count = 0 OrElse tvBoreholes.Nodes(0).Nodes.Count = 0 Then Return
        If tvBoreholes.SelectedNode Is Nothing Then
            ' With no selection, this call only picks the first borehole and leaves the grid
            ' unfilled.
            tvBoreholes.SelectedNode = tvBoreholes.Nodes(0).Nodes(0)
        Else
            With Me.dgInfo
                ' Row 0 holds the header and rows 1 to 6 hold one property each.
                .Rows.Count = 7
                .SetData(0, 1, tvBoreholes.SelectedNode.Text & " properties")
                .SetData(1, 0, "Depth")
                .SetData(2, 0, "Water table")
                .SetData(3, 0, "X (located)")
                .SetData(4, 0, "Y (located)")
                .SetData(5, 0, "Z (elevation)")
                .SetData(6, 0, "Lith.data")
            End With

            ' Every matching title writes column 1, so with duplicate titles the last match wins;
            ' with no match, column 1 keeps its previous values.
            For k As Int16 = 0 To myTestholes.Length - 1
                If myTestholes(k).Title = tvBoreholes.SelectedNode.Text Then
                    With myTestholes(k)
                        dgInfo.SetData(1, 1, .Depth)
                        ' A GWL of -1 means no data; otherwise, for example, GWL 20 with scale 2
                        ' shows 10.
                        dgInfo.SetData(2, 1, IIf(.GWL = -1, "no data", .GWL / Previous_Vert_Scale))
                        dgInfo.SetData(3, 1, .X)
                        dgInfo.SetData(4, 1, .Y)
                        dgInfo.SetData(5, 1, .Z / Previous_Vert_Scale)
                        ' A FieldTests array of length 0 or 1 is reported as none.
                        dgInfo.SetData(6, 1, IIf(.FieldTests.Length <= 1, "none", "connected"))
                    End With
                End If
            Next
        End If
    End Sub

#End Region

    Private Sub RefreshScene()
        Try

            If mySceneProps.Objects Is Nothing Then Exit Sub
            ' Both are reset so that only visible objects in this pass set them again.
            strSatImageFile = ""
            Viewer.BackgroudMode = VTPackage.ViewerControl.backgroundType.SolidColor
            For i As Int16 = 1 To mySceneProps.Objects.Count
                With mySceneProps.Objects(i)
                    If .Visible Then
                        Select Case .Type
                            Case "k)kjij"
                                Try
                                    Viewer.BackgroudMode = VTPackage.ViewerControl.backgroundType.SatImage
                                    Viewer.BackgroundImageLayout = ImageLayout.Tile
                                    ' A load failure is shown to the user and the loop goes on
                                    ' with the next object.
                                    Viewer.LoadBackgroundImage(New Bitmap(Application.StartupPath & "\Core\mmc.bmp"))

                                Catch ex As Exception
                                    MsgBox(ex.Message)

                                End Try

                            Case ";rjkl"
                                ' With several such visible objects, the last one's path is kept.
                                strSatImageFile = .ExternalFilePath
                            Case Else
                                Dim xEnt As New VTPackage.Entities.Entity
                                For xSIndex As Int16 = 1 To .GeometricalObject.Count
                                    ' The extents are never reset here, so they only widen and
                                    ' keep values from earlier calls.
                                    If sngXmin > .GeometricalObject(xSIndex).Position.x Then sngXmin = .GeometricalObject(xSIndex).Position.x
                                    If sngXmax < .GeometricalObject(xSIndex).Position.x Then sngXmax = .GeometricalObject(xSIndex).Position.x

                                    If sngYmin > .GeometricalObject(xSIndex).Position.y Then sngYmin = .GeometricalObject(xSIndex).Position.y
                                    If sngYmax < .GeometricalObject(xSIndex).Position.y Then sngYmax = .GeometricalObject(xSIndex).Position.y

                                    If sngZmin > .GeometricalObject(xSIndex).Position.z Then sngZmin = .GeometricalObject(xSIndex).Position.z
                                    If sngZmax < .GeometricalObject(xSIndex).Position.z Then sngZmax = .GeometricalObject(xSIndex).Position.z

                                    Viewer.Add(.GeometricalObject(xSIndex))
                                Next
                        End Select
                    Else
                        Viewer.Add_Objects_By_ShapeFile(mySceneProps.Objects(i))
                    End If
                End With
            Next
        Catch ex As Exception
            ' Any other error ends the whole refresh at the failing object.
            MsgBox(ex.Message, vbExclamation, "UpdateBackground")
        End Try
    End Sub


End Class
