' Handles the main form's export and layer-display commands. It saves the viewer image as a raster
' file or as a metafile built byte by byte, and writes the visible entities to a DXF file. It also
' maps an eight-item property list onto scene layers. List indices 0 to 7 mean the same layers in
' every handler: ground, water and bottom surface, testholes, field tests, profiles, gridlines and
' GI index. Checkboxes set the on/off flags in mySceneProps, the trackbar sets each layer's
' transparency, and both go through ApplyVisibility, which also places the legends. The remaining
' handlers import Vislog data, start a new project from an empty template and save the model.
Imports VTPackage.Entities
Imports VTPackage.Widgets
Imports VTPackage.IO
Imports C1.Win.C1FlexGrid
Imports VTPackage
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for a file name and format, then saves the viewer image; nothing happens on Cancel.
    ''' FilterIndex is 1-based and follows the order of the Filter string, so indices 1 to 4 use a
    ''' GDI+ encoder while 5 (Wmf) and 6 (Emf) go to SaveMetafile.
    ''' </summary>
    Private Sub SaveScreenshot()
        With GetSaveDialog()
            .InitialDirectory = Application.StartupPath
            .Filter = "Bmp files (*.bmp)|*.bmp|Png files (*.png)|*.png|Tif files (*.tif)|*.tif|Gif files (*.gif)|*.gif|Wmf files (*.wmf)|*.wmf|Emf files (*.emf)|*.emf"
            .FilterIndex = 1
            .RestoreDirectory = True
            .FileName = ""
            If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ' Repaints the form once the dialog has closed, before the viewer image is copied.
                Me.Refresh()
                Me.Cursor = Cursors.WaitCursor
                Dim ffile As System.Drawing.Bitmap = Viewer.CopyScreen()
                Select Case .FilterIndex
                    Case 1
                        ffile.Save(.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                    Case 2
                        ffile.Save(.FileName, System.Drawing.Imaging.ImageFormat.Png)
                    Case 3
                        ffile.Save(.FileName, System.Drawing.Imaging.ImageFormat.Tiff)
                    Case 4
                        ffile.Save(.FileName, System.Drawing.Imaging.ImageFormat.Gif)
                    Case 5
                        SaveMetafile(ffile, .FileName, False)
                    Case 6
                        SaveMetafile(ffile, .FileName, True)
                End Select
                ' The bitmap is disposed here, after whichever format was written.
                ffile.Dispose()
                Me.Cursor = Cursors.Default
            End If
        End With
    End Sub

    ''' <summary>
    ''' GDI+ has no encoder for metafiles (asked for one, it writes a PNG), so a WMF or EMF holds the
    ''' screenshot as one 24-bit device-independent bitmap: a placeable WMF with a StretchDIB record,
    ''' or an EMF with a StretchDIBits record, each drawn at 96 dpi.
    ''' </summary>
    Private Shared Sub SaveMetafile(ByVal bmp As Bitmap, ByVal fileName As String, ByVal enhanced As Boolean)
        ' Each DIB row holds 3 bytes a pixel, rounded up to a multiple of 4: for w = 5, the 15
        ' bytes become (15 + 3) And Not 3 = 16.
        Dim w As Integer = bmp.Width, h As Integer = bmp.Height, stride As Integer = (w * 3 + 3) And Not 3
        ' The bitmap: a BITMAPINFOHEADER, then the rows from the bottom up, each padded to 4 bytes.
        Dim dib(40 + stride * h - 1) As Byte
        ' The writer fills the start of dib in place. Ten 4-byte little-endian integers make
        ' exactly the 40-byte header, and the positive height marks the rows as bottom-up.
        Using bw As New BinaryWriter(New MemoryStream(dib))
            For Each v As Integer In {40, w, h, &H180001, 0, stride * h, 3780, 3780, 0, 0}
                bw.Write(v)
            Next
        End Using
        ' LockBits converts to 24 bits a pixel whatever the source format, so each row copied
        ' below is exactly w * 3 bytes of pixels.
        Dim data As System.Drawing.Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, w, h), System.Drawing.Imaging.ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        For y As Integer = 0 To h - 1
            ' Source row y lands in DIB row h - 1 - y, which flips the top-down bitmap. Only w * 3
            ' bytes are copied, so the padding keeps the zeros the new array started with.
            System.Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, dib, 40 + (h - 1 - y) * stride, w * 3)
        Next
        ' The pixels are released before the file is opened; dib now holds everything both formats
        ' need.
        bmp.UnlockBits(data)
        ' File.Create replaces any existing file of that name.
        Using bw As New BinaryWriter(File.Create(fileName))
            If enhanced Then
                ' EMR_HEADER (bounds in pixels, frame in 0.01 mm), EMR_STRETCHDIBITS, EMR_EOF.
                For Each v As Integer In {1, 88, 0, 0, w - 1, h - 1, 0, 0, w * 2540 \ 96, h * 2540 \ 96, &H464D4520, &H10000, 188 + dib.Length, 3, 1, 0, 0, 0, w, h, w * 254 \ 960, h * 254 \ 960,
                                          81, 80 + dib.Length, 0, 0, w - 1, h - 1, 0, 0, 0, 0, w, h, 80, 40, 120, dib.Length - 40, 0, &HCC0020, w, h}
                    ' Frame and millimetre sizes both assume 96 pixels an inch: for w = 960 the
                    ' frame is 960 * 2540 \ 96 = 25400 hundredths of a mm, and 960 * 254 \ 960 =
                    ' 254 mm.
                    bw.Write(v)
                Next
                ' The DIB follows the 80-byte head of the StretchDIBits record, which is why its
                ' header offset is 80 and its bits offset 120 (80 + 40). The sizes add up as the
                ' header states: 88 + (80 + dib.Length) + 20 = 188 + dib.Length.
                bw.Write(dib)
                For Each v As Integer In {14, 20, 0, 16, 20}
                    bw.Write(v)
                Next
            Else
                ' Placeable header (key, bounding box, units an inch, checksum of its first ten
                ' words), META_HEADER, META_STRETCHDIB, META_EOF. Sizes count 16-bit words.
                Dim rec As Integer = (28 + dib.Length) \ 2, sum As Short = 0
                ' rec is the StretchDIB record length in 16-bit words: 28 bytes of fields plus the
                ' DIB. dib.Length is 40 plus a multiple of 4, so the division by 2 is exact.
                For Each v As Short In {&HCDD7S, &H9AC6S, 0S, 0S, 0S, CShort(w), CShort(h), 96S, 0S, 0S}
                    ' The checksum XORs the ten words exactly as written, so changing any header
                    ' value changes it too.
                    sum = sum Xor v
                    bw.Write(v)
                Next
                bw.Write(sum)
                ' &H90001 written as one Integer gives the words 1 and 9 in little-endian order.
                ' The file size of 12 + rec words is the 9-word header, the rec-word record and
                ' the 3-word end record, and rec is also the largest record.
                bw.Write(&H90001) : bw.Write(&H300S) : bw.Write(12 + rec) : bw.Write(0S) : bw.Write(rec) : bw.Write(0S)
                ' The record starts with its size in words and its function word, followed by a
                ' 4-byte value and a 0 word, which together with the eight words below make the 28
                ' bytes counted in rec.
                bw.Write(rec) : bw.Write(&HF43S) : bw.Write(&HCC0020) : bw.Write(0S)
                ' The coordinates are stored last-first: source height, width, y and x, then
                ' destination height, width, y and x. Both are w by h, so the picture is not
                ' scaled.
                For Each v As Short In {h, w, 0, 0, h, w, 0, 0}
                    bw.Write(v)
                Next
                bw.Write(dib)
                ' The end record: the Integer 3 is its size in words and the 0 word its function.
                bw.Write(3) : bw.Write(0S)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button both run the interactive export.
    ''' </summary>
    Private Sub OnExportDxfClick(ByVal d As Object, ByVal e As System.EventArgs) Handles mnuExportDXF.Click, btnSaveDXF.Click
        Me.ExportDxf(False)
    End Sub

    ''' <summary>
    ''' IsCommandLine skips the dialog and the success message and writes tmp.dxf in the user's
    ''' application data folder.
    ''' </summary>
    Private Overloads Sub ExportDxf(Optional ByVal IsCommandLine As Boolean = False)
        Dim sw As TextWriter = Nothing
        Try
            With GetSaveDialog()
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
                .Filter = "Dxf files (*.dxf)|*.dxf"
                .FilterIndex = 1
                .RestoreDirectory = True
                If Not IsCommandLine Then
                    If (.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then
                        Return
                    End If
                Else
                    .FileName = .InitialDirectory & "\tmp.dxf"
                End If
                Me.Cursor = Cursors.WaitCursor
                Viewer.ZoomExtents()
                ' The writer is declared outside the Try, so the Catch can close it when writing
                ' fails part-way.
                sw = New StreamWriter(.FileName, False)
                DXFExporter.WriteHeader(sw)
                Dim ents As Entity() = Viewer.GetEntityArray()
                ' cnt counts visible entities only, so the third visible unnamed entity becomes
                ' "Unnamed Layer 3" whatever its position in the array.
                Dim cnt As Integer = 0
                For Each ent As Entity In ents
                    If ent.Visible Then
                        cnt += 1
                        ' Names are set on the live entity and stay after the export; filling them
                        ' in also keeps the StartsWith calls below from running on Nothing.
                        If ent.Name Is Nothing Then
                            ent.Name = "Unnamed Layer " & cnt
                        ElseIf ent.Name = "" Then
                            ent.Name = "Unnamed Layer " & cnt
                        End If
                        ' No prefix here starts another, so at most one color applies, and it
                        ' changes the entity itself.
                        If ent.Name.StartsWith("Geol") Then ent.Color = Color.DarkGreen
                        If ent.Name.StartsWith("Groundwater") Then ent.Color = Color.Brown
                        If ent.Name.StartsWith("Lab") Then ent.Color = Color.Blue
                        If ent.Name.StartsWith("Sect") Then ent.Color = Color.Yellow
                        ' Visible entities named with the Field prefix are still named and
                        ' counted, but left out of the file.
                        If Not ent.Name.StartsWith("Field") Then ent.SaveDXF(sw)
                    End If
                Next
                ' The footer closes what WriteHeader began, and the writer is closed before the
                ' message and the reimport.
                DXFExporter.WriteFooter(sw)
                sw.Close()
                If Not IsCommandLine Then
                    MsgBox("The file has been saved successfully: " & .FileName, MsgBoxStyle.Information)
                End If
                Call ReimportWithDefaults()
            End With
        Catch ex As Exception
            ' Any exception in the Try, including one from ReimportWithDefaults, resets the
            ' cursor, closes an open writer and shows its message.
            Me.Cursor = Cursors.Default
            If sw IsNot Nothing Then sw.Close()
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Val reads the leading number, so "17" gives 17 Mod 15 = 2 (Red), and text with no leading
    ''' number gives 0 (Orange). CInt rounds the remainder, so "7.6" gives 8 (DarkCyan). "14.6"
    ''' rounds to 15 and a negative ID leaves a negative remainder; neither matches a case, and the
    ''' default Color is returned.
    ''' </summary>
    Private Function GetPaletteColor(ByVal ID As String) As Color
        On Error Resume Next
        Dim i As Integer
        i = CInt(Val(ID) Mod 15)
        Select Case i
            Case 0
                GetPaletteColor = Color.Orange
            Case 1
                GetPaletteColor = Color.Blue
            Case 2
                GetPaletteColor = Color.Red
            Case 3
                GetPaletteColor = Color.Green
            Case 4
                GetPaletteColor = Color.DarkBlue
            Case 5
                GetPaletteColor = Color.DarkOrange
            Case 6
                GetPaletteColor = Color.DarkOliveGreen
            Case 7
                GetPaletteColor = Color.DarkSlateGray
            Case 8
                GetPaletteColor = Color.DarkCyan
            Case 9
                GetPaletteColor = Color.DarkTurquoise
            Case 10
                GetPaletteColor = Color.DarkOrchid
            Case 11
                GetPaletteColor = Color.DarkMagenta
            Case 12
                GetPaletteColor = Color.DarkSeaGreen
            Case 13
                GetPaletteColor = Color.DarkGoldenrod
            Case 14
                GetPaletteColor = Color.DodgerBlue
        End Select
    End Function
    Private Sub ApplyPropValue(ByVal d As Object, ByVal e As System.EventArgs)
        ' Falls back to the first item when nothing is selected, so the trackbar then drives the
        ' ground surface.
        If lvProps.SelectedItems.Count = 0 Then lvProps.Items(0).Selected = True
        With Me.propTrackbar
            ' Each case stores the trackbar value and then applies it. Under ApplyVisibility a
            ' value of 0 hides the layer rather than setting its transparency to 0.
            Select Case lvProps.SelectedItems.Item(0).Index
                Case 0
                    mySceneProps.GroundSurfaceTrans = .Value
                    ApplyVisibility(_groundSurface, .Value)
                Case 1
                    mySceneProps.WaterSurfaceTrans = .Value
                    ApplyVisibility(_waterSurface, .Value)
                Case 2
                    mySceneProps.BottomSurfaceTrans = .Value
                    ApplyVisibility(_bottomSurface, .Value)
                Case 3
                    mySceneProps.TestholesTrans = .Value
                    ApplyVisibility(_cylinderItems, .Value)
                    ' Markers stay at 255 when testhole names are to show while the testholes are
                    ' hidden; otherwise they follow the cylinders.
                    ApplyVisibility(_testholeMarkers, IIf(mySceneProps.ShowTestholeNamesWhenHiding, 255, .Value))
                Case 4
                    mySceneProps.FieldTestsTrans = .Value
                    ApplyVisibility(_fieldTestEntities, .Value)
                Case 5
                    mySceneProps.ProfilesTrans = .Value
                    ApplyVisibility(_entities, .Value)
                Case 6
                    mySceneProps.GridlinesTrans = .Value
                    ApplyVisibility(_gridPolygons, .Value)
                Case 7
                    mySceneProps.GIindexTrans = .Value
                    ApplyVisibility(_giIndexSurface, .Value)
            End Select
        End With
        ' Invalidate and DrawScene(False) run after every change.
        Viewer.Invalidate()
        DrawScene(False)
    End Sub
    ''' <summary>
    ''' Booleans arrive here converted to Single, so True is -1 and False is 0. A value of zero or
    ''' less shows or hides the layer and keeps its transparency: -1 shows it and 0 hides it. A
    ''' positive value shows the layer at that transparency. When target is Nothing the call returns early, so the
    ''' legend layout below is not refreshed either.
    ''' </summary>
    Private Sub ApplyVisibility(ByVal target As Object, ByVal value As Single)
        If target Is Nothing Then
            Return
        End If
        ' Errors raised while setting members are ignored, and the run goes on with the next
        ' statement.
        On Error Resume Next
        If TypeOf target Is Collection Then
            Dim v As Entity
            For Each v In CType(target, Collection)
                If value <= 0 Then
                    v.Visible = (value <> 0)
                Else
                    v.Visible = True
                    v.Transparency = value
                End If
            Next
        Else
            If value <= 0 Then
                ' target is late-bound, so the Single is converted: -1 becomes True and 0 becomes
                ' False, just as in the Collection branch.
                target.Visible = value
            Else
                target.Visible = True
                target.Transparency = value
            End If
        End If
        ' The legends are placed again on every call from the current flags. The secondary legend
        ' sits at 50 when field tests are on; the primary legend drops to 200 below it, or takes
        ' 50 when it is alone.
        If mySceneProps.FieldTests Then
            Me._secondaryLegend.Visible = True
            Me._secondaryLegend.Top = 50
        Else
            Me._secondaryLegend.Visible = False
        End If
        If mySceneProps.GIindex Then
            If mySceneProps.FieldTests Then
                Me._primaryLegend.Top = 200
            Else
                Me._primaryLegend.Top = 50
            End If
            Me._primaryLegend.Visible = True
        Else
            Me._primaryLegend.Visible = False
        End If
    End Sub
    Private Sub OnPropItemChecked(ByVal d As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)
        ' While _ignoreControlEvents is True, check changes leave the scene properties untouched.
        If Me._ignoreControlEvents Then
        Else
            ' The checked item becomes the only selection, so a later trackbar change in
            ' ApplyPropValue acts on this layer.
            Me.lvProps.SelectedItems.Clear()
            e.Item.Selected = True
            Me.Cursor = Cursors.WaitCursor
            Select Case e.Item.Index
                Case 0
                    mySceneProps.GroundSurface = e.Item.Checked
                    ' Ground surface and GI index exclude each other: checking either one unchecks
                    ' the other (see case 7).
                    If e.Item.Checked Then Me.lvProps.Items(7).Checked = False
                    ApplyVisibility(_groundSurface, mySceneProps.GroundSurface)
                Case 1
                    mySceneProps.WaterSurface = e.Item.Checked
                    ApplyVisibility(_waterSurface, mySceneProps.WaterSurface)
                Case 2
                    mySceneProps.BottomSurface = e.Item.Checked
                    ApplyVisibility(_bottomSurface, mySceneProps.BottomSurface)
                Case 3
                    mySceneProps.Testholes = e.Item.Checked
                    ApplyVisibility(_cylinderItems, mySceneProps.Testholes)
                    ' The Boolean Or passes as -1 or 0, so the markers show when either flag is
                    ' set, and their transparency is kept.
                    ApplyVisibility(_testholeMarkers, (mySceneProps.ShowTestholeNamesWhenHiding Or mySceneProps.Testholes))
                Case 4
                    mySceneProps.FieldTests = e.Item.Checked
                    ApplyVisibility(_fieldTestEntities, mySceneProps.FieldTests)
                    Me._secondaryLegend.Visible = e.Item.Checked
                Case 5
                    mySceneProps.Profiles = e.Item.Checked
                    ApplyVisibility(_entities, mySceneProps.Profiles)
                    ' The first node of tvSections mirrors the profiles flag.
                    If Me.tvSections.Nodes.Count > 0 Then Me.tvSections.Nodes(0).Checked = mySceneProps.Profiles
                Case 6
                    mySceneProps.Gridlines = e.Item.Checked
                    ApplyVisibility(_gridPolygons, mySceneProps.Gridlines)
                Case 7
                    mySceneProps.GIindex = e.Item.Checked
                    Me._primaryLegend.Visible = e.Item.Checked
                    If e.Item.Checked Then
                        ' Turning the GI index on also sets the Legend flag and unchecks the
                        ' ground surface.
                        mySceneProps.Legend = True
                        Me.lvProps.Items(0).Checked = False
                    End If
                    Me.cmbParam.Enabled = e.Item.Checked
                    ' cmbParam's Enabled state, just set from the checkbox, is also the visibility
                    ' value for the GI index surface.
                    ApplyVisibility(_giIndexSurface, Me.cmbParam.Enabled)
            End Select
            Me.Viewer.Invalidate()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Does the reverse of ApplyPropValue, loading the selected layer's stored transparency into
    ''' the trackbar with the same indices. TrackBar.Value throws if a stored value lies outside the
    ''' trackbar's range.
    ''' </summary>
    Private Sub SyncTrackbarFromSelection(ByVal d As Object, ByVal e As System.EventArgs)
        If lvProps.SelectedItems.Count < 1 Then Exit Sub
        With Me.propTrackbar
            Select Case lvProps.SelectedItems.Item(0).Index
                Case 0
                    .Value = mySceneProps.GroundSurfaceTrans
                Case 1
                    .Value = mySceneProps.WaterSurfaceTrans
                Case 2
                    .Value = mySceneProps.BottomSurfaceTrans
                Case 3
                    .Value = mySceneProps.TestholesTrans
                Case 4
                    .Value = mySceneProps.FieldTestsTrans
                Case 5
                    .Value = mySceneProps.ProfilesTrans
                Case 6
                    .Value = mySceneProps.GridlinesTrans
                Case 7
                    .Value = mySceneProps.GIindexTrans
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Booleans keep each layer's transparency, since ApplyVisibility changes it only for positive
    ''' values.
    ''' </summary>
    Private Sub ApplyAllVisibility()
        ApplyVisibility(_groundSurface, mySceneProps.GroundSurface)
        ApplyVisibility(_waterSurface, mySceneProps.WaterSurface)
        ApplyVisibility(_bottomSurface, mySceneProps.BottomSurface)
        ApplyVisibility(_cylinderItems, mySceneProps.Testholes)
        If mySceneProps.ShowTestholeNamesWhenHiding Then
            ' 255 shows the markers at that transparency even when the testholes are hidden.
            ApplyVisibility(_testholeMarkers, 255)
        Else
            ApplyVisibility(_testholeMarkers, mySceneProps.Testholes)
        End If

        ApplyVisibility(_fieldTestEntities, mySceneProps.FieldTests)
        ApplyVisibility(_entities, mySceneProps.Profiles)
        ApplyVisibility(_gridPolygons, mySceneProps.Gridlines)
        ApplyVisibility(_giIndexSurface, mySceneProps.GIindex)
    End Sub
    Private Sub OnImportVislogClick(ByVal d As Object, ByVal e As System.EventArgs)
        Call Me.ImportVislogFileFromDialog()
    End Sub
    Private Sub OnImportNovoLabClick(ByVal d As Object, ByVal e As System.EventArgs)
        frmNovoLAB.ShowDialog()
        ' An empty strSourceFile after the dialog counts as a cancel; otherwise the chosen path
        ' replaces the form's source before the import.
        If frmNovoLAB.strSourceFile = "" Then Exit Sub
        strSourceFile = frmNovoLAB.strSourceFile
        ImportVislogFile(strSourceFile, False)
    End Sub
    Private Sub OnOptionsClick(ByVal d As Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        frmOptions.ShowDialog()
        ' The current source is imported again after the options dialog closes, whatever its
        ' result, so new options apply to it.
        ImportVislogFile(strSourceFile, False)
    End Sub
    Private Sub OnNewModelClick(ByVal d As Object, ByVal e As System.EventArgs) Handles btnNewModel.Click
        blnIsComingFromgINT = False
        Dim r As MsgBoxResult
        r = MsgBox("This operation will clear current project." & vbCrLf & _
                    "Do you want to save the existing project before clear" & _
                    vbCrLf & "Click 'Yes' to save the current project." _
                    , MsgBoxStyle.Question + vbYesNo)
        ' Only Yes saves first; No still clears the project.
        If r = MsgBoxResult.Yes Then
            Call SaveModelFile(True)
        End If

        ' Resets the eight checkboxes to new-project defaults: ground surface, testholes and
        ' gridlines on, the rest off.
        With Me.lvProps
            .Items(0).Checked = True
            .Items(1).Checked = False
            .Items(2).Checked = False
            .Items(3).Checked = True
            .Items(4).Checked = False
            .Items(5).Checked = False
            .Items(6).Checked = True
            .Items(7).Checked = False
        End With
        ' The empty template comes from the tmp folder under the user's application data.
        Call LoadVislogFile(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\tmp\Empty.VLG")
        strModelFilename = ""
        lblFilePath.Text = "Unsaved project"
        Me.Text = "VisLog Digital Earth App"
        ' Shrinking to one row drops every row after the first; growing back to seven adds blank
        ' rows.
        dgInfo.Rows.Count = 1
        dgInfo.Rows.Count = 7
        ' Array.Clear resets each testhole slot to its default but keeps the array's length.
        Array.Clear(myTestholes, 0, myTestholes.Length)
        OpenBoreholesDialog()
    End Sub
    Private Sub OnSaveModelClick(ByVal d As Object, ByVal e As System.EventArgs) Handles btnSaveModel.Click
        Try
            Cursor = Cursors.WaitCursor
            btnSaveModel.Enabled = False
            prgBar.Visible = True
            ' The bar shows a fixed 65. DoEvents lets the disabled button and the bar paint before
            ' the save runs on the UI thread.
            prgBar.Value = 65
            Application.DoEvents()
            SaveModelFile(True)
            prgBar.Visible = False
            lblFilePath.Text = strModelFilename
        Catch ex As Exception
            Cursor = Cursors.Default
            prgBar.Visible = False
            MsgBox(ex.Message)
        End Try

        ' The cursor and the Save button are reset whether or not the save failed.
        Cursor = Cursors.Default
        btnSaveModel.Enabled = True
    End Sub

End Class
