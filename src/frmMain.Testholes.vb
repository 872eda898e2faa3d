' Draws the boreholes (testholes) of the loaded model into the 3D Viewer and keeps related form
' controls in step with mySceneProps. DrawTestholes puts a sphere at each top, a gray line down to
' the model floor sngZmin, the layers through DrawLayer and a groundwater disk.
' PlotTestholeFieldTests draws each hole's field tests as a polyline and ramp-colored wall
' polygons. ManageProfiles prunes invalid nodes from the profiles tree and then matches layers
' between adjacent testholes. The drawn entities are added both to Viewer and to _testholeMarkers,
' _cylinderItems or _fieldTestEntities.
#Region "Imports"

Imports VTPackage
Imports VTPackage.Entities
Imports VTPackage.Geometry
Imports VTPackage.Utilities
Imports System.Drawing.Drawing2D
Imports NovoTechFeaturesDotNet
Imports NovoTools.WinDotNet
Imports IntegrationSupportDotNet.LocalGeoData

#End Region

Partial Public Class frmMain
    Inherits Form

#Region "Private objects"
    ''' <summary>
    ''' Starts as False, so unless it is set the text boxes are refilled from mySceneProps each time
    ''' LoadSceneProperties runs.
    ''' </summary>
    Private _reloadingModel As Boolean
#End Region


#Region "Private methods"

    ''' <summary>
    ''' _ignoreControlEvents is True only while the list items are being set from mySceneProps, and False
    ''' again once they are done.
    ''' </summary>
    Private Sub LoadSceneProperties()
        _ignoreControlEvents = True
        On Error GoTo ErrH
        With lvProps
            ' The item indexes are fixed: items 0 to 7 of lvProps must stay in this order for each
            ' check box to match its property.
            .Items(0).Checked = mySceneProps.GroundSurface
            .Items(1).Checked = mySceneProps.WaterSurface
            .Items(2).Checked = mySceneProps.BottomSurface
            .Items(3).Checked = mySceneProps.Testholes
            .Items(4).Checked = mySceneProps.FieldTests
            .Items(5).Checked = mySceneProps.Profiles
            .Items(6).Checked = mySceneProps.Gridlines
            .Items(7).Checked = mySceneProps.GIindex
        End With
        _ignoreControlEvents = False
        ' When _reloadingModel is set, the text boxes keep the text already typed in them instead of
        ' being reloaded from mySceneProps.
        If Not _reloadingModel Then
            txtVerScale.Text = CStr(mySceneProps.VerticalScale)
            txtFieldTestsScale.Text = CStr(mySceneProps.FieldTestsScale)
            txtTestholeDia.Text = CStr(mySceneProps.TestholeDiameter)
        End If
        ' Val gives 0 for empty or non-numeric text, so blank, "abc" or "-2" all become 1. The
        ' testhole diameter box gets no such guard.
        If Val(txtVerScale.Text) <= 0 Then
            txtVerScale.Text = 1
        End If
        If Val(txtFieldTestsScale.Text) <= 0 Then
            txtFieldTestsScale.Text = 1
        End If
        Exit Sub
ErrH:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, StringTable.StringTable.GetString(19140))
        Resume Next
    End Sub

    Public Sub DrawTestholes(Optional ByVal LoadingObjects As Boolean = False)
        ' Any failing statement is skipped and drawing goes on, so a missing soil type can leave a
        ' sphere with its default color or texture.
        On Error Resume Next 'in case sceneProps are not yet loaded
        ' Only the first slot is tested here, so an empty slot 0 ends drawing even when later
        ' slots hold testholes.
        If myTestholes(0) Is Nothing Then Exit Sub
        Dim i As Short
        Dim CylIndex As Integer = 0
        Dim extree As SphereWithTexture
        Dim sSoilClass As String
        Dim botpoint As Vector
        Dim extline As Line
        Dim labl As TextEntity
        Dim j As Short
        Dim GWdisk As DiskWithTexture
        Dim normal As Vector
        Dim rad As Single
        For i = CylIndex To myTestholes.Length - 1
            ' Empty slots are skipped, as PlotAllFieldTests does.
            If myTestholes(i) Is Nothing Then Continue For
            If mySceneProps.ShowBHname Then
                labl = New TextEntity(myTestholes(i).Title)
                labl.Name = StringTable.StringTable.GetString(19182) & CStr(i)
                ' The label sits 1.3 diameters above the top, e.g. diameter 2 puts it 2.6 units
                ' up.
                labl.Location = myTestholes(i).TopPoint + New Vector(0, 0, mySceneProps.TestholeDiameter * 1.3)
                labl.Font = New Font(StringTable.StringTable.GetString(19202), 12, FontStyle.Bold, GraphicsUnit.Pixel)
                labl.Color = mySceneProps.TestholeNameColor
                Viewer.Add(labl)
                _testholeMarkers.Add(labl)
            End If
            extree = New SphereWithTexture
            extree.Center = myTestholes(i).TopPoint
            ' TestholeDiameter is used as the sphere radius, and it is used again as the
            ' groundwater disk size and the field-test offset.
            extree.Radius = mySceneProps.TestholeDiameter
            extree.ShowTexture = Not (mySceneProps.UseDominantColors)
            If myTestholes(i).Layers.Length > 0 Then
                If mySceneProps.UseDominantColors Then 'current layer appearance is a dominant color for this layer
                    ' The color comes from two late-bound property reads on the SoilTypes entry
                    ' for the first layer's soil class. Unlike the texture branch, there is no
                    ' Contains check first.
                    extree.Color = CType(CallByName(CallByName(SoilTypes.Item(myTestholes(i).Layers(0).SoilClass), StringTable.StringTable.GetString(19220), CallType.Get), StringTable.StringTable.GetString(19240), CallType.Get), Color)
                    extree.Filled = True
                Else 'draw texture 
                    If SoilTypes.Contains(myTestholes(i).Layers(0).SoilClass) Then
                        extree.SetTextureID(CUInt(CallByName(CallByName(SoilTypes.Item(myTestholes(i).Layers(0).SoilClass), StringTable.StringTable.GetString(6104), CallType.Get), StringTable.StringTable.GetString(19270), CallType.Get)))
                    End If
                End If
            End If
            extree.SetRenderingMode(ViewerControl.renderingMode.HiddenLineBackFace)
            Viewer.Add(extree)
            _testholeMarkers.Add(extree)
            botpoint = New Vector
            botpoint = myTestholes(i).BotPoint.Clone
            ' The line keeps the bottom point's X and Y and runs straight down to the lowest Z of
            ' the model.
            botpoint.Z = sngZmin
            extline = New Line(myTestholes(i).BotPoint, botpoint, Color.Gray)
            extline.Style = DashStyle.Solid
            Viewer.Add(extline)
            _testholeMarkers.Add(extline)
            ' Layers are drawn when the Testholes scene option is on or when the caller passes
            ' LoadingObjects as True. Each non-empty soil class adds its group name to UsedGroups
            ' once, using the name as both key and value. Classes missing from SoilTypes share one
            ' fallback group name. Layers with an empty SoilClass are neither drawn nor counted.
            If mySceneProps.Testholes Or LoadingObjects Then
                For j = 0 To myTestholes(i).Layers.Length - 1
                    If myTestholes(i).Layers(j).SoilClass <> "" Then
                        If SoilTypes.Contains(myTestholes(i).Layers(j).SoilClass) Then
                            sSoilClass = CStr(CallByName(CallByName(SoilTypes.Item(myTestholes(i).Layers(j).SoilClass), StringTable.StringTable.GetString(6104), CallType.Get), StringTable.StringTable.GetString(3328), CallType.Get))
                        Else
                            sSoilClass = StringTable.StringTable.GetString(10100)
                        End If

                        If Not sSoilClass Is Nothing Then
                            If Not UsedGroups.Contains(sSoilClass) Then UsedGroups.Add(sSoilClass, sSoilClass)
                        End If
                        DrawLayer(i, j)
                    End If
                Next
            End If
            ' A groundwater level of zero or below draws no disk.
            If myTestholes(i).GWL > 0 Then 'draw a disk at GW level
                rad = mySceneProps.TestholeDiameter
                normal = New Vector(0, 0, 1)
                ' The two size arguments are the diameter and five times it, e.g. 2 and 10. The
                ' upward normal makes the disk horizontal.
                GWdisk = New DiskWithTexture(rad, 5 * rad, myTestholes(i).GWL_Point, normal, Color.Cyan)
                GWdisk.SetTextureID(CUInt(CallByName(CallByName(SoilTypes.Item(StringTable.StringTable.GetString(19304)), StringTable.StringTable.GetString(6104), CallType.Get), StringTable.StringTable.GetString(19270), CallType.Get)))
                GWdisk.ShowTexture = True
                Viewer.Add(GWdisk)
                ' Disks are kept in _cylinderItems, not in _testholeMarkers like the other
                ' testhole entities.
                _cylinderItems.Add(GWdisk)
            End If
        Next        'testhole array
    End Sub

    Public Sub PlotAllFieldTests()
        Dim i As Short
        Try
            ' Empty slots are skipped. An exception stops the remaining testholes and shows one
            ' message.
            For i = 0 To myTestholes.Length - 1
                If myTestholes(i) IsNot Nothing Then PlotTestholeFieldTests(i)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, StringTable.StringTable.GetString(19318))
        End Try
    End Sub

    Public Sub ManageProfiles()
        Dim p As Integer  'points at vertices (there should exist two at least)
        Dim bTestholeOK As Boolean
        Dim dTHstartDist, dTHendDist As Single
        Dim tn As TreeNode   'point to the profile line


        'first check that testholes are valid. If not, getting rid of them
CheckTestholes:
        ' Tree layout: root node 0 holds one node per profile, and each profile's children are
        ' testholes whose Tag indexes myTestholes. Removing a node changes the collection being
        ' walked, so the scan restarts from the first profile. It ends only after a full pass
        ' removes nothing.
        For Each tn In tvSections.Nodes(0).Nodes
            For p = 0 To tn.Nodes.Count - 1
                bTestholeOK = True
                If myTestholes Is Nothing Then
                    bTestholeOK = False
                ElseIf p > tn.Nodes.Count - 1 Then
                    bTestholeOK = False
                ElseIf Val(tn.Nodes(p).Tag) > myTestholes.Length - 1 Then
                    bTestholeOK = False
                ElseIf myTestholes(tn.Nodes(p).Tag) Is Nothing Then
                    bTestholeOK = False
                End If
                If bTestholeOK = False Then         'delete th in our tv, if any
                    tn.Nodes(p).Remove()
                    GoTo CheckTestholes
                End If
            Next
            ' A profile left with no testholes is removed as well.
            If tn.Nodes.Count = 0 Then
                tn.Remove()
                GoTo CheckTestholes
            End If
        Next


        Try
            For Each tn In tvSections.Nodes(0).Nodes
                ' Only checked profiles with at least two testholes are processed. Each adjacent
                ' pair (p, p+1) is handled in tree order.
                If tn.Nodes.Count >= 2 And tn.Checked = True Then        'plot polysections
                    For p = 0 To tn.Nodes.Count - 2 'consider adjacent points/testholes
                        RemoveMatchingLayers(myTestholes(tn.Nodes(p).Tag))
                        RemoveMatchingLayers(myTestholes(tn.Nodes(p + 1).Tag))
                        ' Both directions are first run with True to get a value each way. The
                        ' direction with the smaller value is then run again with False. For
                        ' example, 3.0 against 5.0 runs p to p+1; a tie runs p+1 to p.
                        dTHstartDist = MatchTestholePair(myTestholes(tn.Nodes(p).Tag), myTestholes(tn.Nodes(p + 1).Tag), True)
                        dTHendDist = MatchTestholePair(myTestholes(tn.Nodes(p + 1).Tag), myTestholes(tn.Nodes(p).Tag), True)
                        If dTHstartDist < dTHendDist Then '- align horizontally the vertices to display something more convenient
                            MatchTestholePair(myTestholes(tn.Nodes(p).Tag), myTestholes(tn.Nodes(p + 1).Tag), False)
                        Else
                            MatchTestholePair(myTestholes(tn.Nodes(p + 1).Tag), myTestholes(tn.Nodes(p).Tag), False)
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ' Exceptions whose lower-cased message contains this table string are dropped
            ' silently. All others are shown.
            If Not (ex.Message.ToString.ToLower.Contains(StringTable.StringTable.GetString(19356))) Then
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, StringTable.StringTable.GetString(19442))
            End If
        End Try
    End Sub

    Public Function GetTextureCoordinates(ByVal v() As Vector, Optional ByVal AlignImage As Boolean = True, Optional ByVal Scale As Single = 1) As Vector2F()
        Dim p As Single
        Dim i As Integer
        Try
            Dim vs2D(UBound(v)) As Vector2F
            ' p is the largest model extent over X, Y and Z. For extents 100, 50 and 20, p is 100.
            p = sngXmax - sngXmin
            If sngYmax - sngYmin > p Then p = sngYmax - sngYmin
            If sngZmax - sngZmin > p Then p = sngZmax - sngZmin
            For i = 0 To UBound(v)
                ' Aligned mode maps X and Y to X/p*2 and Y/p*2, so with p = 100 a point at X = 25,
                ' Y = 10 gives (0.5, 0.2). Single division by a zero p yields infinity or NaN, not
                ' an exception.
                vs2D(i).X = v(i).X / p * 2
                vs2D(i).Y = v(i).Y / p * 2
                If Not AlignImage Then
                    vs2D(i).X = v(i).X
                    vs2D(i).Y = v(i).Z
                    ' Unaligned mode uses raw X and Z. Only when Scale is not 1 are they made
                    ' relative to v(0) and scaled: with Scale 0.5, v(0) = (10, _, 4) and v(i) =
                    ' (14, _, 8), the result is (2, 2).
                    If Scale <> 1 Then
                        vs2D(i).X = Scale * (v(i).X - v(0).X)
                        vs2D(i).Y = Scale * (v(i).Z - v(0).Z)
                    End If
                End If
            Next
            Return vs2D
        Catch ex As Exception
            ' After the message the function returns Nothing.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, StringTable.StringTable.GetString(19474))
        End Try
    End Function

    ''' <summary>
    ''' Its body matches GetTextureCoordinates statement for statement, so both return the same
    ''' coordinates for the same input.
    ''' </summary>
    Public Function GetTextureCoordinates_OLD(ByVal v() As Vector, Optional ByVal AlignImage As Boolean = True, Optional ByVal Scale As Single = 1) As Vector2F()
        Dim p As Single
        Dim i As Integer
        Try
            Dim vs2D(UBound(v)) As Vector2F
            p = sngXmax - sngXmin
            If sngYmax - sngYmin > p Then p = sngYmax - sngYmin
            If sngZmax - sngZmin > p Then p = sngZmax - sngZmin
            For i = 0 To UBound(v)
                vs2D(i).X = v(i).X / p * 2
                vs2D(i).Y = v(i).Y / p * 2
                If Not AlignImage Then
                    vs2D(i).X = v(i).X
                    vs2D(i).Y = v(i).Z
                    If Scale <> 1 Then
                        vs2D(i).X = Scale * (v(i).X - v(0).X)
                        vs2D(i).Y = Scale * (v(i).Z - v(0).Z)
                    End If
                End If
            Next
            Return vs2D
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, StringTable.StringTable.GetString(19474))
        End Try
    End Function

    Private Sub PlotTestholeFieldTests(ByVal index As Integer)
        Dim datumpoint As Vector
        datumpoint = myTestholes(index).TopPoint
        ' Shifting X by the sphere radius starts the plot at the sphere's edge.
        datumpoint.X = datumpoint.X + mySceneProps.TestholeDiameter
        Dim FT_Values As Polyline
        FT_Values = New Polyline
        Dim vsMax, vsMin As Single
        vsMin = Single.MaxValue
        vsMax = Single.MinValue
        FT_Values.Color = Color.LightGray
        Dim i As Short

        For i = 0 To myTestholes(index).FieldTests.Length - 1
            ' Each test becomes one vertex: X is offset by value times scale, and Z drops by the
            ' test depth. Value 12, scale 0.5 and depth 3 give (6, 0, -3) from the datum.
            FT_Values.AddVertex(datumpoint + New Vector(myTestholes(index).FieldTests(i).TestValue * mySceneProps.FieldTestsScale, 0, -myTestholes(index).FieldTests(i).Z))
            If vsMin > myTestholes(index).FieldTests(i).TestValue Then vsMin = myTestholes(index).FieldTests(i).TestValue
            If vsMax < myTestholes(index).FieldTests(i).TestValue Then vsMax = myTestholes(index).FieldTests(i).TestValue
        Next
        ' The ramp and polyline are created only when the values differ. With no tests, one test
        ' or all-equal values, both are skipped, though the walls below are still built.
        If vsMax <> vsMin Then
            CreateColorRamps()
            _fieldTestRamp.SetMaxMinValue(vsMax, vsMin)
            _fieldTestRamp.AutoUpdated = True
            _fieldTestRamp.Update(Viewer)
            _fieldTestEntities.Add(FT_Values)
            Viewer.Add(FT_Values)
        End If
        Dim wall As PolygonsWithContour
        ' Each adjacent pair of tests gives one quad between the datum axis and the curve. Each
        ' vertex carries its test value for ramp coloring, so n tests give n-1 walls.
        For i = 0 To myTestholes(index).FieldTests.Length - 2
            wall = New PolygonsWithContour
            wall.AddVertex(datumpoint + New Vector(0, 0, -myTestholes(index).FieldTests(i).Z), myTestholes(index).FieldTests(i).TestValue)
            wall.AddVertex(datumpoint + New Vector(myTestholes(index).FieldTests(i).TestValue * mySceneProps.FieldTestsScale, 0, -myTestholes(index).FieldTests(i).Z), myTestholes(index).FieldTests(i).TestValue)
            wall.AddVertex(datumpoint + New Vector(myTestholes(index).FieldTests(i + 1).TestValue * mySceneProps.FieldTestsScale, 0, -myTestholes(index).FieldTests(i + 1).Z), myTestholes(index).FieldTests(i + 1).TestValue)
            wall.AddVertex(datumpoint + New Vector(0, 0, -myTestholes(index).FieldTests(i + 1).Z), myTestholes(index).FieldTests(i + 1).TestValue)
            wall.AddPolygon(wall.Vertices)
            wall.SetColorRampID(_fieldTestRamp.ID)
            wall.ShowContour = True
            ' Fix truncates the transparency toward zero before CInt converts it.
            wall.Transparency = CInt(Fix(mySceneProps.FieldTestsTrans))
            wall.Name = StringTable.StringTable.GetString(19512)
            Viewer.Add(wall)
            _fieldTestEntities.Add(wall)
        Next
    End Sub
#End Region



End Class
