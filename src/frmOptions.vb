''' <summary>
''' Edits display options held in the shared mySceneProps object and picks a texture bitmap for each
''' of nine layer types. On load, frmOptions_Load copies mySceneProps into the controls and into
''' myTextures. Choosing an entry in lstType reloads lvImages from that type's images subfolder, and
''' clicking an image previews it in picZoom and records its name in myTextures. btnSave_Click
''' writes the controls and myTextures back to mySceneProps, stores settings with SaveSetting and
''' closes the form. Index 0 to 8 of lstType maps to the same type, in the same order, in every
''' handler that switches on it.
''' </summary>
Public Class frmOptions
    ''' <summary>
    ''' Working texture choices for the form: frmOptions_Load assigns it,
    ''' lvImages_SelectedIndexChanged edits one field per click, and btnSave_Click hands it to
    ''' mySceneProps.
    ''' </summary>
    Dim myTextures As SceneProps.Textures = New SceneProps.Textures
    ''' <summary>
    ''' Set by Load_Texture_Images and ends in a separator, so lvImages_SelectedIndexChanged can
    ''' append an item's text plus ".bmp" to get the preview file.
    ''' </summary>
    Dim imgFolder As String

    ''' <summary>
    ''' Fills lvImages with the .bmp files under images\Folder as 60 by 60 icons and sets imgFolder.
    ''' Each file's image is copied and released, and the list it replaces is disposed, so no file
    ''' stays open.
    ''' </summary>
    Private Sub Load_Texture_Images(ByVal Folder As String)
        Dim arr() As String
        Dim f, i As Short
        Dim imgList As ImageList
        Dim nm As String

        'Get images in the folder
        imgFolder = (Application.StartupPath & "\images\" & Folder & "\").Replace("\", IO.Path.DirectorySeparatorChar)
        ' Every file is listed here. Only names ending in ".bmp", compared case-insensitively, are
        ' kept by the two loops below.
        arr = System.IO.Directory.GetFiles(imgFolder, "*.*")

        imgList = New ImageList()
        prgBar.Visible = True

        With imgList
            .Images.Clear()
            .ImageSize = New Size(60, 60)
            ' Image keys are Folder plus the file's index in arr, not a running count, so the
            ' second loop can rebuild the same key. For example, "Sand3" is the image for arr(3)
            ' even when arr(1) was skipped.
            For f = 0 To UBound(arr)
                If arr(f).ToLower.EndsWith(".bmp") Then
                    Using img As Image = Image.FromFile(arr(f))
                        .Images.Add(Folder & f, New Bitmap(img))
                    End Using
                End If
                ' Progress counts every file, not just bitmaps, so it reaches 100 on the last one.
                ' With 4 files, after f = 1 it is (2 / 4) * 100 = 50.
                prgBar.Value = ((f + 1) / (UBound(arr) + 1)) * 100
            Next
        End With

        ' The new list is attached before the old one is disposed, so the ListView never points at
        ' a disposed ImageList. Small and large views share one list.
        Dim old As ImageList = lvImages.LargeImageList
        lvImages.LargeImageList = imgList
        lvImages.SmallImageList = imgList
        If old IsNot Nothing Then old.Dispose()

        With lvImages
            .Items.Clear()
            For i = 0 To UBound(arr)
                If arr(i).ToLower.EndsWith(".bmp") Then
                    nm = IO.Path.GetFileName(arr(i))
                    ' Drops the four-character ".bmp" suffix. The bare name is used as both the
                    ' item key and its text, which lets lstType_SelectedIndexChanged find an item
                    ' by its stored texture name.
                    nm = nm.Substring(0, nm.Length - 4)
                    ' Arguments are key, text and image key. The image key repeats the Folder &
                    ' index form used when the image was added.
                    .Items.Add(nm, nm, Folder & i)
                End If
            Next
            .View = View.LargeIcon
        End With

        prgBar.Visible = False
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Save setting
        mySceneProps.ActiveTextures = myTextures
        mySceneProps.BackgroundColor = cmbBackground.Text
        mySceneProps.TestholeNameColor = lblBHtitleColor.BackColor
        mySceneProps.ShowTestholeNamesWhenHiding = chkBHnames.Checked
        mySceneProps.ZoomExtentWhenRotating = chkZoomExtentDuringAutorotate.Checked
        mySceneProps.ShowGridlinesBoundingBox = chkGRDbox.Checked
        mySceneProps.ShowGridlinesBottomAlways = chkGRDbottom.Checked
        mySceneProps.Gridlines_FaceColor = lblGRDfaces.BackColor
        mySceneProps.Gridlines_LinesColor = lblGRDlines.BackColor
        mySceneProps.ShowBHname = chkSHowBHname.Checked
        mySceneProps.UseDominantColors = chkDominantColors.Checked
        ActiveLanguage = CType(cmbLanguage.SelectedIndex + 1, myLanguage)

        'save setting
        SaveSetting("Gallara", "VisLog", "BG", cmbBackground.Text)
        SaveSetting("Gallara", "VisLog", "BHnames", CStr(chkBHnames.Checked))
        SaveSetting("Gallara", "VisLog", "SHowBHname", CStr(chkSHowBHname.Checked))
        SaveSetting("Gallara", "VisLog", "ZoombyTurning", CStr(chkZoomExtentDuringAutorotate.Checked))
        SaveSetting("Gallara", "VisLog", "GRDbox", CStr(chkGRDbox.Checked))
        SaveSetting("Gallara", "VisLog", "GRDbottom", CStr(chkGRDbottom.Checked))
        SaveSetting("Gallara", "VisLog", "GRDfaceColor", CStr(lblGRDfaces.BackColor.R) & "_" & CStr(lblGRDfaces.BackColor.G) & "_" & CStr(lblGRDfaces.BackColor.B))
        SaveSetting("Gallara", "VisLog", "GRDlineColor", CStr(lblGRDlines.BackColor.R) & "_" & CStr(lblGRDlines.BackColor.G) & "_" & CStr(lblGRDlines.BackColor.B))
        ' The saved language value is the combo index plus one, the same mapping used for
        ' ActiveLanguage above and reversed in frmOptions_Load.
        SaveSetting("Gallara", "VisLog", "Language", CStr(cmbLanguage.SelectedIndex + 1))
        SaveSetting("Gallara", "VisLog", "DominantColors", CStr(chkDominantColors.Checked))

        Me.Close()
    End Sub

    Private Sub lvImages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvImages.SelectedIndexChanged
        ' This also fires when the selection empties, and then SelectedItems.Item(0) raises an
        ' error. Resume Next skips each failing statement, so nothing changes.
        On Error Resume Next
        Dim old As Image = picZoom.Image
        picZoom.Image = Image.FromFile(imgFolder & lvImages.SelectedItems.Item(0).Text & ".bmp")
        ' The replaced preview is released, so its file does not stay open.
        If Not old Is Nothing And Not old Is picZoom.Image Then old.Dispose()

        ' The selected image's name goes into the myTextures field for the type chosen in lstType.
        ' It reaches mySceneProps only when Save is clicked.
        Select Case lstType.SelectedIndex
            Case 0 : myTextures.Terrain = lvImages.SelectedItems.Item(0).Text
            Case 1 : myTextures.Water = lvImages.SelectedItems.Item(0).Text
            Case 2 : myTextures.Rock = lvImages.SelectedItems.Item(0).Text
            Case 3 : myTextures.Fill = lvImages.SelectedItems.Item(0).Text
            Case 4 : myTextures.Clay = lvImages.SelectedItems.Item(0).Text
            Case 5 : myTextures.Silt = lvImages.SelectedItems.Item(0).Text
            Case 6 : myTextures.Sand = lvImages.SelectedItems.Item(0).Text
            Case 7 : myTextures.Gravel = lvImages.SelectedItems.Item(0).Text
            Case 8 : myTextures.Concrete = lvImages.SelectedItems.Item(0).Text
        End Select
    End Sub


    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failing assignment is skipped and the rest still load. For example, ActiveLanguage -
        ' 1 outside the combo's range would be skipped.
        On Error Resume Next

        ' Read the saved setting
        cmbBackground.Text = mySceneProps.BackgroundColor
        lblBHtitleColor.BackColor = mySceneProps.TestholeNameColor

        cmbLanguage.SelectedIndex = ActiveLanguage - 1

        ' Get The files
        lstType.SelectedIndex = 0
        myTextures = mySceneProps.ActiveTextures
        chkBHnames.Checked = mySceneProps.ShowTestholeNamesWhenHiding
        chkZoomExtentDuringAutorotate.Checked = mySceneProps.ZoomExtentWhenRotating
        chkGRDbottom.Checked = mySceneProps.ShowGridlinesBottomAlways
        chkGRDbox.Checked = mySceneProps.ShowGridlinesBoundingBox
        lblGRDfaces.BackColor = mySceneProps.Gridlines_FaceColor
        lblGRDlines.BackColor = mySceneProps.Gridlines_LinesColor
        chkSHowBHname.Checked = mySceneProps.ShowBHname
        chkDominantColors.Checked = mySceneProps.UseDominantColors
    End Sub

    Private Sub btnAddTexture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTexture.Click
        Dim Fldr As String

        'show the dialog
        If dlgOpen.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' An empty file name from the dialog is treated like Cancel.
        If dlgOpen.FileName = "" Then
            Exit Sub

        Else
            Fldr = Application.StartupPath & "\images\"

            'Get the folder
            If System.IO.File.Exists(dlgOpen.FileName) Then
                ' With no type selected, or an index outside 0 to 8, no subfolder is added and the
                ' file goes to the images folder itself.
                Select Case lstType.SelectedIndex
                    Case 0 : Fldr = Fldr & "Terrain\"
                    Case 1 : Fldr = Fldr & "Water\"
                    Case 2 : Fldr = Fldr & "Rock\"
                    Case 3 : Fldr = Fldr & "Fill\"
                    Case 4 : Fldr = Fldr & "Clay\"
                    Case 5 : Fldr = Fldr & "Silt\"
                    Case 6 : Fldr = Fldr & "Sand\"
                    Case 7 : Fldr = Fldr & "Gravel\"
                    Case 8 : Fldr = Fldr & "Concrete\"
                End Select

                'rename the file if it already exist
                If System.IO.File.Exists(Fldr & dlgOpen.SafeFileName) Then
                    ' An existing name gets the first free "_1", "_2", ... in place of a
                    ' four-character extension, e.g. "sand.bmp" becomes "sand_1.bmp", or
                    ' "sand_2.bmp" where "sand_1.bmp" exists.
                    Dim n As Integer = 1
                    ' The copy always gets a ".bmp" suffix here, whatever the source file's own
                    ' extension was.
                    Fldr = Fldr & dlgOpen.SafeFileName.Substring(0, dlgOpen.SafeFileName.Length - 4) & "_"
                    Do While System.IO.File.Exists(Fldr & n & ".bmp")
                        n += 1
                    Loop
                    Fldr = Fldr & n & ".bmp"
                Else
                    Fldr = Fldr & dlgOpen.SafeFileName
                End If

                ' Save the files 
                System.IO.File.Copy(dlgOpen.FileName, Fldr, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The label's BackColor holds the chosen color until btnSave_Click reads it. Cancel leaves it
    ''' as it was.
    ''' </summary>
    Private Sub lblBHtitleColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBHtitleColor.Click
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            lblBHtitleColor.BackColor = dlgColor.Color
        End If
    End Sub

    ''' <summary>
    ''' dlgColor is shared by all three color labels, so it opens on the last color picked in any of
    ''' them.
    ''' </summary>
    Private Sub lblGRDfaces_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblGRDfaces.Click
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            lblGRDfaces.BackColor = dlgColor.Color
        End If
    End Sub

    Private Sub lblGRDlines_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGRDlines.Click
        If dlgColor.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            lblGRDlines.BackColor = dlgColor.Color
        End If
    End Sub


    Private Sub frmOptions_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Show_NovoHelp(Me, "Options")
    End Sub
    Private Sub btnGroup_Click(sender As System.Object, e As System.EventArgs) Handles btnGroup.Click
        ' Errors raised while showing the grouping dialog modally are ignored.
        On Error Resume Next
        My.Forms.frmGrouping.ShowDialog()
    End Sub

    ''' <summary>
    ''' Reloads lvImages from the folder for the chosen layer,
    ''' then selects the item whose key is the stored texture name, which is the file name without
    ''' ".bmp".
    ''' </summary>
    Private Sub lstType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstType.SelectedIndexChanged
        ' A stored texture name with no item in the folder (none chosen yet) leaves no item selected.
        On Error Resume Next
        ' Load_Texture_Images errors, such as a missing folder, also land here. The selection line
        ' still runs against whatever the list holds.
        Select Case lstType.SelectedIndex
            Case 0 : Load_Texture_Images("Terrain")
                lvImages.Items(mySceneProps.ActiveTextures.Terrain).Selected = True
            Case 1 : Load_Texture_Images("Water")
                lvImages.Items(mySceneProps.ActiveTextures.Water).Selected = True
            Case 2 : Load_Texture_Images("Rock")
                lvImages.Items(mySceneProps.ActiveTextures.Rock).Selected = True
            Case 3 : Load_Texture_Images("Fill")
                lvImages.Items(mySceneProps.ActiveTextures.Fill).Selected = True
            Case 4 : Load_Texture_Images("Clay")
                lvImages.Items(mySceneProps.ActiveTextures.Clay).Selected = True
            Case 5 : Load_Texture_Images("Silt")
                lvImages.Items(mySceneProps.ActiveTextures.Silt).Selected = True
            Case 6 : Load_Texture_Images("Sand")
                lvImages.Items(mySceneProps.ActiveTextures.Sand).Selected = True
            Case 7 : Load_Texture_Images("Gravel")
                lvImages.Items(mySceneProps.ActiveTextures.Gravel).Selected = True
            Case 8 : Load_Texture_Images("Concrete")
                lvImages.Items(mySceneProps.ActiveTextures.Concrete).Selected = True
        End Select
    End Sub

End Class
