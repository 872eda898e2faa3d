''' <summary>
''' Edits a soil grouping library, in which each soil class in dgSoilTypes is assigned to a group
''' row in dgGroups, and each group row carries an image. On load, the soil grid is filled from
''' SoilTypes with every class in group "7". Then the .spgl files in the user's application data
''' folder are listed, and one of them is read by LoadLibrary, which overwrites each listed class's
''' group. Saving writes SoilsList.dat first and then the library file, which SaveLibrary refuses to
''' write while any class names a group the group grid lacks. FillTypesComboList keeps the Group
''' dropdown in step with the group grid, and both LoadLibrary and SaveLibrary rely on it having
''' run.
''' </summary>
Public Class frmGrouping

#Region "Class Variables"

    ''' <summary>
    ''' Holds the last "|"-joined group list built by FillTypesComboList; only that method writes or
    ''' reads it.
    ''' </summary>
    Private strGroupList As String = ""
    ''' <summary>
    ''' Serves as the application name for the registry key that GetSetting and SaveSetting share.
    ''' </summary>
    Private ProgTitle As String = SoftwareName

#End Region

#Region "Subs and Functions"

    Private Sub frmGrouping_Load(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles Me.Load
        ' Must come before FillLibrariesComboList, because LoadLibrary looks up class titles in
        ' the soil grid; titles it cannot find keep group "7".
        LoadDefaultSoilTypes()
        FillLibrariesComboList()

        With Me.dgGroups
            .Styles.Normal.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.Tile
            .Styles.Alternate.BackgroundImageLayout = C1.Win.C1FlexGrid.ImageAlignEnum.Tile

            .Rows(0).AllowMerging = True
            .AllowMergingFixed = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly

            ' Column 2 holds the image path and is edited through btnOpen, whose click handler
            ' picks the file.
            .Cols(2).Editor = Me.btnOpen
        End With

        Me.dgSoilTypes.Rows(0).AllowMerging = True

        ' Runs after FillLibrariesComboList has selected and loaded the first library, and it sets
        ' the text that Save, Delete and Default act on.
        Me.cmbLibraries.Text = mySceneProps.DefaultGroupingLibrary.Replace("\", IO.Path.DirectorySeparatorChar)
    End Sub

    Private Sub frmGrouping_DragEnter(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub cmbLibraries_SelectedIndexChanged(ByVal sender As Object, _
                                                  ByVal e As System.EventArgs) Handles cmbLibraries.SelectedIndexChanged
        ' Fires on every selection change, including those made by FillLibrariesComboList and
        ' btnNewLibrary.
        LoadLibrary(Me.cmbLibraries.SelectedItem.ToString)
    End Sub

    ''' <summary>
    ''' Reads records of four lines each: group name, comma-separated class titles, image file name
    ''' relative to the images folder, and a blank separator.
    ''' </summary>
    Private Sub LoadLibrary(ByVal strFilePath As String)
        Dim sr As IO.StreamReader, bHas7 As Boolean
        Dim i As Integer, intRow As Integer
        Dim strType As String, strGroup As String
        Dim strImg As String
        ' A missing file returns before either grid is touched, so a library that is not yet saved
        ' keeps the current grids.
        If Not IO.File.Exists(strFilePath) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        sr = New IO.StreamReader(strFilePath)
        ' Keeps only the header row; group rows start at index 1.
        Me.dgGroups.Rows.Count = 1
        ' Empties the Group dropdown while the file is read; it is rebuilt after the loop.
        FillTypesComboList()
        Do Until sr.EndOfStream
            strType = sr.ReadLine.ToUpper
            ' Appending "" turns a missing line at the end of the file into an empty string.
            strGroup = sr.ReadLine & ""
            strImg = sr.ReadLine
            If strType = "7" Then
                bHas7 = True
            End If
            i += 1
            Me.dgGroups.Rows.Count = i + 1
            Me.dgGroups.Rows(i)(0) = strType
            Me.dgGroups.Rows(i)("Image") = strImg
            Try
                ' A missing or unreadable image is ignored, which leaves the group row without a
                ' picture.
                Me.dgGroups.SetCellImage(i, 1, Image.FromFile((Application.StartupPath & "\images\" & strImg).Replace("\", IO.Path.DirectorySeparatorChar)))
            Catch ex As Exception

            End Try

            For j As Integer = 0 To strGroup.Split(New Char() {","c}).Length - 1
                ' Searches column 0 (class title) from row 1, ignoring case, requiring a full
                ' match and wrapping. For "SAND,CLAY", each title is looked up separately. A
                ' result of 0 or less means no class row matched, and that title is skipped.
                intRow = Me.dgSoilTypes.FindRow(strGroup.Split(New Char() {","c})(j), 1, 0, False, True, True)
                If intRow > 0 Then
                    Me.dgSoilTypes.Rows(intRow)("Group") = strType
                End If
            Next
            ' Discards the blank separator line of the record.
            sr.ReadLine()
        Loop
        ' Guarantees a group "7" row with G7.bmp, so that classes never listed in the file still
        ' have a valid group.
        If Not bHas7 Then
            i += 1
            Me.dgGroups.Rows.Count = i + 1
            Me.dgGroups.Rows(i)(0) = "7"
            Me.dgGroups.Rows(i)("Image") = "G7.bmp"
            Try
                Me.dgGroups.SetCellImage(i, 1, Image.FromFile((Application.StartupPath & "\images\G7.bmp").Replace("\", IO.Path.DirectorySeparatorChar)))
            Catch ex As Exception

            End Try
        End If
        sr.Close()
        ' Rebuilds the dropdown from the groups just read, then orders the group rows by column 0.
        FillTypesComboList()
        Me.dgGroups.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 0)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns True only when the file was fully written. It returns False on a validation failure
    ''' or an error, and when the inner Catch runs, the function ends without Return and so yields
    ''' False.
    ''' </summary>
    Private Function SaveLibrary(ByVal strFilePath As String) As Boolean
        Try
            ' Validation below compares against ComboList, so the list must reflect the current
            ' group rows first.
            FillTypesComboList()
            Dim bInc As Boolean
            For i As Integer = 1 To Me.dgSoilTypes.Rows.Count - 1
                Dim StrGr As String = CStr(Me.dgSoilTypes.Rows(i)("Group"))
                If Not StrGr Is Nothing And Not Me.dgSoilTypes.Rows(i)("Class Title") Is Nothing Then
                    ' Clears any "not in a group" mark left by an earlier failed save.
                    Me.dgSoilTypes.Rows(i)("ClassTitleInGroup") = ""
                    ' The group must be one of the "|" list's groups, so group "1" is missing when
                    ' the list is "10|7". Any class whose group is missing is moved to "7", marked
                    ' "not in a group" and stops the save. Rows titled "class" in any case are exempt.
                    If Array.IndexOf(Me.dgSoilTypes.Cols("Group").ComboList.Split("|"c), StrGr) < 0 And _
                        Me.dgSoilTypes.Rows(i)("Class Title").ToString.ToLower <> "class" Then
                        Me.dgSoilTypes.Rows(i)("Group") = "7"
                        Me.dgSoilTypes.Rows(i)("ClassTitleInGroup") = "not in a group"
                        bInc = True
                    End If
                End If
            Next
            ' Nothing is written on failure, but the affected rows stay moved to "7", so pressing
            ' Save again passes validation.
            If bInc Then
                MsgBox("All Soil classes without a group should be assigned to group '7'.  " & vbNewLine & _
                       "Please check your groups and include all groups into the grouping library.", MsgBoxStyle.Exclamation)
                Return False
            End If
            ' Overwrites the library file.
            Dim sw As New IO.StreamWriter(strFilePath)
            Try
                For i As Integer = 1 To Me.dgGroups.Rows.Count - 1
                    ' Group rows with no name or no image path are not written, and neither is the
                    ' assignment of their classes.
                    If Not (Me.dgGroups.Rows(i)(0) Is Nothing Or Me.dgGroups.Rows(i)(2) Is Nothing) Then
                        Dim strGroup As String = "", strType As String, strImg As String

                        strType = Me.dgGroups.Rows(i)(0).ToString.Trim
                        strImg = Me.dgGroups.Rows(i)(2).ToString.Trim
                        For j As Integer = 1 To Me.dgSoilTypes.Rows.Count - 1
                            ' Collects the column 0 titles of every class whose Group matches this
                            ' trimmed name. For group "2" holding SAND and SILT, the record is
                            ' written as "2", "SAND,SILT", the image path and a blank line.
                            If Me.dgSoilTypes.Rows(j)("Group") = strType And Not Me.dgSoilTypes.Rows(j).Item(0) Is Nothing Then
                                strGroup &= Me.dgSoilTypes.Rows(j).Item(0).ToString.Trim & ","
                            End If
                        Next
                        ' A group with no classes gets an empty second line.
                        If strGroup.EndsWith(",") Then strGroup = strGroup.Substring(0, strGroup.Length - 1)

                        sw.WriteLine(strType)
                        sw.WriteLine(strGroup)
                        sw.WriteLine(strImg)
                        sw.WriteLine("")
                    End If
                Next
                sw.Close()
                Return True
            Catch ex As Exception
                ' The writer is closed so the partly written file is released before the function
                ' falls through and returns False.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                sw.Close()
            End Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function


    Private Sub btnNewLibrary_Click(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles btnNewLibrary.Click

        With Me.dlgSave
            .Title = "Save As ..."
            .FileName = ""
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData

            If .ShowDialog = DialogResult.Cancel Then
                Exit Sub
            ElseIf .FileName = "" Then
                MsgBox("You must choose a name to save the library.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Puts every class back into group "7". Selecting the new entry then calls
            ' LoadLibrary, which returns early because the file does not exist yet, so the group
            ' grid keeps the previous library's groups until Save writes the new file.
            LoadDefaultSoilTypes()
            cmbLibraries.Items.Add(.FileName)
            cmbLibraries.SelectedIndex = cmbLibraries.Items.Count - 1

        End With
    End Sub

    ''' <summary>
    ''' The new path becomes the session default only after a successful save, and the form closes
    ''' only then; on failure it stays open with the offending rows marked.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles btnSave.Click
        Me.Cursor = Cursors.WaitCursor
        ' SoilsList.dat is rewritten even when the library save below is refused.
        SaveSoilTypes()
        If Not SaveLibrary(Me.cmbLibraries.Text) Then
            Me.Cursor = Cursors.Default
            Exit Sub

        Else
            ' Unlike btnDefault, this does not write the registry setting.
            mySceneProps.DefaultGroupingLibrary = Me.cmbLibraries.Text
            Me.Cursor = Cursors.Default
            MsgBox("Grouping Library saved succcessfully.", MsgBoxStyle.Information)
            Me.Close()

        End If
    End Sub

    Private Sub btnLoadLibrary_Click(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) Handles btnLoadLibrary.Click
        Me.dlgOpen.Title = "Open Library ..."
        Me.dlgOpen.FileName = ""
        Me.dlgOpen.Filter = "Soil grouping libraries (*.spgl)|*.spgl"
        Me.dlgOpen.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData

        If Me.dlgOpen.ShowDialog = DialogResult.Cancel Then
            Exit Sub
        ElseIf Me.dlgOpen.FileName = "" Then
            Exit Sub
        Else
            ' The opened file is not added to cmbLibraries and does not change its text, so Save
            ' still writes to the path shown in the combo.
            LoadLibrary(Me.dlgOpen.FileName)
        End If
    End Sub

    Private Sub btnDefault_Click(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles btnDefault.Click
        If MsgBox("Set the selected Library as default library?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) _
                = MsgBoxResult.No Then
            Exit Sub
        Else
            mySceneProps.DefaultGroupingLibrary = Me.cmbLibraries.Text
            ' Persists the choice under the same key that FillLibrariesComboList reads.
            SaveSetting(ProgTitle, "DefaultLibraries", "Grouping", mySceneProps.DefaultGroupingLibrary)
        End If
    End Sub

    Private Sub LoadDefaultSoilTypes()
        ' Adds 1 for the header row at index 0.
        Me.dgSoilTypes.Rows.Count = SoilTypes.Count + 1
        Dim i As Integer
        For Each st As SoilType In SoilTypes
            i += 1
            Me.dgSoilTypes.Rows(i)("Class Title") = st.ClassTitle.Trim
            Me.dgSoilTypes.Rows(i)("Description") = st.Description.Trim
            Me.dgSoilTypes.Rows(i)("Group") = "7"
        Next

        ' Leaves one empty row after the classes, then orders the rows by class title.
        Me.dgSoilTypes.Rows.Count += 1
        Me.dgSoilTypes.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 0)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles btnDelete.Click
        If MsgBox("Are you sure you want to delete this library '" & Me.cmbLibraries.Text, _
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' The refreshed list then selects and loads the first remaining library.
        If IO.File.Exists(Me.cmbLibraries.Text) Then IO.File.Delete(Me.cmbLibraries.Text)
        FillLibrariesComboList()

    End Sub


    Private Sub FillLibrariesComboList()

        Dim lst As String() = _
             IO.Directory.GetFiles(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData)
        Me.cmbLibraries.Items.Clear()

        For i As Integer = 0 To lst.Length - 1
            If lst(i).ToLower.EndsWith(".spgl") Then Me.cmbLibraries.Items.Add(lst(i))
            ' The stored setting, falling back to the session default, selects the matching file
            ' when it is listed.
            If GetSetting(ProgTitle, "DefaultLibraries", "Grouping", mySceneProps.DefaultGroupingLibrary) = lst(i) Then
                Me.cmbLibraries.SelectedIndex = Me.cmbLibraries.Items.Count - 1
            End If
        Next

        ' Index 0 is selected whenever any library exists, replacing the default selection above,
        ' and that library is then loaded.
        If Me.cmbLibraries.Items.Count > 0 Then
            Me.cmbLibraries.SelectedIndex = 0
            LoadLibrary(Me.cmbLibraries.Text)
        End If

    End Sub

    Private Sub lnkEditSoilClass_LinkClicked(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles lnkEditSoilClass.LinkClicked

        Try
            ' Waits until Notepad closes. The soil grid is not reloaded from the edited file.
            Shell("notepad.exe """ & My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\SoilsList.dat""", AppWinStyle.NormalFocus, True)
            MsgBox("Do not forget to save again this spgl file to update the grouping library with the changes.", MsgBoxStyle.Exclamation)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub frmGrouping_HelpButtonClicked(ByVal sender As System.Object, _
                                              ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Extra.Show_NovoHelp(Me, "Grouping_Library")
    End Sub

    ''' <summary>
    ''' Keeps the dropdown current after a group is renamed.
    ''' </summary>
    Private Sub dgGroups_AfterEdit(ByVal sender As Object, _
                                   ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles dgGroups.AfterEdit
        FillTypesComboList()
    End Sub
    ''' <summary>
    ''' Rebuilds the soil grid's Group dropdown from the group grid, for example groups 1, 2, 7 give
    ''' "1|2|7". It runs after every edit, row add and soil grid move so the choices match the
    ''' groups.
    ''' </summary>
    Private Sub FillTypesComboList()

        Try
            strGroupList = ""

            For i As Integer = 1 To Me.dgGroups.Rows.Count - 1
                If Not Me.dgGroups.Rows(i)("Group") Is Nothing Then
                    strGroupList &= Me.dgGroups.Rows(i)("Group").ToString & "|"
                End If
            Next

            If strGroupList.EndsWith("|") Then strGroupList = strGroupList.Substring(0, strGroupList.Length - 1)
            Me.dgSoilTypes.Cols("Group").ComboList = strGroupList

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the image path relative to the images folder under the startup path, which is how
    ''' LoadLibrary resolves it. For example, "&lt;startup&gt;\images\G3.bmp" is stored as "G3.bmp".
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim strShortPath As String
        Try
            With Me.dlgOpen
                .FileName = ""
                .InitialDirectory = IO.Path.Combine(Application.StartupPath, "images")
                .Multiselect = False
                .Title = "Select an image ..."
                .Filter = "Image files (*.bmp;*.jpg;*.gif)|*.bmp;*.jpg;*.gif"
                .FilterIndex = 2
                If .ShowDialog = DialogResult.Cancel Then
                    Exit Sub
                ElseIf .FileName = "" Then
                    Exit Sub
                End If
            End With

            ' Rejects files outside the images folder, because LoadLibrary could not find them
            ' from a relative name.
            If Not Me.dlgOpen.FileName.Contains(IO.Path.Combine(Application.StartupPath, "images")) Then
                MsgBox("You must choose an image in the images directory.", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                strShortPath = dlgOpen.FileName
                strShortPath = strShortPath.Replace(IO.Path.Combine(Application.StartupPath, "images") & IO.Path.DirectorySeparatorChar, "")
                Me.dgGroups.SetCellImage(Me.dgGroups.Row, 1, Image.FromFile(dlgOpen.FileName))
                Me.dgGroups.Rows(Me.dgGroups.Row)(2) = strShortPath
                Me.btnOpen.Text = strShortPath
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub dgGroups_AfterAddRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles dgGroups.AfterAddRow
        FillTypesComboList()
    End Sub
    Private Sub dgSoilTypes_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles dgSoilTypes.AfterRowColChange
        FillTypesComboList()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If MsgBox("Do you want to close ?" & vbNewLine & "Be sure to save your changes before because they won't be saved.", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then Me.Close()
    End Sub

    ''' <summary>
    ''' Shift+Delete deletes a class row only when the user confirms.
    ''' </summary>
    Private Sub dgSoilTypes_KeyDown(sender As Object, e As KeyEventArgs) Handles dgSoilTypes.KeyDown
        If e.Shift And e.KeyCode = Keys.Delete Then
            If MsgBox("Do you want to delete this soil class : " & CStr(Me.dgSoilTypes.GetData(Me.dgSoilTypes.Row, 0)), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                ' Marking the key handled stops the grid from deleting the row.
                e.Handled = True
            Else
                ' Saved once the grid has removed the row.
                Me.BeginInvoke(New MethodInvoker(AddressOf SaveSoilTypes))
            End If
        End If
    End Sub

    ''' <summary>
    ''' A confirmed group delete is not saved here. Classes left in the deleted group fail
    ''' validation at the next save and are moved to "7".
    ''' </summary>
    Private Sub dgGroups_KeyDown(sender As Object, e As KeyEventArgs) Handles dgGroups.KeyDown
        If e.Shift And e.KeyCode = Keys.Delete Then
            If MsgBox("Do you want to delete this group : " & CStr(Me.dgGroups.GetData(Me.dgGroups.Row, 0)), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the title from column 0 and the description from column 1.
    ''' </summary>
    Private Sub SaveSoilTypes()
        Try
            ' Overwrites the file. Each soil row is written as "title|description" after three
            ' header lines, and rows with no title are skipped.
            Dim sw = New IO.StreamWriter(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\SoilsList.dat", False)
            sw.WriteLine("- version " & My.Application.Info.Version.ToString & " soil types for default coloring or grouping.")
            sw.WriteLine("- Do not modify this file by hand, it will be crushed by an update of VisLog.")
            sw.WriteLine("")
            For i As Integer = 1 To Me.dgSoilTypes.Rows.Count - 1
                If Not Me.dgSoilTypes.GetData(i, 0) Is Nothing Then
                    sw.WriteLine(Me.dgSoilTypes.GetData(i, 0) & "|" & Me.dgSoilTypes.GetData(i, 1))
                End If
            Next
            sw.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error during Saving")
        End Try
    End Sub

    Private Sub lnkSoilTypes_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSoilTypes.LinkClicked
        On Error Resume Next
        ' Opens the file with its associated program; any error is ignored.
        Process.Start(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\SoilsList.dat")
    End Sub

    Private Sub lnkEditGroups_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditGroups.LinkClicked
        On Error Resume Next
        ' Opens the library file named in the combo with its associated program; errors are
        ' ignored.
        Process.Start(Me.cmbLibraries.Text)
    End Sub

    ''' <summary>
    ''' Reuses the last row when its group cell is empty; otherwise it appends a row. Either way the
    ''' row gets the placeholder "_new_" and is scrolled into view.
    ''' </summary>
    Private Sub lnkAddNewGroup_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAddNewGroup.LinkClicked
        Try
            If Not Me.dgGroups.GetData(Me.dgGroups.Rows.Count - 1, 0) Is Nothing Then
                Me.dgGroups.AllowAddNew = True
                Me.dgGroups.Rows.Count += 1
            End If
            ' Lets the grid process the added row before data is set into it. The placeholder
            ' reaches the dropdown at the next group edit or the next move in the soil grid.
            Application.DoEvents()
            Me.dgGroups.SetData(Me.dgGroups.Rows.Count - 1, 0, "_new_")
            Me.dgGroups.ShowCell(Me.dgGroups.Rows.Count - 1, 0)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Unable to add a group here")
        End Try
    End Sub

#End Region

End Class
