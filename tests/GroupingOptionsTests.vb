Imports VisLog

''' <summary>The soil groups manager (libraries saved, refused, loaded back, set as default, pattern
''' images) and the Options dialog.</summary>
Public Class GroupingOptionsTests

    ''' <summary>
    ''' The library file that ships beside the program. The tests load it as a starting set of
    ''' groups, and copy it whenever they need a library of their own to change or delete.
    ''' </summary>
    Private Shared ReadOnly DefaultGroups As String = Path.Combine(Application.StartupPath, "DefaultGroupes.txt")

    ''' <summary>The manager as the program opens it, over the user's soil list.</summary>
    Private Shared Function OpenManager() As frmGrouping
        File.Copy(Path.Combine(Application.StartupPath, "SoilsList.dat"), Path.Combine(AppData, "SoilsList.dat"), True)
        mdlVisLog.SoilTypes.Clear()
        ' Clearing before repopulating keeps SoilTypes from holding classes left by an earlier
        ' test.
        mdlVisLog.PopulateSoilTypes()
        ' A fresh SceneProps drops any DefaultGroupingLibrary stored by another test, such as the
        ' one that sets a default library.
        mdlVisLog.mySceneProps = New SceneProps
        Dim f As New frmGrouping
        ' Show, not ShowDialog, so the form's Load runs and the call still returns. The test can
        ' then drive the grids, and Visible later tells whether a save closed the form.
        f.Show()
        Return f
    End Function

    Private Shared Function ClassRow(ByVal f As frmGrouping, ByVal title As String) As C1.Win.C1FlexGrid.Row
        ' FindRow looks in column 1 from row 0 for the whole title, ignoring case and without
        ' wrapping around. The row it returns is read by column name, such as "Group".
        Return f.dgSoilTypes.Rows(f.dgSoilTypes.FindRow(title, 1, 0, False, True, False))
    End Function

    <Fact>
    Public Sub ASavedLibraryLoadsBackWithItsGroupsAndImagesAndSavesAgainUnchanged()
        Dim library = Path.Combine(AppData, "Round trip.spgl")
        Dim f = OpenManager()
        ' LoadLibrary is private, so it is reached through Run; it fills both grids from the
        ' shipped library.
        Run(f, "LoadLibrary", DefaultGroups)
        ' Moving CL into SILT makes the saved library differ from the shipped one, so reloading it
        ' shows whether the change was kept.
        ClassRow(f, "CL")("Group") = "SILT"
        ' The text of cmbLibraries names the file that the Save button writes.
        f.cmbLibraries.Text = library
        ' A successful save shows one message box, answered OK, and then closes the manager.
        Dim shown = Answering(Sub() f.btnSave.PerformClick(), Reply(DialogResult.OK))
        Assert.Contains("saved succcessfully", String.Join(";", shown))
        Assert.False(f.Visible)
        ' CL's line in the soil list still reads "CL|Lean clay", so the group assignment lives in
        ' the library and not in the soil list.
        Assert.Equal("CL|Lean clay", File.ReadAllLines(Path.Combine(AppData, "SoilsList.dat")).First(Function(l) l.StartsWith("CL|")))
        Dim g = OpenManager()
        ' Selecting the saved library in a fresh manager is what loads it back.
        g.cmbLibraries.SelectedItem = library
        Assert.Equal("SILT", ClassRow(g, "CL")("Group"))
        Assert.Equal("CLAY", ClassRow(g, "CH")("Group"))
        Dim silt = g.dgGroups.FindRow("SILT", 1, 0, False, True, False)
        ' The same grid is read as a DataGridView, whose rows sit one below the count FindRow
        ' gives, hence silt - 1. The Tag of cell 1 holds the pattern image loaded with the group.
        Assert.NotNull(DirectCast(g.dgGroups, DataGridView).Rows(silt - 1).Cells(1).Tag)
        Dim written = File.ReadAllText(library)
        shown = Answering(Sub() g.btnSave.PerformClick(), Reply(DialogResult.OK))
        Assert.Contains("saved succcessfully", String.Join(";", shown))
        ' Saving a library that was only loaded must write the same text again, so loading and
        ' saving agree on the file's layout.
        Assert.Equal(written, File.ReadAllText(library))
    End Sub

    <Fact>
    Public Sub ASaveIsRefusedWhileAClassIsLeftWithoutAGroup()
        Dim library = Path.Combine(AppData, "Refused.spgl")
        ' Removing any copy left by an earlier run means the File.Exists check below reflects only
        ' this test.
        File.Delete(library)
        Dim f = OpenManager()
        ' New Library opens a file dialog, answered with the path; the manager then names that
        ' path in cmbLibraries.
        Answering(Sub() f.btnNewLibrary.PerformClick(), ChooseFile(library))
        Assert.Equal(library, f.cmbLibraries.Text)
        Assert.Equal("7", ClassRow(f, "SM")("Group"))
        Run(f, "LoadLibrary", DefaultGroups)
        ' Putting SM into PEAT leaves it outside the group its message names.
        ClassRow(f, "SM")("Group") = "PEAT"
        Dim shown = Answering(Sub() f.btnSave.PerformClick(), Reply(DialogResult.OK))
        ' The refused save puts SM back in '7', marks it "not in a group", leaves SP's column
        ' empty, writes no file and keeps the manager open.
        Assert.Contains("should be assigned to group '7'", String.Join(";", shown))
        Assert.Equal("7", ClassRow(f, "SM")("Group"))
        Assert.Equal("not in a group", ClassRow(f, "SM")("ClassTitleInGroup"))
        Assert.Equal("", ClassRow(f, "SP")("ClassTitleInGroup"))
        Assert.False(File.Exists(library))
        Assert.True(f.Visible)
        ' With SM restored by the refusal, the same save now succeeds.
        shown = Answering(Sub() f.btnSave.PerformClick(), Reply(DialogResult.OK))
        Assert.Contains("saved succcessfully", String.Join(";", shown))
        ' The library lists a group's title on one line and its classes, comma-separated, on the
        ' next. For example, the lines "7" then "SM,SC" give ElementAt(1) = "SM,SC", and the split
        ' holds SM.
        Assert.Contains("SM", File.ReadAllLines(library).SkipWhile(Function(l) l <> "7").ElementAt(1).Split(","c))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheChosenLibraryAndWithNoneChosenDeletesNothing()
        Dim library = Path.Combine(AppData, "Doomed.spgl")
        ' Deleting a copy leaves the shipped file in place for the other tests.
        File.Copy(DefaultGroups, library, True)
        Dim f = OpenManager()
        f.cmbLibraries.Text = library
        ' Delete asks for confirmation; Yes removes the file and also its entry in the list.
        Answering(Sub() f.btnDelete.PerformClick(), Reply(DialogResult.Yes))
        Assert.False(File.Exists(library))
        Assert.DoesNotContain(library, f.cmbLibraries.Items.Cast(Of String))
        Dim count = f.cmbLibraries.Items.Count
        f.cmbLibraries.Text = ""
        ' With no library named, Delete removes no entry even when Yes is given. An answer no
        ' dialog takes is simply left in the queue.
        Answering(Sub() f.btnDelete.PerformClick(), Reply(DialogResult.Yes))
        Assert.Equal(count, f.cmbLibraries.Items.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub TheLibrarySetAsDefaultIsStoredAndReadForTheDrawing()
        Dim library = Path.Combine(AppData, "Chosen.spgl")
        Dim f = OpenManager()
        Run(f, "LoadLibrary", DefaultGroups)
        ClassRow(f, "CL")("Group") = "SILT"
        ' SaveLibrary called directly shows no message box, unlike the Save button, so the manager
        ' stays open for the Default button.
        Assert.Empty(Answering(Sub() Run(f, "SaveLibrary", library)))
        f.cmbLibraries.Text = library
        Answering(Sub() f.btnDefault.PerformClick(), Reply(DialogResult.Yes))
        ' The default is stored in the program's settings under section "DefaultLibraries", key
        ' "Grouping", and in mySceneProps as well.
        Assert.Equal(library, GetSetting(mdlVisLog.SoftwareName, "DefaultLibraries", "Grouping"))
        Assert.Equal(library, mdlVisLog.mySceneProps.DefaultGroupingLibrary)
        ' SetDefaultGrouping reads the stored default with no dialogs, so CL takes SILT from the
        ' saved library.
        Assert.Empty(Answering(Sub() mdlVisLog.SetDefaultGrouping(New VTPackage.ViewerControl)))
        Assert.Equal("SILT", CType(mdlVisLog.SoilTypes("CL"), mdlVisLog.SoilType).Grouping.Title)
        ' Nine group textures are built once the library is applied.
        Assert.Equal(9, mdlVisLog.AllGroupTextures.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub ALibrarySavedInTheManagerIsDrawnAtOnceAModelReopensWithItAndOneSavedWithTheDefaultDrawsWithTheDefault()
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("grouped.VLG"))
        ' OpenGroupingDialog shows the manager modally. The answer drives it while it is open, and
        ' the nested Answering replies to the save's message.
        Answering(Sub() Run(f, "OpenGroupingDialog"), Sub(d)
                                                          Dim g = CType(d, frmGrouping)
                                                          Run(g, "LoadLibrary", DefaultGroups)
                                                          ClassRow(g, "CL")("Group") = "SILT"
                                                          g.cmbLibraries.Text = Path.Combine(AppData, "Site Lib.spgl")
                                                          Answering(Sub() g.btnSave.PerformClick(), Reply(DialogResult.OK))
                                                      End Sub)
        ' A function, so each call reads the SoilTypes table as it is at that moment;
        ' NewMainWindow and LoadVislogFile replace that table.
        Dim cl = Function() CType(mdlVisLog.SoilTypes("CL"), mdlVisLog.SoilType).Grouping.Title
        ' Saving in the manager applies the library to the drawing at once, before any model is
        ' saved.
        Assert.Equal("SILT", cl())
        f.strModelFilename = Path.Combine(AppData, "grouped saved.VLG")
        Run(f, "SaveModelFile", True)
        Dim reopened = NewMainWindow()
        ' A new main window reloads the soil types with the default grouping, so CL is back to
        ' "Clay" until the saved model is opened.
        Assert.Equal("Clay", cl())
        ' Opening the saved model applies its library with no dialogs.
        Assert.Empty(Answering(Sub() Run(reopened, "LoadVislogFile", f.strModelFilename)))
        Assert.Equal("SILT", cl())
        ' The library's text is kept so the check below shows that saving it unchanged from the
        ' manager rewrites it identically.
        Dim siteLib = Path.Combine(AppData, "Site Lib.spgl"), written = File.ReadAllText(siteLib)
        File.Copy(DefaultGroups, Path.Combine(AppData, "Default.spgl"), True)
        Dim shownLibrary As String = "", shownGroup As Object = Nothing
        Answering(Sub() Run(reopened, "OpenGroupingDialog"), Sub(d)
                                                                Dim g = CType(d, frmGrouping)
                                                                ' The manager opened over the reopened model shows
                                                                ' that model's library, with CL in SILT.
                                                                shownLibrary = g.cmbLibraries.Text : shownGroup = ClassRow(g, "CL")("Group")
                                                                Answering(Sub() g.btnSave.PerformClick(), Reply(DialogResult.OK))
                                                            End Sub)
        Assert.Equal(siteLib, shownLibrary)
        Assert.Equal("SILT", shownGroup)
        Assert.Equal(written, File.ReadAllText(siteLib))
        ' Groups.xml is overwritten with the shipped groups, so a model naming it groups CL as
        ' "Clay" again.
        File.Copy(DefaultGroups, Path.Combine(AppData, "VisLog", "Groups.xml"), True)
        Dim withDefault = WriteModel("default groups.VLG")
        ' The GROUPINGLIBRARY line goes right after "VIEW:None", inside the scene properties
        ' section of the model that WriteModel writes.
        File.WriteAllText(withDefault, File.ReadAllText(withDefault).Replace("VIEW:None", "VIEW:None" & vbCrLf & "GROUPINGLIBRARY:Groups.xml"))
        Assert.Empty(Answering(Sub() Run(reopened, "LoadVislogFile", withDefault)))
        Assert.Equal("Clay", cl())
    End Sub

    <Fact>
    Public Sub PatternImagesAreTakenFromTheImagesFolderOnly()
        Dim f = OpenManager()
        Run(f, "LoadLibrary", DefaultGroups)
        ' The selected row of dgGroups is the group whose pattern the Open button sets.
        f.dgGroups.Row = f.dgGroups.FindRow("SAND", 1, 0, False, True, False)
        Dim outside = Path.Combine(AppData, "outside.bmp")
        ' A pattern copied outside the images folder, so choosing it must be refused.
        File.Copy(Path.Combine(Application.StartupPath, "images", "G7.bmp"), outside, True)
        ' The file dialog is followed by a message naming the images directory, answered OK.
        Dim shown = Answering(Sub() f.btnOpen.PerformClick(), ChooseFile(outside), Reply(DialogResult.OK))
        Assert.Contains("images directory", String.Join(";", shown))
        ' A bare name from the images folder shows only the file dialog, and column 2 of the SAND
        ' row takes that name and not a full path.
        shown = Answering(Sub() f.btnOpen.PerformClick(), ChooseFile("G7.bmp"))
        Assert.Equal(1, shown.Count)
        Assert.Equal("G7.bmp", f.dgGroups.Rows(f.dgGroups.Row)(2))
        f.Close()
    End Sub

    <Fact>
    Public Sub TheHelpButtonHandsTheHelpFileAndTheManagersTopicToTheSystemsOpener()
        ' The environment variable names the file where the system's opener records the command it
        ' was given. Deleting the file first makes WaitForText wait for this run's command and not
        ' an old one.
        Dim log = Environment.GetEnvironmentVariable("VISLOG_OPENER_LOG")
        File.Delete(log)
        Dim f = OpenManager()
        ' The handler is called directly, with the CancelEventArgs the HelpButtonClicked event
        ' would pass.
        Run(f, "frmGrouping_HelpButtonClicked", f, New ComponentModel.CancelEventArgs)
        f.Close()
        ' The expected command joins the help file's path and the manager's topic after "::". The
        ' opener runs as a separate process, so WaitForText polls up to 50 times, every 100 ms.
        Assert.Equal("xdg-open ms-its:" & Application.StartupPath & "/BurnTool_en.chm::/Grouping_Library", WaitForText(log, Function(t) t <> "").Trim())
    End Sub

    <Fact>
    Public Sub SavedOptionsRedrawTheSceneInTheChosenBackgroundAndKeepTheChosenTexture()
        Dim f = NewMainWindow(), opt As frmOptions = Nothing
        Run(f, "LoadVislogFile", WriteModel("options.VLG"))
        Answering(Sub() f.btnOptions.PerformClick(),
                  Sub(o)
                      opt = DirectCast(o, frmOptions)
                      ' Closing in Finally ends the modal loop even if a step throws; otherwise
                      ' the call that opened Options would never return.
                      Try
                          opt.cmbBackground.Text = "Black"
                          opt.TabControl1.SelectedTab = opt.TabPage1
                          ' The assertion on ActiveTextures.Sand shows that index 6 is the type
                          ' whose texture "sand01" sets.
                          opt.lstType.SelectedIndex = 6
                          opt.lvImages.Items("sand01").Selected = True
                          opt.btnSave.PerformClick()
                      Finally
                          opt.Close()
                      End Try
                  End Sub)
        ' Colors are compared by ARGB value, because Color equality also compares whether a color
        ' is named, and Color.Black is named.
        Assert.Equal(Color.Black.ToArgb(), f.Viewer.BackColor.ToArgb())
        Assert.NotNull(opt.picZoom.Image)
        Assert.Equal("sand01", mdlVisLog.mySceneProps.ActiveTextures.Sand)
        ' The background choice is stored in the settings under section "VisLog", key "BG".
        Assert.Equal("Black", GetSetting("Gallara", "VisLog", "BG"))
    End Sub

End Class
