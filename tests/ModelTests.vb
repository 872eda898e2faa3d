Imports VisLog
Imports VTPackage.Entities

''' <summary>Opening a model, importing an interchange file, drawing the scene, saving and reopening.</summary>
Public Class ModelTests

    Private Shared Function Count(Of T)(ByVal f As frmMain) As Integer
        ' Counts the viewer's entities of type T, the test's measure of what was drawn.
        Return f.Viewer.GetEntityArray().OfType(Of T).Count()
    End Function

    <Fact>
    Public Sub OpeningAModelDrawsItsBoreholesLayersSurfacesAndProfiles()
        Dim f = NewMainWindow()
        Dim model = WriteModel("open.VLG")
        ' BH3's layers match none of BH2's, so the section between them has a face on two points.
        IO.File.WriteAllText(model, IO.File.ReadAllText(model).Replace("3|CL" & vbCrLf & "6|SM", "3|ML" & vbCrLf & "6|ROCK"))
        ' A well-formed model opens without a single dialog.
        Dim shown = Answering(Sub() Run(f, "LoadVislogFile", model))
        Assert.Empty(shown)
        Assert.Equal({"BH1", "BH2", "BH3"}, mdlVisLog.myTestholes.Select(Function(t) t.Title))
        Assert.Equal(3, f.tvBoreholes.Nodes(0).Nodes.Count)
        Assert.Equal(3, mdlVisLog.myTestholes(0).Layers.Length)
        ' BH1's layers are given as thicknesses 2, 3 and 5, matching its depth of 10, so the
        ' bottom lies at 50 - 10 = 40. It is checked to three decimals.
        Assert.Equal(50 - 2 - 3 - 5, mdlVisLog.myTestholes(0).BotPoint.Z, 3)
        ' One textured cylinder per layer: BH1 and BH2 have three each and BH3 has two, giving 8.
        Assert.Equal(8, Count(Of CylinderWithTexture)(f))
        Assert.True(f.Viewer.GetEntityArray().OfType(Of TextEntity).Any(Function(t) t.Text = "BH2"))
        ' Three textured disks are drawn beyond the one per layer.
        Assert.Equal(3, Count(Of DiskWithTexture)(f) - 8)
        Assert.Equal(3, Count(Of PolygonsWithTexture)(f))
        Assert.True(Count(Of PolygonWithTexture)(f) > 0)
        ' The face of an unmatched layer is drawn, and each surface's iso-surface keeps the ramp it adds.
        Assert.True(f.Viewer.GetEntityArray().OfType(Of PolygonWithTexture).Any(Function(p) p.Name Is Nothing AndAlso p.Vertices.Length > 3))
        ' The viewer's private ramp list is read by name to get the ramp IDs it holds.
        Dim ramps = CType(Field(f.Viewer, "_ramps"), List(Of VTPackage.Utilities.ColorRamp)).Select(Function(r) r.ID)
        Assert.Equal(3, f.Viewer.GetEntityArray().OfType(Of PolyfaceMeshWithContour).Count(Function(m) ramps.Contains(CInt(Field(m, "RampID")))))
        ' The transparency comes from "WATER SURFACE:True,200" in the model.
        Assert.Equal(200, mdlVisLog.mySceneProps.WaterSurfaceTrans)
        ' Section S1 lists holes 0, 1 and 2, so all three boreholes appear under it in order.
        Assert.Equal({"BH1", "BH2", "BH3"}, f.tvSections.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub AnInterchangeFileWrittenByTheProgramImportsBackTheSameBoreholes()
        Dim f = NewMainWindow()
        ' A water level of -1 must survive the round trip unchanged.
        Dim bh As New clsBorehole With {.Title = "A", .Depth = 6, .GWL = -1, .X = 1, .Y = 2, .Z = 10}
        ' AddLayer takes each layer's thickness, which the check on Z1 - Z2 below reads back as 2
        ' and 4.
        bh.AddLayer(2, "CL", 0) : bh.AddLayer(4, "SM", 1)
        bh.AddFieldTest(1.5, 14, 0) : bh.AddFieldTest(3, 21, 1)
        ' Only A carries user data, so the file must not attach it to B.
        bh.UserData.Add("7")
        Dim other As New clsBorehole With {.Title = "B", .Depth = 5, .GWL = 2, .X = 20, .Y = 4, .Z = 11, .Azimuth = 90, .Plunge = 30}
        other.AddLayer(5, "SP", 0)
        mdlVisLog.userBH = {bh, other}
        Dim file = Path.Combine(AppData, "written.vlif")
        ' WriteVisLogFile writes the boreholes in userBH under the project name "P".
        mdlVisLog.WriteVisLogFile(file, "P")
        f.ImportVislogFile(file)
        Dim a = mdlVisLog.myTestholes(0), b = mdlVisLog.myTestholes(1)
        Assert.Equal({"A", "B"}, mdlVisLog.myTestholes.Select(Function(t) t.Title))
        Assert.Equal(-1, a.GWL)
        Assert.Equal(2, b.GWL)
        Assert.Equal({"CL", "SM"}, a.Layers.Select(Function(l) l.SoilClass))
        Assert.Equal({2.0F, 4.0F}, a.Layers.Select(Function(l) l.Z1 - l.Z2))
        Assert.Equal({1.5F, 3.0F}, a.FieldTests.Select(Function(t) t.Z))
        Assert.Equal({14.0F, 21.0F}, a.FieldTests.Select(Function(t) t.TestValue))
        Assert.Equal({"7"}, a.UserData.Cast(Of String))
        Assert.Empty(b.UserData.Cast(Of String))
        ' B's azimuth and plunge are set only on B, so reading them back shows the values travel
        ' with their borehole.
        Assert.Equal(90, b.Azimuth)
        Assert.Equal(30, b.Plunge)
    End Sub

    <Fact>
    Public Sub ASavedModelReopensWithItsSettingsSectionsAndProjectInformation()
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("tosave.VLG"))
        f.txtVerScale.Text = "2"
        ' Reimporting twice must apply scale 2 once and not compound it: BH1's top 50 × 2 = 100
        ' and bottom 40 × 2 = 80, never 200 and 160.
        Run(f, "ReimportWithDefaults") : Run(f, "ReimportWithDefaults")
        Dim bh1 = Function() {mdlVisLog.myTestholes(0).Z, mdlVisLog.myTestholes(0).BotPoint.Z}
        Assert.Equal({100.0F, 80}, bh1())
        ' Saving and closing the boreholes dialog without changes leaves the scaled values as they
        ' were.
        Answering(Sub() Run(f, "OpenBoreholesDialog"), Sub(d) Run(d, "OnSaveAndCloseClick", Nothing, EventArgs.Empty))
        Assert.Equal({100.0F, 80}, bh1())
        ' Item 1 of lvProps is the water surface, as the WaterSurface check after reopening shows.
        f.lvProps.Items(1).Checked = False
        ' Removing BH3 from the section node must be kept in the saved file, while BH3 itself
        ' stays in the model.
        f.tvSections.Nodes(0).Nodes(0).Nodes(2).Remove()
        mdlVisLog.myProject.JobTitle = "Harbour" : mdlVisLog.myProject.Client = "City"
        mdlVisLog.myProject.Remarks = "first line" & vbCrLf & "second line"
        Dim saved = Path.Combine(AppData, "saved.VLG")
        f.strModelFilename = saved
        ' With a file name already set, saving asks nothing and leaves the save button enabled.
        Assert.Empty(Answering(Sub() Run(f, "OnSaveModelClick", f.btnSaveModel, EventArgs.Empty)))
        Assert.True(f.btnSaveModel.Enabled)
        Assert.True(CBool(Run(f, "SaveModelFile", True)))
        Dim g = NewMainWindow()
        ' The saved model is opened through the file dialog, as a user would open it.
        Answering(Sub() Run(g, "OpenFileClick", g.btnLoadModel, EventArgs.Empty), ChooseFile(saved))
        Assert.Equal("2", g.txtVerScale.Text)
        Assert.False(mdlVisLog.mySceneProps.WaterSurface)
        Assert.Equal({"BH1", "BH2"}, g.tvSections.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' Project text comes back in upper case, and the remarks end with a line break.
        Assert.Equal("HARBOUR", mdlVisLog.myProject.JobTitle)
        Assert.Equal("CITY", mdlVisLog.myProject.Client)
        Assert.Equal("FIRST LINE" & vbCrLf & "SECOND LINE" & vbCrLf, mdlVisLog.myProject.Remarks)
        Assert.Equal({"BH1", "BH2", "BH3"}, mdlVisLog.myTestholes.Select(Function(t) t.Title))
        Assert.Equal({100.0F, 80}, bh1())
    End Sub

    <Fact>
    Public Sub AModelOfANewerVersionIsRefusedAndTheOpenModelStaysAsItWas()
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("open before.VLG", "2"))
        Dim file = Path.Combine(AppData, "newer.VLG")
        IO.File.WriteAllText(file, "[PROJECT PROPERTIES]" & vbCrLf & "VISLOG VERSION" & vbCrLf & "FILE VERSION:99.9" & vbCrLf)
        ' The newer file version is refused with one message, and LoadVislogFile returns False.
        Dim shown = Answering(Sub() Assert.False(CBool(Run(f, "LoadVislogFile", file))), Reply(DialogResult.OK))
        Assert.Contains("not supported", String.Join(";", shown))
        ' The scale and job title still come from the model opened before, so the refused file
        ' changed nothing; the title reads in upper case, as loaded text does.
        Assert.Equal(2, mdlVisLog.Previous_Vert_Scale)
        Assert.Equal("TEST SITE", mdlVisLog.myProject.JobTitle)
    End Sub

End Class
