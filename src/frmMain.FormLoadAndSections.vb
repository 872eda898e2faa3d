Imports VTPackage
Imports VTPackage.Entities
Imports VTPackage.Utilities

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Any failing line below is skipped and the next one runs. Err keeps the last error until
        ' it is cleared.
        On Error Resume Next

        'Copy license files to user folder (needed when running as standard user)

        Dim myAppdataLoc As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData

        'License file
        If Not System.IO.File.Exists(myAppdataLoc & StringTable.StringTable.GetString(11236)) Then
            ' Copies happen only when the first file is missing from the user folder. Existing
            ' copies of the other files are overwritten.
            System.IO.File.Copy(Application.StartupPath & StringTable.StringTable.GetString(11236), myAppdataLoc & StringTable.StringTable.GetString(11236), True)
            System.IO.File.Copy(Application.StartupPath & StringTable.StringTable.GetString(20712), myAppdataLoc & StringTable.StringTable.GetString(20712), True)
            System.IO.File.Copy(Application.StartupPath & StringTable.StringTable.GetString(20744), myAppdataLoc & StringTable.StringTable.GetString(20744), True)
            System.IO.File.Copy(Application.StartupPath & StringTable.StringTable.GetString(20778), myAppdataLoc & StringTable.StringTable.GetString(20778), True)
            System.IO.File.Copy(Application.StartupPath & StringTable.StringTable.GetString(20816), myAppdataLoc & StringTable.StringTable.GetString(20816), True)
            System.IO.File.Copy(Application.StartupPath & StringTable.StringTable.GetString(360), myAppdataLoc & StringTable.StringTable.GetString(360), True)
            ' A failure in any of the six copies leaves Err set, so one message covers them all.
            If Err.Number <> 0 Then
                MsgBox(StringTable.StringTable.GetString(20840) & Err.Description, MsgBoxStyle.Exclamation)
            End If
        End If

        lblVer.Text = SoftwareName & StringTable.StringTable.GetString(3294) & My.Application.Info.Version.ToString

        'Set path to Application
        SaveSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(20946), StringTable.StringTable.GetString(20974), Application.ExecutablePath)

        ' Unless a call in between changes it, this makes lblKey disabled and the trial block run
        ' further down.
        IsTrialVersion = True

        ' -- set status of tools
        EnableButtons()

        Viewer.Visible = True
        Me.Opacity = 100.0

        ' --- set UI default language
        ActiveLanguage = CInt(GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(20992), StringTable.StringTable.GetString(21012), CStr(1)))

        ' ActiveLanguage defaults to 1 when no setting is saved. A non-numeric saved value makes
        ' CInt fail, and that line is skipped.
        LoadLanguageUI()

        lblLicenseHolder.Text = LicenseHolder

        ' -- default types for soil related tables
        PopulateSoilTypes()

        ' --- Set default feature library
        SetDefaultGrouping(Viewer)

        _bottomSurface = New PolygonsWithTexture()
        _waterSurface = New PolygonsWithTexture()

        '--- Deal with command line arguments
        Dim Arg As String

        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor

        ' -- fill treeview with empty nodes
        tvBoreholes.Nodes.Add(StringTable.StringTable.GetString(18144))
        ' Other methods rely on Nodes(0) existing in both trees.
        tvSections.Nodes.Add(StringTable.StringTable.GetString(20318))

        InitializeViewer()

        LoadSceneProperties()

        SimLabComposer_Path = ReadInstallPathFromRegistry()

        ' Needs at least two items in cmbView.
        cmbView.SelectedIndex = 1

        _ignoreControlEvents = False
        ' The label contrast uses BackgroundColor as it stands here, before the saved value is
        ' read further down.
        CreateColorRamps()

        tlbrMain.BackColor = Color.White
        menuMain.BackColor = tlbrMain.BackColor

        lvProps.Font = Me.Font
        lvProps.ForeColor = Color.Brown


        ' --- Look for default value of properties in registry
        mySceneProps.BackgroundColor = GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(21028), StringTable.StringTable.GetString(21044), StringTable.StringTable.GetString(21062))
        ' The defaults are CStr of a Boolean, which CBool parses back. A bad stored value skips
        ' the line and keeps the earlier value.
        mySceneProps.ShowBHname = CBool(GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(21076), StringTable.StringTable.GetString(21098), CStr(True)))
        mySceneProps.ShowTestholeNamesWhenHiding = CBool(GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(21076), StringTable.StringTable.GetString(21120), CStr(True)))
        mySceneProps.ZoomExtentWhenRotating = CBool(GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(21150), StringTable.StringTable.GetString(21174), CStr(False)))

        mySceneProps.ShowGridlinesBoundingBox = CBool(GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(21202), StringTable.StringTable.GetString(21224), CStr(True)))
        mySceneProps.ShowGridlinesBottomAlways = CBool(GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(21202), StringTable.StringTable.GetString(21248), CStr(True)))
        ' A stored colour must be in ParseColor's "R-G-B" form.
        mySceneProps.Gridlines_FaceColor = ParseColor(GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(21202), StringTable.StringTable.GetString(21278), StringTable.StringTable.GetString(21300)))
        mySceneProps.Gridlines_LinesColor = ParseColor(GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(21202), StringTable.StringTable.GetString(21326), StringTable.StringTable.GetString(21350)))
        mySceneProps.DefaultGroupingLibrary = GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(6104), StringTable.StringTable.GetString(11034), mySceneProps.DefaultGroupingLibrary)
        mySceneProps.UseDominantColors = CBool(GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(21376), StringTable.StringTable.GetString(21396), CStr(False)))


        'Need to save "path to application" under VisLog for these buttons
        SaveSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(8406), StringTable.StringTable.GetString(21434), Application.ExecutablePath)

        ' Only arguments ending with the project suffix are loaded, in the order given; others are
        ' ignored.
        For Each Arg In My.Application.CommandLineArgs
            If Arg.EndsWith(StringTable.StringTable.GetString(784)) Then
                LoadVislogFile(Arg)
            End If
        Next

        ' Needs at least four items in lvProps.
        lvProps.Items.Item(3).Checked = True

        lblKey.Enabled = Not IsTrialVersion

        SetLightsEnabled(True)

        Me.Cursor = Cursors.Default

        ' -- show help for trial Version
        If IsTrialVersion Then
            ' The help dialog shows unless the saved setting is False.
            If CBool(GetSetting(StringTable.StringTable.GetString(750), StringTable.StringTable.GetString(21446), StringTable.StringTable.GetString(21458), CStr(True))) Then frmTrialHelp.ShowDialog()
            ' The bundled file loads after any command-line files.
            LoadVislogFile(Application.StartupPath & StringTable.StringTable.GetString(21470))
        End If

        lnkNewVersion.Text = StringTable.StringTable.GetString(21524) & myProject.LatestVersion & StringTable.StringTable.GetString(21552)
        lnkNewVersion.Visible = myProject.NewerVersionAvailable

    End Sub

    ''' <summary>
    ''' Expects three dash-separated integers, red-green-blue; for example "255-0-128" gives opaque
    ''' (255, 255, 0, 128). Parts after the third are ignored. Fewer than three parts, or a value
    ''' outside 0 to 255, throws, so callers must handle the failure.
    ''' </summary>
    Private Function ParseColor(ByVal ColorString As String) As System.Drawing.Color
        Dim Alpha As Integer = 255
        Dim Red As Integer = CInt(ColorString.Split("-"c)(0))
        Dim Green As Integer = CInt(ColorString.Split("-"c)(1))
        Dim Blue As Integer = CInt(ColorString.Split("-"c)(2))

        Return Color.FromArgb(Alpha, Red, Green, Blue)
    End Function

    ''' <summary>
    ''' Builds the two colour ramps and adds them to Viewer. A failure after the first AddColorRamp
    ''' leaves only the first one added. Errors are shown rather than thrown.
    ''' </summary>
    Private Sub CreateColorRamps()

        ' -- procedure where I do the update of the ColorRamp
        Dim myFont As Font
        Dim myFont2 As Font
        Dim myColor As Color

        Dim DataMaxValue As Single
        Dim DataMinValue As Single

        ' --- create color ramp
        Dim I As Int16

        Try

            ' --- set definitions common to both color Ranges
            myFont = New Font(StringTable.StringTable.GetString(19202), 9, FontStyle.Regular, GraphicsUnit.Millimeter)
            myFont2 = New Font(StringTable.StringTable.GetString(19202), 10, FontStyle.Bold, GraphicsUnit.Millimeter)

            ' --- set definitions of ground dependent ColorRamp
            _fieldTestRamp = New ColorRamp

            With _fieldTestRamp

                myColor = Color.FromName(mySceneProps.BackgroundColor)

                .Intervals = 10
                .AboveColor = Color.Green
                .BelowColor = Color.Brown

                .Footer.Text = ""

                .Label.Font = myFont
                ' The label colour is the inverse of the background; White (255,255,255) gives
                ' black (0,0,0). An unknown colour name has R, G and B of 0, which gives a white
                ' label.
                .Label.Color = Color.FromArgb(255, 255 - myColor.R, 255 - myColor.G, 255 - myColor.B)

                .Caption.Font = myFont2
                .Caption.Text = StringTable.StringTable.GetString(21584)

                .Caption.Color = Color.Brown
                .AutoUpdated = True

            End With

            Viewer.AddColorRamp(_fieldTestRamp)

            ' --- ColorRamp for groundlogs

            DataMaxValue = Single.MinValue
            DataMinValue = Single.MaxValue

            _parameterRamp = New ColorRamp

            With _parameterRamp
                .AboveColor = Color.Red
                .BelowColor = Color.Blue

                'Find Max and Min value of parameter
                For I = 0 To myTestholes.Length - 1
                    Dim v As Single = GetTestholeValue(I)
                    If v > DataMaxValue Then DataMaxValue = v
                    If v < DataMinValue Then DataMinValue = v
                Next

                ' Copies label and caption styling from the first ramp, so it must already be set
                ' up above.
                .Label.Color = _fieldTestRamp.Label.Color
                .Label.Font = myFont

                .Caption.Text = cmbParam.Text

                .Caption.Color = _fieldTestRamp.Caption.Color
                .Caption.Font = myFont2

                .Intervals = 10

                .Footer.Text = ""

                ' Maximum comes first, then minimum.
                .SetMaxMinValue(DataMaxValue, DataMinValue)

                .Update(Viewer)
            End With

            Viewer.AddColorRamp(_parameterRamp)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, StringTable.StringTable.GetString(21624))
        End Try

    End Sub


    ' --- Transect Treeview

    ' -- transect treeview initialization
    Private Sub LoadSectionNodes(Optional ByVal NewSection As Boolean = False)

        ' Errors on individual nodes, such as a bad Tag index, are skipped.
        On Error Resume Next
        Dim trvSubNode1 As TreeNode
        Dim trvSubNode2 As TreeNode

        With tvSections

            .CheckBoxes = True

            For Each trvSubNode1 In .Nodes(0).Nodes

                For Each trvSubNode2 In trvSubNode1.Nodes

                    ' -- restore original name of boreholes
                    trvSubNode2.Text = myTestholes(CInt(Val(trvSubNode2.Tag))).Title
                    trvSubNode2.ImageIndex = 0
                    trvSubNode2.SelectedImageIndex = 0
                    ' add borehole to current section list
                    _ignoreControlEvents = True
                    trvSubNode2.Checked = True
                    _ignoreControlEvents = False
                Next
                trvSubNode1.ImageIndex = 1
                trvSubNode1.SelectedImageIndex = 1

                ' -- select by default only the first section
                If NewSection Then
                    _ignoreControlEvents = True
                    trvSubNode1.Checked = True
                    _ignoreControlEvents = False
                End If
            Next

            ' The placeholder is itself a level-1 node, so it counts in Nodes.Count when new
            ' sections are numbered.
            If .Nodes.Item(0).Nodes.Count = 0 Then .Nodes.Item(0).Nodes.Add(StringTable.StringTable.GetString(21656))

            .ExpandAll()

        End With

    End Sub


    ' -- add a new section node to the sections treeview
    Private Sub OnAddSectionClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSectionNew.Click
        ' -- action that takes place when user presses New Section button
        Dim NewSecNode As TreeNode

        ' --- We have to add the main node first to the treeview
        Try

            ' The number is the current section count plus one. After a deletion names can repeat;
            ' with sections 1, 2 and 3, deleting 2 makes the next one "3" again.
            NewSecNode = New TreeNode(StringTable.StringTable.GetString(21680) & CStr(tvSections.Nodes(0).Nodes.Count + 1), 1, 1)
            ' Checked is set before the node joins the tree, so no check event runs for it.
            NewSecNode.Checked = True
            tvSections.Nodes(0).Nodes.Add(NewSecNode)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "")
        End Try


    End Sub

    Private Sub PropagateSectionCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)

        ' -- check/uncheck all entities depending on state of current entity
        ' -- repaint scene
        Dim trvSubNode1 As TreeNode
        Dim trvSubNode2 As TreeNode

        ' _ignoreControlEvents is raised around programmatic Checked changes so this handler returns early
        ' instead of reimporting once per node.
        If _ignoreControlEvents Then Exit Sub

        If e.Node.Level = 0 Then

            ' The root check cascades to every section and borehole. The flag stops those nested
            ' changes from re-entering this handler, so only the single reimport below runs.
            _ignoreControlEvents = True

            For Each trvSubNode1 In tvSections.Nodes.Item(0).Nodes
                For Each trvSubNode2 In trvSubNode1.Nodes
                    trvSubNode2.Checked = tvSections.Nodes.Item(0).Checked
                Next trvSubNode2
                trvSubNode1.Checked = tvSections.Nodes.Item(0).Checked
            Next trvSubNode1

            _ignoreControlEvents = False

        End If

        ' For a section or borehole node there is no cascade; only the scene is reimported.
        If Not _ignoreControlEvents Then ReimportWithDefaults()

    End Sub

    Private Sub OnSectionDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim trvCurNode As System.Windows.Forms.TreeNode
        Dim selectedNode As System.Windows.Forms.TreeNode
        Dim Pt As Point
        Dim P As Point

        ' Needs at least six items in lvProps.
        lvProps.Items.Item(5).Checked = True

        'Convert the mouse coordinates from screen to client
        P = New Point(e.X, e.Y)
        ' e.X and e.Y are screen coordinates, so they must be converted before GetNodeAt.
        Pt = CType(sender, TreeView).PointToClient(P)

        ' Get Data from DataObject (drag source)
        selectedNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)

        'now see wich isthe node where to add
        trvCurNode = CType(sender, TreeView).GetNodeAt(Pt)

        ' A drop on empty space, away from any node, is ignored.
        If trvCurNode Is Nothing Then Exit Sub

        'add it
        Try

            ' following code not tested. I can drag and drop a borehole on a branch, but only to the
            ' last section node branch
            If trvCurNode.Level <> 1 Then

                ' Dropping on the root creates a new section and uses it as the target. Dropping
                ' on a borehole uses that borehole's section.
                If trvCurNode.Level = 0 Then
                    tvSections.Nodes.Item(0).Nodes.Add(StringTable.StringTable.GetString(21702) & CStr(tvSections.Nodes.Item(0).Nodes.Count + 1))
                    trvCurNode = tvSections.Nodes.Item(0).LastNode
                Else
                    trvCurNode = trvCurNode.Parent
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' add the copy of the selected node(I hope all goes ok)
        trvCurNode.Nodes.Add(selectedNode.Clone)

        trvCurNode.LastNode.ImageIndex = 0
        tvSections.ExpandAll()
        tvSections.SelectedNode = trvCurNode.LastNode
        DrawScene(False)
        trvCurNode.Checked = True

    End Sub

    Private Sub OnSectionDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub OnBoreholeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' selecting a borehole (updates properties)
        ' suspect that below can cause the problem with the propertieslistview select and not setting

        On Error Resume Next

        ' -- pictures/textures depend on project parameters
        ShowSelectedBorehole()

    End Sub

    Private Sub OnBoreholeItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs)
        ' Root nodes are not draggable; only boreholes are.
        If CType(e.Item, TreeNode).Level = 0 Then
            ' I only allow to drag items from second level treeview
            Exit Sub
        End If

        tvBoreholes.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub


    Private Sub OnDeleteSectionClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSectionDelete.Click

        ' very easy to do
        Dim trvSel As TreeNode

        trvSel = tvSections.SelectedNode

        If trvSel Is Nothing Then Exit Sub

        ' The root cannot be deleted. A level-2 selection removes just that borehole from its
        ' section.
        If trvSel.Level = 0 Then Exit Sub

        If MsgBox(StringTable.StringTable.GetString(21722) & trvSel.Text & StringTable.StringTable.GetString(21740), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        trvSel.Remove()
        DrawScene(False)

    End Sub

    Private Sub OnMoveSectionDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSectionDown.Click
        ' very easy to do
        Dim Tmp1 As String
        Dim Tmp2 As String

        If tvSections.SelectedNode Is Nothing Then Exit Sub

        ' -- element can not be moved down
        If tvSections.SelectedNode.NextNode Is Nothing Then Exit Sub

        ' -- if treeview element is not a borehole in a section
        If tvSections.SelectedNode.Level <> 2 Then Exit Sub

        ' Only Text and Tag are swapped, not the node objects. Checked state and image indices
        ' stay at their positions. Tag comes back as a String after CStr.
        Tmp1 = tvSections.SelectedNode.NextNode.Text
        Tmp2 = CStr(tvSections.SelectedNode.NextNode.Tag)
        tvSections.SelectedNode.NextNode.Text = tvSections.SelectedNode.Text
        tvSections.SelectedNode.NextNode.Tag = tvSections.SelectedNode.Tag
        tvSections.SelectedNode.Text = Tmp1
        tvSections.SelectedNode.Tag = Tmp2
        DrawScene(False)

        ' highlight moved element
        tvSections.SelectedNode = tvSections.SelectedNode.NextNode
        'The sort algorithm above will leave the correct node NOT
        'selected. Get this with the following. Also note this retains
        'the TreeView's focus.
        tvSections.Select()

    End Sub

    Private Sub OnMoveSectionUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSectionUp.Click
        ' very easy to do
        Dim Tmp1 As String
        Dim Tmp2 As String

        If tvSections.SelectedNode Is Nothing Then Exit Sub

        ' -- element can not be moved up
        If tvSections.SelectedNode.PrevNode Is Nothing Then Exit Sub

        ' -- if treeview element is not a borehole in a section
        If tvSections.SelectedNode.Level <> 2 Then Exit Sub

        ' Same swap as moving down: Text and Tag trade places, and other node state stays put.
        Tmp1 = tvSections.SelectedNode.PrevNode.Text
        Tmp2 = CStr(tvSections.SelectedNode.PrevNode.Tag)
        tvSections.SelectedNode.PrevNode.Text = tvSections.SelectedNode.Text
        tvSections.SelectedNode.PrevNode.Tag = tvSections.SelectedNode.Tag
        tvSections.SelectedNode.Text = Tmp1
        tvSections.SelectedNode.Tag = Tmp2
        DrawScene(False)

        'highlight moved element
        tvSections.SelectedNode = tvSections.SelectedNode.PrevNode
        'The sort algorithm above will leave the correct node NOT
        'selected. Get this with the following. Also note this retains
        'the TreeView's focus.
        tvSections.Select()

    End Sub


End Class
