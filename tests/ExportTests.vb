Imports System.Drawing.Imaging
Imports System.Xml.Linq
Imports VisLog
Imports VTPackage.Entities

''' <summary>The exports (image, DXF, binary, Google Earth, 3D PDF), the geometry imports, printing and recording.</summary>
Public Class ExportTests

    ''' <summary>
    ''' Four folders up from the program's folder. The PDF test uses it to reach the SimLabComposer
    ''' stub and its log.
    ''' </summary>
    Private Shared ReadOnly Repo As String = Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", "..", ".."))

    Private Shared Function OpenModel() As frmMain
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("export.VLG"))
        Return f
    End Function

    ''' <summary>Picks the file type in a file dialog's type box, then types the file name and saves.</summary>
    Private Shared Function ChooseFile(ByVal fileName As String, ByVal filterIndex As Integer) As Action(Of Form)
        Return Sub(d)
                   ' Picks the first combo box whose items contain "(*." as file filters. The
                   ' filter index counts from 1, like FileDialog.FilterIndex, so 1 is taken off
                   ' for SelectedIndex.
                   Descendants(d).OfType(Of ComboBox).First(Function(c) c.Items.Cast(Of Object).Any(Function(x) x.ToString().Contains("(*."))).SelectedIndex = filterIndex - 1
                   Helpers.ChooseFile(fileName)(d)
               End Sub
    End Function

    Private Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        ' Recursive and lazy, with each control listed before its own children, down to every
        ' nesting level.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    <Fact>
    Public Sub TheViewIsSavedAsAnImageInTheChosenFormat()
        Dim f = OpenModel()
        Dim file = Path.Combine(AppData, "view.png")
        IO.File.Delete(file)
        ' Filter index 2 saves as PNG. Then every seventh pixel in each direction must match a
        ' fresh copy of the screen.
        Answering(Sub() Run(f, "OnSaveImageClick", Nothing, EventArgs.Empty), ChooseFile(file, 2))
        Using saved As New Bitmap(file), screen = f.Viewer.CopyScreen()
            Assert.Equal(ImageFormat.Png, saved.RawFormat)
            Assert.Equal(screen.Size, saved.Size)
            For x = 0 To saved.Width - 1 Step 7
                For y = 0 To saved.Height - 1 Step 7
                    Assert.Equal(screen.GetPixel(x, y), saved.GetPixel(x, y))
                Next
            Next
        End Using
        ' A metafile holds the view as a 24-bit bitmap after its records' fields, rows from the bottom up.
        For Each kind In {(5, ImageFormat.Wmf, 68), (6, ImageFormat.Emf, 168)}
            ' The extension comes from the format's name, so the files become view.Wmf and
            ' view.Emf next to view.png.
            Dim meta = Path.ChangeExtension(file, kind.Item2.ToString())
            IO.File.Delete(meta)
            Answering(Sub() Run(f, "OnSaveImageClick", Nothing, EventArgs.Empty), ChooseFile(meta, kind.Item1))
            Using saved = Image.FromFile(meta), screen = f.Viewer.CopyScreen()
                Assert.Equal(kind.Item2, saved.RawFormat)
                ' Each pixel row takes three bytes, padded up to a multiple of four. A width of
                ' 101 gives 303 bytes, 306 after adding 3, and 304 after clearing the low two
                ' bits.
                Dim bytes = IO.File.ReadAllBytes(meta), stride = (screen.Width * 3 + 3) And Not 3
                For x = 0 To screen.Width - 1 Step 7
                    For y = 0 To screen.Height - 1 Step 7
                        ' The row is flipped, so screen row 0 is read from the last stored row.
                        ' The three bytes are read in blue, green, red order to rebuild the
                        ' colour.
                        Dim p = kind.Item3 + 40 + (screen.Height - 1 - y) * stride + x * 3
                        Assert.Equal(screen.GetPixel(x, y), Color.FromArgb(bytes(p + 2), bytes(p + 1), bytes(p)))
                    Next
                Next
            End Using
        Next
    End Sub

    <Fact>
    Public Sub TheSceneExportsAsDxfWithItsLayersAndImportsBack()
        Dim f = OpenModel()
        Dim ents = f.Viewer.GetEntityArray().Where(Function(e) e.Visible).ToArray()
        ' Clears one name and gives two others spaces, so the export's renaming and the import's
        ' spelling of names can both be checked.
        ents(0).Name = "" : ents(1).Name = "Geology top" : ents(2).Name = "Field tests"
        Dim file = Path.Combine(AppData, "scene.dxf")
        IO.File.Delete(file)
        Dim shown = Answering(Sub() Run(f, "OnExportDxfClick", Nothing, EventArgs.Empty), Helpers.ChooseFile(file), Reply(DialogResult.OK))
        Assert.Contains("saved successfully", String.Join(";", shown))
        Assert.Equal("Unnamed Layer 1", ents(0).Name)
        Assert.Equal(Color.DarkGreen, ents(1).Color)
        f.Viewer.Clear()
        Answering(Sub() Run(f, "ImportDXFToolStripMenuItem_Click", Nothing, EventArgs.Empty), Helpers.ChooseFile(file))
        Dim back = f.Viewer.GetEntityArray()
        ' Names come back with spaces turned into underscores. The entity named Field tests does
        ' not come back, and the label BH3 returns as a TextEntity.
        Assert.Contains(back, Function(e) e.Name = "Unnamed_Layer_1")
        Assert.Contains(back, Function(e) e.Name = "Geology_top")
        Assert.DoesNotContain(back, Function(e) e.Name.StartsWith("Field"))
        Assert.Contains(back, Function(e) TypeOf e Is TextEntity AndAlso e.Text = "BH3")
    End Sub

    <Fact>
    Public Sub TheSceneExportsAsABinaryFileAndImportsBack()
        Dim f = OpenModel()
        Dim before = f.Viewer.GetEntityArray()
        Dim file = Path.Combine(AppData, "scene.bin")
        IO.File.Delete(file)
        Answering(Sub() Run(f, "BinaryFormatToolStripMenuItem_Click", Nothing, EventArgs.Empty), Helpers.ChooseFile(file), Reply(DialogResult.OK))
        f.Viewer.Clear()
        Answering(Sub() Run(f, "mnuImportBinary_Click", Nothing, EventArgs.Empty), Helpers.ChooseFile(file))
        Dim back = f.Viewer.GetEntityArray()
        ' Entities are compared in order by type name, name and vertex count. An entity without
        ' vertices adds nothing for the count, since the null length joins as an empty string.
        Assert.Equal(before.Select(Function(e) e.GetType().Name & e.Name & e.Vertices?.Length), back.Select(Function(e) e.GetType().Name & e.Name & e.Vertices?.Length))
    End Sub

    <Fact>
    Public Sub AnObjMeshReplacesTheScene()
        Dim f = OpenModel()
        Dim file = Path.Combine(AppData, "box.obj")
        ' Four vertices, two triangles and a group named lid.
        IO.File.WriteAllLines(file, {"v 0 0 0", "v 10 0 0", "v 10 10 0", "v 0 10 5", "g lid", "f 1 2 3", "f 1 3 4"})
        Answering(Sub() Run(f, "ImportOBJToolStripMenuItem_Click", Nothing, EventArgs.Empty), Helpers.ChooseFile(file))
        ' The scene must hold exactly one entity, so the import replaced everything loaded before.
        ' Its 6 vertices mean each of the two faces keeps its own three, even though vertices 1
        ' and 3 are shared.
        Dim mesh = Assert.Single(f.Viewer.GetEntityArray())
        Assert.Equal("lid", mesh.Name)
        Assert.Equal(6, mesh.Vertices.Length)
    End Sub

    <Fact>
    Public Sub GoogleEarthGetsOneKmlDocumentWithBoreholesAtTheirConvertedPositionsSectionsAndLegendViews()
        Dim f = OpenModel()
        ' The path of the opener's log comes from the environment. The file is deleted first, so
        ' only this run's opening is found there.
        Dim log = Environment.GetEnvironmentVariable("VISLOG_OPENER_LOG")
        IO.File.Delete(log)
        Dim shown = Answering(Sub() Run(f, "OnExportGoogleEarthClick", Nothing, EventArgs.Empty),
                              Sub(d)
                                  Dim ge = CType(d, frmGoogleEarth)
                                  ge.cmbZoneNumber.Text = "10" : ge.cmbZoneLetter.Text = "N"
                                  Run(ge, "HelpLink_LinkClicked", Nothing, Nothing)
                                  ge.btnRunGE.PerformClick()
                              End Sub)
        Assert.Single(shown)
        Dim opened = WaitForText(log, Function(t) t.Contains(".kml") AndAlso t.Contains("spatialreference.org"))
        ' The line ending in .kml is taken, and its first 9 characters are cut off to leave the
        ' file path.
        Dim kml = opened.Split({vbLf}, StringSplitOptions.None).First(Function(l) l.EndsWith(".kml")).Substring(9)
        Assert.Equal(Path.Combine(AppData, Path.GetFileName(Path.GetDirectoryName(kml)), "export.kml"), kml)
        Assert.True(IO.File.Exists(Path.Combine(Path.GetDirectoryName(kml), "legend.png")))
        Dim all = XDocument.Load(kml).Descendants().ToList()
        Dim named = Function(n As String) all.Where(Function(e) e.Name.LocalName = n)
        ' Each Point's placemark must be named by its parent's first child element, in borehole
        ' order.
        Assert.Equal({"BH1", "BH2", "BH3"}, named("Point").Select(Function(p) p.Parent.Elements().First().Value))
        ' The polygon count is taken from the form's private _entities list, counting only
        ' PolygonWithTexture items.
        Assert.Equal(CType(Field(f, "_entities"), IEnumerable).OfType(Of PolygonWithTexture).Count(), named("Polygon").Count())
        Assert.Equal({"0", "0", "60", "120", "180", "240", "300", "360"}, named("heading").Select(Function(e) e.Value))
        ' Easting 100, northing 200 in zone 10N, worked out apart from the program.
        Dim first = named("Placemark").First().Descendants().First(Function(e) e.Name.LocalName = "coordinates").Value.Split(","c)
        Assert.Equal(-127.48785, Double.Parse(first(0), Globalization.CultureInfo.InvariantCulture), 4)
        Assert.Equal(0.001803877, Double.Parse(first(1), Globalization.CultureInfo.InvariantCulture), 6)
    End Sub

    <Fact>
    Public Sub The3DPdfExportHandsItsSettingsAndStateScriptToTheComposer()
        Dim f = OpenModel()
        Dim record = Path.Combine(Repo, "stubs", "SimLabComposer", "composer.log")
        IO.File.Delete(record)
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\SimLab Soft\SimLab Composer", "", Path.Combine(Repo, "stubs", "SimLabComposer"))
        ' The install path is read while the machine key exists. The key is deleted in Finally, so
        ' it is gone even if the read throws.
        Try
            mdlVisLog.SimLabComposer_Path = mdlVisLog.ReadInstallPathFromRegistry()
        Finally
            My.Computer.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\SimLab Soft")
        End Try
        ' False lets the delete pass when the user key is missing.
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\VTSimLabComposer", False)
        Dim shown = Answering(Sub() Run(f, "OnExportPdfClick", Nothing, EventArgs.Empty), Sub(d) CType(d, frmPDFsettings).btnBuild.PerformClick())
        Assert.Contains("Document created on", Assert.Single(shown))
        ' The run that writes the state file has ended before the one that reads it starts.
        Assert.Contains("SimLabStates.spf] [-actions]", File.ReadAllText(record))
        Assert.True(IO.File.Exists(Path.Combine(AppData, "tmp.dxf")))
        ' The text is waited for until it splits into three parts on "== call", that is, until two
        ' calls are logged.
        Dim text = WaitForText(record, Function(t) t.Split({"== call"}, StringSplitOptions.None).Length = 3, 100, 200)
        Assert.Contains("[-run] [" & AppData & "\Register.sre] [-actions] [" & AppData & "\Temp\SimLabStates.cs]", text)
        Assert.Contains("<value name=""ProjectType""", text)
        Assert.Contains("StateScript_Line14", text)
        ' The legend drawn with its title alone is 30 pixels high.
        Assert.Contains("""ProjectLegendHeight""" & vbLf & "type=""string"">30<", text)
        Assert.Contains("""ProjectLegendWidth""" & vbLf & "type=""string"">" & f.picLegend.Width & "<", text)
        ' A script that can't be written is reported (the click runs after the answer has
        ' returned, so the message it shows is answered too).
        Dim temp = Path.Combine(AppData, "Temp")
        ' With the Temp folder moved away, the state script cannot be written. It is moved back in
        ' Finally, even if the export throws.
        Directory.Move(temp, temp & ".away")
        Try
            shown = Answering(Sub() Run(f, "OnExportPdfClick", Nothing, EventArgs.Empty),
                              Sub(d) d.BeginInvoke(New MethodInvoker(Sub()
                                                                         CType(d, frmPDFsettings).btnBuild.PerformClick()
                                                                         d.Close()
                                                                     End Sub)), Reply(DialogResult.OK))
        Finally
            Directory.Move(temp & ".away", temp)
        End Try
        ' The second form shown must be the one naming the script that could not be written.
        Assert.Contains("SimLabStates.cs", shown(1))
        ' The settings dialog offers one background colour at a time.
        Dim choices As New List(Of String)
        Answering(Sub() Run(f, "OnPdfSettingsClick", Nothing, EventArgs.Empty),
                  Sub(d)
                      Dim choice = Function() String.Join(",", Descendants(d).OfType(Of RadioButton).Where(Function(r) r.Checked).Select(Function(r) r.Name))
                      choices.Add(choice())
                      Descendants(d).OfType(Of RadioButton).First(Function(r) r.Name = "rbBackgColorTrans").Checked = True
                      choices.Add(choice())
                      d.DialogResult = DialogResult.Cancel
                  End Sub)
        Assert.Equal({"rbBackgColorWhite", "rbBackgColorTrans"}, choices)
    End Sub

    <Fact>
    Public Sub APrintedPageHoldsSixViewsTurnedBy60Degrees()
        Dim f = OpenModel()
        Using page As New Bitmap(850, 1100), g = Graphics.FromImage(page)
            g.Clear(Color.White)
            Run(f, "OnPrintPageDrawRotatedImages", Nothing, New Printing.PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), Nothing))
            ' Samples six cells, two across and three down. Even cells start at x 50 and odd ones
            ' at x 425, with each row of cells 300 pixels lower. In each cell, 20 columns 16
            ' pixels apart and 15 rows 20 pixels apart give 300 pixels; for example, cell 3 starts
            ' at x 425, y 350.
            Dim cells = Enumerable.Range(0, 6).Select(Function(i) String.Concat(Enumerable.Range(0, 300).Select(Function(k) page.GetPixel(If(i Mod 2 = 0, 50, 425) + (k Mod 20) * 16, 50 + (i \ 2) * 300 + (k \ 20) * 20).ToArgb()))).ToList()
            Assert.Equal(6, cells.Distinct().Count())
            ' No cell may be all white, and the six cells must all differ.
            Assert.DoesNotContain(cells, Function(c) c = String.Concat(Enumerable.Repeat(Color.White.ToArgb(), 300)))
        End Using
    End Sub

    <Fact>
    Public Sub ARecordingSavesFramesBesideTheChosenFile()
        Dim f = OpenModel()
        Dim movie = Path.Combine(AppData, "movie.avi"), frames = Path.Combine(AppData, "movie_timelapse")
        ' The frames folder is removed first, so only frames from this recording are counted.
        If Directory.Exists(frames) Then Directory.Delete(frames, True)
        Answering(Sub() Run(f, "OnRecordMovieClick", Nothing, EventArgs.Empty), Reply(DialogResult.OK), Helpers.ChooseFile(movie))
        ' Messages are pumped for half a second between starting and stopping, so frames can be
        ' saved in between.
        Dim until = Now.AddMilliseconds(500)
        While Now < until
            Application.DoEvents()
        End While
        Dim shown = Answering(Sub() Run(f, "OnRecordMovieClick", Nothing, EventArgs.Empty), Reply(DialogResult.OK))
        Assert.Contains("completed", String.Join(";", shown))
        Assert.True(Directory.GetFiles(frames, "*.png").Length > 1)
        ' After the second click stops the recording, the record button's Tag is back to an empty
        ' string.
        Assert.Equal("", CStr(f.btnRecord.Tag))
    End Sub

End Class
