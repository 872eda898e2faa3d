Imports VisLog
Imports VTPackage.Entities

''' <summary>The scene panel's visibility and transparency rules, the section edits, the info grid and the turning.</summary>
Public Class ViewTests

    Private Shared Function OpenModel() As frmMain
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("view.VLG"))
        Return f
    End Function

    Private Shared Function GridFaces(ByVal f As frmMain) As IEnumerable(Of Entity)
        ' A nameless entity has a Nothing Name, so it is coalesced to "" before StartsWith.
        Return f.Viewer.GetEntityArray().Where(Function(x) If(x.Name, "").StartsWith("Grid_Poly"))
    End Function

    <Fact>
    Public Sub HidingTestholesKeepsTheirNamesAndGroundSurfaceAndGIIndexExcludeEachOther()
        Dim f = OpenModel()
        ' Unchecking item 3 clears Testholes and hides every textured cylinder, while the BH1
        ' labels stay visible.
        f.lvProps.Items(3).Checked = False
        Dim ents = f.Viewer.GetEntityArray()
        Assert.False(mdlVisLog.mySceneProps.Testholes)
        Assert.True(ents.OfType(Of CylinderWithTexture).All(Function(c) Not c.Visible))
        Assert.True(ents.OfType(Of TextEntity).Where(Function(t) t.Text = "BH1").All(Function(t) t.Visible))
        ' Checking item 7 turns on GIindex, unchecks item 0 and enables cmbParam. Checking item 0
        ' again undoes item 7, so the two are never on together.
        f.lvProps.Items(7).Checked = True
        Assert.True(mdlVisLog.mySceneProps.GIindex)
        Assert.False(f.lvProps.Items(0).Checked)
        Assert.False(mdlVisLog.mySceneProps.GroundSurface)
        Assert.True(f.cmbParam.Enabled)
        f.lvProps.Items(0).Checked = True
        Assert.False(f.lvProps.Items(7).Checked)
        Assert.False(mdlVisLog.mySceneProps.GIindex)
        ' The grid faces stay hidden until item 6 is checked, which shows three of them.
        Assert.Equal(0, GridFaces(f).Count(Function(x) x.Visible))
        f.lvProps.Items(6).Checked = True
        Assert.Equal(3, GridFaces(f).Count(Function(x) x.Visible))
        f.lvProps.Items(6).Checked = False
        Assert.Equal(0, GridFaces(f).Count(Function(x) x.Visible))
        ' With item 5 unchecked, a full DrawScene leaves every entity in _entities invisible.
        f.lvProps.Items(5).Checked = False
        Run(f, "DrawScene", True)
        Assert.True(CType(Field(f, "_entities"), Collection).Cast(Of Entity).All(Function(x) Not x.Visible))
    End Sub

    <Fact>
    Public Sub AnUnknownSoilClassIsListedOnceWhenThePassRunsAgainAfterTheSoilClassDialog()
        Dim f = NewMainWindow()
        Dim model = WriteModel("unknown.VLG")
        ' Replacing "6|SM" with "6|ZZ" gives the model a soil class the program does not know.
        IO.File.WriteAllText(model, IO.File.ReadAllText(model).Replace("6|SM", "6|ZZ"))
        ' Three messages are answered with Yes, Cancel and No. The third one asks about ZZ.
        Dim shown = Answering(Sub() Run(f, "LoadVislogFile", model), Reply(DialogResult.Yes), Reply(DialogResult.Cancel), Reply(DialogResult.No))
        Assert.Equal(3, shown.Count)
        Assert.Contains("system: ZZ,  Do", shown(2))
    End Sub

    <Fact>
    Public Sub TheTrackbarShowsAndSetsTheSelectedLayersTransparency()
        Dim f = OpenModel()
        ' Selecting item 1 loads its stored transparency, 90, into the trackbar.
        mdlVisLog.mySceneProps.WaterSurfaceTrans = 90
        f.lvProps.SelectedItems.Clear()
        f.lvProps.Items(1).Selected = True
        Run(f, "SyncTrackbarFromSelection", f.lvProps, EventArgs.Empty)
        Assert.Equal(90, f.propTrackbar.Value)
        f.lvProps.SelectedItems.Clear()
        f.lvProps.Items(3).Selected = True
        ' With item 3 selected, applying 120 sets TestholesTrans and the transparency of every
        ' textured cylinder.
        f.propTrackbar.Value = 120
        Run(f, "ApplyPropValue", f.propTrackbar, EventArgs.Empty)
        Assert.Equal(120, mdlVisLog.mySceneProps.TestholesTrans)
        Assert.True(f.Viewer.GetEntityArray().OfType(Of CylinderWithTexture).All(Function(c) c.Transparency = 120))
        f.lvProps.SelectedItems.Clear()
        ' Item 7 is checked as well as selected, and the value 91 reaches both GIindexTrans and
        ' the GI index surface entity.
        f.lvProps.Items(7).Checked = True
        f.lvProps.Items(7).Selected = True
        f.propTrackbar.Value = 91
        Run(f, "ApplyPropValue", f.propTrackbar, EventArgs.Empty)
        Assert.Equal(91, mdlVisLog.mySceneProps.GIindexTrans)
        Assert.Equal(91, CType(Field(f, "_giIndexSurface"), Entity).Transparency)
        ' Item 7 stays selected while item 6 is checked. The value 100 is then expected on all
        ' three visible grid faces.
        f.lvProps.Items(6).Checked = True
        f.propTrackbar.Value = 100
        Run(f, "ApplyPropValue", f.propTrackbar, EventArgs.Empty)
        Assert.Equal(3, GridFaces(f).Count(Function(x) x.Visible AndAlso x.Transparency = 100))
    End Sub

    <Fact>
    Public Sub SectionsAreAddedFilledMovedAndDeleted()
        Dim f = OpenModel()
        Dim root = f.tvSections.Nodes(0)
        Run(f, "OnAddSectionClick", Nothing, EventArgs.Empty)
        Assert.Equal(2, root.Nodes.Count)
        Dim target = root.Nodes(1)
        ' The tree is expanded so that the target node has real bounds. The drop point is in
        ' screen coordinates, 2 pixels inside the node, because that is how DragEventArgs gives
        ' its position.
        f.tvSections.ExpandAll()
        Dim p = f.tvSections.PointToScreen(New Point(target.Bounds.X + 2, target.Bounds.Y + 2))
        Dim drop As New DragEventArgs(New DataObject(f.tvBoreholes.Nodes(0).Nodes(0)), 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move)
        Run(f, "OnSectionDragDrop", f.tvSections, drop)
        Assert.Equal({"BH1"}, target.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Dim first = root.Nodes(0)
        ' The first section holds BH1, BH2 and BH3. Moving BH1 down swaps it with BH2, and the
        ' node now first carries the Tag "1".
        f.tvSections.SelectedNode = first.Nodes(0)
        Run(f, "OnMoveSectionDown", Nothing, EventArgs.Empty)
        Assert.Equal({"BH2", "BH1", "BH3"}, first.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal("1", CStr(first.Nodes(0).Tag))
        Run(f, "OnMoveSectionUp", Nothing, EventArgs.Empty)
        Assert.Equal({"BH1", "BH2", "BH3"}, first.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        f.tvSections.SelectedNode = target
        ' A No reply keeps the section; a Yes deletes it, leaving one.
        Answering(Sub() Run(f, "OnDeleteSectionClick", Nothing, EventArgs.Empty), Reply(DialogResult.No))
        Assert.Equal(2, root.Nodes.Count)
        Answering(Sub() Run(f, "OnDeleteSectionClick", Nothing, EventArgs.Empty), Reply(DialogResult.Yes))
        Assert.Equal(1, root.Nodes.Count)
    End Sub

    <Fact>
    Public Sub SelectingABoreholeFillsTheInfoGrid()
        Dim f = OpenModel()
        f.txtVerScale.Text = "2"
        ' The reimport after setting vertical scale 2 gives BH2's row 4.0 in column 2 and 51 in
        ' column 5.
        Run(f, "ReimportWithDefaults")
        f.tvBoreholes.SelectedNode = f.tvBoreholes.Nodes(0).Nodes(1)
        Run(f, "ShowSelectedBorehole")
        Assert.Equal({4.0F, 51}, {CSng(f.dgInfo.GetData(2, 1)), CSng(f.dgInfo.GetData(5, 1))})
        ' A GWL of -1 makes column 2 read "no data" instead of a number.
        mdlVisLog.myTestholes(1).GWL = -1
        Run(f, "ShowSelectedBorehole")
        Assert.Equal("BH2 properties", CStr(f.dgInfo.GetData(0, 1)))
        Assert.Equal(12, CSng(f.dgInfo.GetData(1, 1)))
        Assert.Equal("no data", CStr(f.dgInfo.GetData(2, 1)))
        Assert.Equal(130, CSng(f.dgInfo.GetData(3, 1)))
        Assert.Equal("connected", CStr(f.dgInfo.GetData(6, 1)))
    End Sub

    <Fact>
    Public Sub TheViewComboSetsTheView()
        Dim f = OpenModel()
        ' Each combo index sets both the label and the viewer's view: 0 gives orthogonal and 1
        ' gives perspective.
        f.cmbView.SelectedIndex = 0
        Assert.Equal({"Orthogonal View", "ORTHOGONAL"}, {f.lblView.Text, f.Viewer.View.ToString()})
        f.cmbView.SelectedIndex = 1
        Assert.Equal({"Perspective View", "PERSPECTIVE"}, {f.lblView.Text, f.Viewer.View.ToString()})
    End Sub

    <Fact>
    Public Sub TurningAboutOneAxisStopsTheOther()
        Dim f = OpenModel()
        Run(f, "OnRotateXToggled", Nothing, EventArgs.Empty)
        Assert.True(f.tmrRotate.Enabled)
        ' Turning on Y rotation unchecks the X button and sets the action mode. Toggling Y again
        ' stops the timer and clears the mode to "".
        Run(f, "OnRotateYToggled", Nothing, EventArgs.Empty)
        Assert.False(f.RotateXButton.Checked)
        Assert.Equal(gui.StrMenuItem(618), f.strActionMode)
        Run(f, "OnRotateYToggled", Nothing, EventArgs.Empty)
        Assert.False(f.tmrRotate.Enabled)
        Assert.Equal("", f.strActionMode)
    End Sub

End Class
