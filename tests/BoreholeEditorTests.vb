Imports VisLog
Imports C1.Win.C1FlexGrid

''' <summary>The borehole editor: edits in its grids, files loaded into them, Save and close or Cancel.</summary>
Public Class BoreholeEditorTests

    ''' <summary>
    ''' Writes the lines into AppData under the given name and returns the full path. An existing
    ''' file of that name is overwritten, so tests that reuse a name such as layers.txt each get
    ''' their own content.
    ''' </summary>
    Private Shared Function TextFile(ByVal name As String, ParamArray lines() As String) As String
        Dim file = Path.Combine(AppData, name)
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ''' <summary>Types values into a row of one of the editor's grids, each cell followed by the grid's AfterEdit (Nothing skips a cell).</summary>
    Private Shared Sub TypeRow(ByVal b As frmBoreholes, ByVal grid As C1FlexGrid, ByVal afterEdit As String, ByVal row As Integer, ParamArray values() As Object)
        ' The grid grows only when the target row is past its end, so typing into row 4 of a
        ' shorter grid adds rows up to index 4. Selecting the row before typing means handlers
        ' that read the current row see the typed one.
        If grid.Rows.Count <= row Then grid.Rows.Count = row + 1
        grid.Row = row
        ' A value's position is its column, starting at column 0. A Nothing entry neither sets the
        ' cell nor raises AfterEdit, so a call can touch a single column by padding the ones
        ' before it with Nothing.
        For c = 0 To values.Length - 1
            If values(c) IsNot Nothing Then
                grid.SetData(row, c, values(c))
                ' The handler is called by name with the grid as sender and the edited cell's row
                ' and column, standing in for the grid's own edit event.
                Run(b, afterEdit, grid, New RowColEventArgs(row, c))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs a click handler by name with no sender and empty event args. The answers are handed to
    ''' Answering for whatever forms the handler opens, and the list of shown forms is dropped.
    ''' </summary>
    Private Shared Sub Click(ByVal b As frmBoreholes, ByVal handler As String, ParamArray answers() As Action(Of Form))
        Answering(Sub() Run(b, handler, Nothing, EventArgs.Empty), answers)
    End Sub

    ''' <summary>
    ''' Opens the editor from the main window; the edit gets the shown editor and ends with Save and
    ''' close or Cancel. An edit that fails closes the editor, and its error fails the test.
    ''' </summary>
    Private Shared Function Edit(ByVal f As frmMain, ByVal work As Action(Of frmBoreholes)) As List(Of String)
        ' An exception from the edit is caught inside the answer, so it cannot escape while the
        ' editor is shown. The editor is closed at once, and the exception is rethrown after
        ' Answering has returned.
        Dim failure As Exception = Nothing
        Dim shown = Answering(Sub() Run(f, "OpenBoreholesDialog"), Sub(d)
                                                                      Try
                                                                          work(CType(d, frmBoreholes))
                                                                      Catch ex As Exception
                                                                          failure = ex : d.Close()
                                                                      End Try
                                                                  End Sub)
        If failure IsNot Nothing Then Throw failure
        Return shown
    End Function

    ''' <summary>
    ''' Titles come in the order of mdlVisLog.myTestholes, so the assertions check both the contents
    ''' and the order.
    ''' </summary>
    Private Shared Function Titles() As String()
        Return mdlVisLog.myTestholes.Select(Function(t) t.Title).ToArray()
    End Function

    ''' <summary>
    ''' The first edit adds a borehole BHX in row 4, after BH1 to BH3 in rows 1 to 3, and then
    ''' cancels. The source file's text and the three titles must be unchanged.
    ''' </summary>
    <Fact>
    Public Sub TypedAndLoadedBoreholesAreWhatTheMainWindowHoldsAfterSaveAndCloseAndCancelChangesNothing()
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("editor.VLG"))
        ' The file text is read before the edit, so Cancel can be checked as leaving the source
        ' file exactly as it was.
        Dim source = File.ReadAllText(mdlVisLog.strSourceFile)
        Edit(f, Sub(b)
                    Run(b, "AddBorehole", Nothing, EventArgs.Empty)
                    TypeRow(b, b.dgBoreholes, "dgBoreholes_AfterEdit", 4, "BHX", 5, 1, 1, 1)
                    Run(b, "OnCancelClick", Nothing, EventArgs.Empty)
                End Sub)
        Assert.Equal(source, File.ReadAllText(mdlVisLog.strSourceFile))
        Assert.Equal({"BH1", "BH2", "BH3"}, Titles())

        ' A comma-separated file with a ninth column, Rig, and a trailing empty line. It must
        ' yield the single borehole BH9, with 7 kept as its user data, and it replaces all of the
        ' loaded boreholes.
        Dim boreholes = TextFile("one.txt", "Title,Depth,X,Y,Z,GWL,Azimuth,Plunge,Rig", "BH9,8,110,220,48,2,0,0,7", "")
        ' The layers file quotes one line's fields and not the other's. The tests file mixes
        ' semicolon lines with a quoted, comma-separated one, and all three of its values must
        ' come through.
        Dim layers = TextFile("layers.txt", """2"",""FILL""", "3,CL")
        Dim tests = TextFile("tests.txt", "1;11", """2.5"",""19""", "4;30")
        Dim shown = Edit(f, Sub(b)
                                Click(b, "LoadBoreholesFile", ChooseFile(boreholes))
                                b.dgBoreholes.Row = 1
                                Answering(Sub()
                                              TypeRow(b, b.dgSoilLayers, "SaveSoilLayer", 1, 1.5, "CL")
                                              TypeRow(b, b.dgSoilLayers, "SaveSoilLayer", 2, 2, "SM")
                                          End Sub)
                                ' TypeRow leaves the row it typed selected, so the layers file
                                ' loaded after BHA is typed fills BHA, not BH9.
                                Run(b, "AddBorehole", Nothing, EventArgs.Empty)
                                ' The depth is typed with a unit as "12m" and must be read as 12.
                                ' The groundwater cell is skipped, so BHA's GWL must come out as
                                ' -1.
                                TypeRow(b, b.dgBoreholes, "dgBoreholes_AfterEdit", 2, "BHA", "12m", 140, 205, 52, Nothing, 0, 0)
                                Click(b, "LoadSoilLayersFile", ChooseFile(layers))
                                TypeRow(b, b.dgSPT, "SaveFieldTest", 1, 1, 14)
                                TypeRow(b, b.dgSPT, "SaveFieldTest", 2, 3, 21)
                                Run(b, "AddBorehole", Nothing, EventArgs.Empty)
                                TypeRow(b, b.dgBoreholes, "dgBoreholes_AfterEdit", 3, "BHB", 9, 105, 250, 49.5, 3, 45, 10)
                                ' BHB, typed last, is the selected borehole, so its field tests
                                ' are 11, 19 and 30 from the mixed-separator file.
                                Click(b, "LoadSptFile", ChooseFile(tests))
                                Answering(Sub()
                                              TypeRow(b, b.dgSoilLayers, "SaveSoilLayer", 1, 2, "FILL")
                                              TypeRow(b, b.dgSoilLayers, "SaveSoilLayer", 2, 7, "CL")
                                          End Sub)
                                Run(b, "OnSaveAndCloseClick", Nothing, EventArgs.Empty)
                            End Sub)
        Assert.Single(shown)
        Assert.Equal({"BH9", "BHA", "BHB"}, Titles())
        ' The first root node of the main window's tree must list the boreholes in the same order
        ' as the model.
        Assert.Equal({"BH9", "BHA", "BHB"}, f.tvBoreholes.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Dim nine = mdlVisLog.myTestholes(0), a = mdlVisLog.myTestholes(1), bhb = mdlVisLog.myTestholes(2)
        Assert.Equal({"CL", "SM"}, nine.Layers.Select(Function(l) l.SoilClass))
        Assert.Equal({"7"}, nine.UserData.Cast(Of String))
        Assert.Equal({12.0F, -1, 140, 205, 52}, {a.Depth, a.GWL, a.X, a.Y, a.Z})
        Assert.Equal({"FILL", "CL"}, a.Layers.Select(Function(l) l.SoilClass))
        ' The layer values act as thicknesses from BHA's top at Z 52. FILL of 2 runs from 52 to
        ' 50, and CL of 3 runs from 50 down to 47.
        Assert.Equal({52.0F, 50, 47}, {a.Layers(0).Z1, a.Layers(1).Z1, a.Layers(1).Z2})
        Assert.Equal({14.0F, 21}, a.FieldTests.Select(Function(t) t.TestValue))
        Assert.Equal({3.0F, 45, 10}, {bhb.GWL, bhb.Azimuth, bhb.Plunge})
        Assert.Equal({11.0F, 19, 30}, bhb.FieldTests.Select(Function(t) t.TestValue))
    End Sub

    ''' <summary>New, answered No: an empty project, whose editor's two boreholes are all that is drawn and saved.</summary>
    <Fact>
    Public Sub NewClearsTheModelAndTheEditorsBoreholesAreAllThatIsSaved()
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("before new.VLG"))
        ' Copies the Empty.VLG shipped beside the program into AppData\tmp, overwriting any copy
        ' left by an earlier run, before New is clicked.
        File.Copy(Path.Combine(Application.StartupPath, "Models", "Empty.VLG"), Path.Combine(AppData, "tmp", "Empty.VLG"), True)
        ' The answers are given in order: No to the first form New shows, then the steps below for
        ' the borehole editor.
        Dim shown = Answering(Sub() Run(f, "OnNewModelClick", Nothing, EventArgs.Empty), Reply(DialogResult.No),
                              Sub(d)
                                  Dim b = CType(d, frmBoreholes)
                                  ' The count of borehole nodes, section nodes and Polygon
                                  ' entities must add up to 0. This shows the model was already
                                  ' cleared before the editor opened.
                                  Assert.Equal(0, f.tvBoreholes.Nodes(0).Nodes.Count + f.tvSections.Nodes(0).Nodes.Count + f.Viewer.GetEntityArray().OfType(Of VTPackage.Entities.Polygon).Count())
                                  Assert.Equal("", mdlVisLog.myProject.JobTitle)
                                  Run(b, "AddBorehole", Nothing, EventArgs.Empty)
                                  TypeRow(b, b.dgBoreholes, "dgBoreholes_AfterEdit", 1, "N1", 5, 1, 1, 1)
                                  Run(b, "AddBorehole", Nothing, EventArgs.Empty)
                                  TypeRow(b, b.dgBoreholes, "dgBoreholes_AfterEdit", 2, "N2", 6, 9, 9, 2)
                                  Click(b, "OnSaveAndCloseClick", Reply(DialogResult.OK))
                              End Sub)
        ' The message answered inside Click belongs to that call's own Answering, so this count is
        ' of the forms answered here.
        Assert.Equal(2, shown.Count)
        Assert.Equal({"N1", "N2"}, Titles())
        Assert.Equal({"N1", "N2"}, f.tvBoreholes.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' Each of the two new boreholes is drawn as one CylinderWithTexture.
        Assert.Equal(2, f.Viewer.GetEntityArray().OfType(Of VTPackage.Entities.CylinderWithTexture).Count())
        Dim saved = Path.Combine(AppData, "new.VLG")
        f.strModelFilename = saved
        Run(f, "SaveModelFile", True)
        Assert.DoesNotContain("BH1", File.ReadAllText(saved))
        ' The emptied job title is saved as the label followed directly by a line break.
        Assert.Contains("JOB TITLE|" & Environment.NewLine, File.ReadAllText(saved))
    End Sub

    ''' <summary>
    ''' Loading boreholes replaces all of the model's, so the save keeps no borehole past the loaded
    ''' rows; a layers file split by semicolons fills the selected borehole, which keeps its own
    ''' user field and its empty groundwater cell.
    ''' </summary>
    <Fact>
    Public Sub ABoreholesFileReplacesAllBoreholesAndALayersFileFillsTheSelectedOne()
        Dim f = NewMainWindow()
        Dim model = TextFile("userdata.vlif", "Header", "1.5", "P", "3", "",
            "18166", "BH1", "10", "3", "100|200|50|0|0", "5", "18190", "1|12", "18258", "10|CL", "",
            "18166", "BH2", "12", "4", "130|210|51|0|0", "6", "18190", "1|10", "18258", "12|SM", "",
            "18166", "BH3", "9", "2.5", "120|240|49|0|0", "7", "18190", "2|15", "18258", "9|SP")
        ' The model is imported straight from text with ImportVislogFile. Because of that, the
        ' source file and job title are set by hand first.
        mdlVisLog.strSourceFile = model
        mdlVisLog.myProject.JobTitle = "P"
        f.ImportVislogFile(model)
        ' The empty line between BH7 and BH8 adds no borehole. BH7's empty GWL field must give -1,
        ' and the extra SPT column's 33 and 44 become each borehole's user data.
        Dim boreholes = TextFile("two.txt", "Title;Depth;X;Y;Z;GWL;Azimuth;Plunge;SPT", "BH7;6;100;200;50;;0;0;33", "", "BH8;7;120;230;51;2;0;0;44")
        Dim layers = TextFile("layers.txt", "1;CL", "5;SM")
        Dim unknown = TextFile("unknown soil.txt", "1;CL", "2;XX")
        Edit(f, Sub(b)
                    Click(b, "LoadBoreholesFile", ChooseFile(boreholes))
                    b.dgBoreholes.Row = 1
                    ' The file naming the unknown class XX shows a message, answered OK. BH7 still
                    ' ends with only CL and SM, so nothing from this file survives the next load.
                    Click(b, "LoadSoilLayersFile", ChooseFile(unknown), Reply(DialogResult.OK))
                    File.WriteAllText(unknown, "")
                    Click(b, "LoadSoilLayersFile", ChooseFile(layers))
                    Run(b, "OnSaveAndCloseClick", Nothing, EventArgs.Empty)
                End Sub)
        Assert.Equal({"BH7", "BH8"}, Titles())
        Dim seven = mdlVisLog.myTestholes(0)
        Assert.Equal({"CL", "SM"}, seven.Layers.Select(Function(l) l.SoilClass))
        Assert.Equal(-1, seven.GWL)
        Assert.Equal({"33"}, seven.UserData.Cast(Of String))
        Assert.Equal({"44"}, mdlVisLog.myTestholes(1).UserData.Cast(Of String))
    End Sub

    ''' <summary>
    ''' At scale 2, tests and layers typed (a decimal depth too, into an inserted row) and loaded in
    ''' the editor and a hole left with no water level are saved as typed.
    ''' </summary>
    <Fact>
    Public Sub FieldTestsLayersAndANoWaterLevelAreSavedAsTypedAtAnyScale()
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("scaled.VLG", "2"))
        Dim tests = TextFile("scaled tests.txt", "2;19", "6;25")
        Dim layers = TextFile("scaled layers.txt", "4;SM")
        Edit(f, Sub(b)
                    b.dgBoreholes.Row = 1
                    ' Types test depth 4 with value 15 into row 3 of BH1's test grid, then inserts
                    ' a row.
                    TypeRow(b, b.dgSPT, "SaveFieldTest", 3, 4, 15)
                    Click(b, "AddSptRow")
                    b.dgSPT.Row = 3 : b.dgSPT.Col = 0
                    ' The depth 3.5 goes through the grid's own editor. The grid's edit events
                    ' run, not a handler called by name as TypeRow does.
                    b.dgSPT.BeginEdit(True)
                    b.dgSPT.EditingControl.Text = "3.5"
                    b.dgSPT.EndEdit()
                    Click(b, "LoadSoilLayersFile", ChooseFile(layers))
                    b.dgBoreholes.Row = 2
                    ' Only column 5, the GWL, is typed with an empty string, so BH2 must be saved
                    ' with -1 right after its depth of 12.
                    TypeRow(b, b.dgBoreholes, "dgBoreholes_AfterEdit", 2, Nothing, Nothing, Nothing, Nothing, Nothing, "")
                    TypeRow(b, b.dgSoilLayers, "SaveSoilLayer", 4, 2)
                    ' Moving to BH3 and back shows that the depth typed into row 4 was kept. The
                    ' class SM is typed alone afterwards, and the save must hold 2|SM after BH2's
                    ' 7|SP.
                    b.dgBoreholes.Row = 3
                    b.dgBoreholes.Row = 2
                    Answering(Sub() TypeRow(b, b.dgSoilLayers, "SaveSoilLayer", 4, Nothing, "SM"))
                    b.dgBoreholes.Row = 3
                    ' BH3, now selected, gets 2;19 and 6;25, which must be saved unchanged at
                    ' scale 2.
                    Click(b, "LoadSptFile", ChooseFile(tests))
                    Run(b, "OnSaveAndCloseClick", Nothing, EventArgs.Empty)
                End Sub)
        Dim saved = File.ReadAllText(mdlVisLog.strSourceFile)
        ' The save must hold BH1's tests as 3|18, 3.5|15 and 4|15 in that order, followed by its
        ' loaded layer 4|SM.
        Assert.Contains("3|18" & vbCrLf & "3.5|15" & vbCrLf & "4|15" & vbCrLf & "18258" & vbCrLf & "4|SM" & vbCrLf, saved)
        Assert.Contains("7|SP" & vbCrLf & "2|SM" & vbCrLf, saved)
        Assert.Contains("BH2" & vbCrLf & "12" & vbCrLf & "-1" & vbCrLf, saved)
        Assert.Contains("2|19" & vbCrLf & "6|25" & vbCrLf, saved)
    End Sub

    <Fact>
    Public Sub DeletedClearedAndHiddenLayersTestsAndBoreholesStayOutOfTheSavedModel()
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("remove.VLG"))
        Dim yes = Reply(DialogResult.Yes)
        Edit(f, Sub(b)
                    b.dgBoreholes.Row = 1
                    b.dgSoilLayers.Row = 2
                    Click(b, "DeleteSoilLayer", yes)
                    b.dgSPT.Row = 1
                    Click(b, "RemoveSptRow", yes)
                    b.dgBoreholes.Row = 2
                    Click(b, "ClearSptGrid")
                    b.dgSoilLayers.Row = 2
                    ' Shift+Delete is sent through the layer grid's KeyDown handler and is
                    ' confirmed with Yes, like the delete button above.
                    Answering(Sub() Run(b, "dgSoilLayers_KeyDown", b.dgSoilLayers, New KeyEventArgs(Keys.Delete Or Keys.Shift)), yes)
                    b.dgSoilLayers.Row = 1
                    Click(b, "MoveSoilLayerDown")
                    b.dgBoreholes.Row = 3
                    ' Deleting BH3 must leave only BH1 and BH2 in the saved model.
                    Click(b, "DeleteBorehole", yes)
                    Run(b, "OnSaveAndCloseClick", Nothing, EventArgs.Empty)
                End Sub)
        Assert.Equal({"BH1", "BH2"}, Titles())
        Dim one = mdlVisLog.myTestholes(0), two = mdlVisLog.myTestholes(1)
        Assert.Equal({"FILL", "SM"}, one.Layers.Select(Function(l) l.SoilClass))
        ' BH1's bottom lies its two remaining layers below the top: 50 - 2 - 5 = 43, checked to
        ' three decimal places.
        Assert.Equal(50 - 2 - 5, one.BotPoint.Z, 3)
        Assert.Equal({18.0F}, one.FieldTests.Select(Function(t) t.TestValue))
        Assert.Equal({"FILL", "SP"}, two.Layers.Select(Function(l) l.SoilClass))
        ' BH2's cleared test grid still saves one test, valued 0.
        Assert.Equal({0.0F}, two.FieldTests.Select(Function(t) t.TestValue))
    End Sub

    ''' <summary>Scaling the site: a box left blank leaves its axis as it is.</summary>
    <Fact>
    Public Sub ScalingTheSiteLeavesTheAxisOfABlankBoxAsItIs()
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("scale.VLG"))
        Edit(f, Sub(b)
                    ' Only Alpha is given. The expected 200, 200, 50 means X is scaled by 2 while
                    ' the blank Beta and Gamma leave Y and Z as they were.
                    b.txt_Alpha.Text = "2" : b.txt_Beta.Text = "" : b.txt_Gamma.Text = ""
                    Answering(Sub() Run(b, "ScaleBoreholes", b.lnkScale, Nothing), Reply(DialogResult.Yes))
                    Run(b, "OnSaveAndCloseClick", Nothing, EventArgs.Empty)
                End Sub)
        Dim one = mdlVisLog.myTestholes(0)
        Assert.Equal({200.0F, 200, 50}, {one.X, one.Y, one.Z})
    End Sub

End Class
