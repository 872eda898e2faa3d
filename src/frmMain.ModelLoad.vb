' Reads a VisLog model text file section by section: project properties, scene properties, hole
' table and material textures. These go into the form's project, scene settings and section tree.
' The rest of the file is written to a source file in the user's application-data folder and
' passed to ImportVislogFile while _reloadingModel is raised. The sections must come in the order
' the loops read them, because each loop consumes lines up to its end marker and the reader never
' rewinds. IsInsideFolder checks that view and grouping-library names taken from the file resolve
' under the application-data folder. The remaining handlers manage cursors, limit tree renaming to
' hole nodes and save screenshots.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VisLog.mdlVisLog
Imports VisLog.frmMain
Imports VTPackage
Imports NovoTools

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	Private Function LoadVislogFile(ByVal lpcstrFN As String) As Boolean
		
        Dim TempLine1 As String
        Dim TempLine2, TempLine3 As String
        Dim SW As System.IO.StreamWriter
        Dim strContents As String
        Dim br As System.IO.BinaryReader
        Dim fs As System.IO.FileStream

        ' The flag is cleared first, so it is False even when the file turns out to be missing.
        blnIsComingFromgINT = False

        ' A missing file is reported before the cursor changes, and it leaves the open model, tree
        ' and settings untouched.
        If Not File.Exists(lpcstrFN) Then
            MsgBox("File doesn't exist (or has been moved):" & vbNewLine & lpcstrFN, MsgBoxStyle.Critical)
            Exit Function
        End If
		
        Me.Cursor = Cursors.WaitCursor
        ' End Using below closes the file, also when a line fails to parse.
        Using TxtFile As New System.IO.StreamReader(lpcstrFN)

        With TxtFile
            ' Everything before the project header is skipped; if the header never appears the
            ' stream is exhausted here and every later loop reads nothing.
            Do While Not .EndOfStream
                TempLine1 = .ReadLine.Trim.ToUpper
                If TempLine1 = "[PROJECT PROPERTIES]" Then Exit Do
            Loop

            Do While Not .EndOfStream
                TempLine1 = .ReadLine.Trim.ToUpper

                ' The version value is read from the line after the key, taking the text after its
                ' colon. Val compares it as a number against Major.Minor, so with an application
                ' version of 1.5 a value of 1.6 is refused, while "1.10" reads as 1.1 and is
                ' accepted.
                If TempLine1.Split(":")(0) = "VISLOG VERSION" Then
                    If Val(.ReadLine.Split(":")(1)) > Val(My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor) Then
                        MsgBox("The file you are trying to import is a VisLog version that is not supported by the current version.", MsgBoxStyle.Critical)
                        Me.Cursor = Cursors.Default
                        LoadVislogFile = False
                        Exit Function
                    End If
                    ' Once the version is accepted, the project and scene settings are reset, so
                    ' keys missing from the file keep defaults rather than values from an earlier
                    ' model, while a refused file leaves the open model as it was.
                    strSatImageFile = ""
                    Previous_Vert_Scale = 1 'Default
                    myProject = New Project(False)
                    mySceneProps.ClearObjects()
                End If
                ' Expects "VERTICAL SCALE|scale,diameter,fieldscale". A line with fewer than three
                ' comma-separated values throws, and the exception leaves the method with the
                ' reader closed by End Using.
                If TempLine1.Split("|")(0) = "VERTICAL SCALE" Then
                    txtVerScale.Text = TempLine1.Split("|")(1).Split(",")(0)
                    txtTestholeDia.Text = TempLine1.Split("|")(1).Split(",")(1)
                    txtFieldTestsScale.Text = TempLine1.Split("|")(1).Split(",")(2)
                End If
                If TempLine1.Split("|")(0) = "REMARK" Or TempLine1.Split("|")(0) = "REMARKS" Then
                    ' Project values come from the upper-cased line, so they are stored in
                    ' capitals. Within a remark, "<VBNEWLINE>" tokens become line breaks again.
                    myProject.Remarks = TempLine1.Split("|")(1).Replace("<VBNEWLINE>", vbNewLine)
                End If
                If TempLine1.Split("|")(0) = "JOB TITLE" Then
                    myProject.JobTitle = TempLine1.Split("|")(1)
                End If
                If TempLine1.Split("|")(0) = "CLIENT" Then
                    myProject.Client = TempLine1.Split("|")(1)
                End If
                If TempLine1.Split("|")(0) = "JOB CODE" Then
                    myProject.JobCode = TempLine1.Split("|")(1)
                End If
                If TempLine1.Split("|")(0) = "ADDRESS" Then
                    myProject.Address = TempLine1.Split("|")(1)
                End If
                
                If TempLine1 = "[SCENE PROPERTIES]" Then Exit Do
            Loop

            ' Scene lines have the form "KEY:value,transparency". File names are taken from the
            ' line as written (TempLine2), since file names keep their letter case.
            Do While Not .EndOfStream
                TempLine2 = .ReadLine.Trim
                TempLine1 = TempLine2.ToUpper
                ' Each scene line splits into a key before the first colon and
                ' "value,transparency" after it. For example, "GROUND SURFACE:TRUE,50" sets
                ' GroundSurface from "TRUE" and GroundSurfaceTrans from "50".
                Select Case TempLine1.Split(":")(0)
                    Case "GROUND SURFACE"
                        mySceneProps.GroundSurface = TempLine1.Split(":")(1).Split(",")(0)
                        mySceneProps.GroundSurfaceTrans = TempLine1.Split(":")(1).Split(",")(1)
                    Case "WATER SURFACE"
                        mySceneProps.WaterSurface = TempLine1.Split(":")(1).Split(",")(0)
                        mySceneProps.WaterSurfaceTrans = TempLine1.Split(":")(1).Split(",")(1)
                    Case "BOTTOM SURFACE"
                        mySceneProps.BottomSurface = TempLine1.Split(":")(1).Split(",")(0)
                        mySceneProps.BottomSurfaceTrans = TempLine1.Split(":")(1).Split(",")(1)
                    Case "TESTHOLES"
                        mySceneProps.Testholes = TempLine1.Split(":")(1).Split(",")(0)
                        mySceneProps.TestholesTrans = TempLine1.Split(":")(1).Split(",")(1)
                    Case "FIELD TESTS"
                        mySceneProps.FieldTests = TempLine1.Split(":")(1).Split(",")(0)
                        mySceneProps.FieldTestsTrans = TempLine1.Split(":")(1).Split(",")(1)
                    Case "PROFILES"
                        mySceneProps.Profiles = TempLine1.Split(":")(1).Split(",")(0)
                        mySceneProps.ProfilesTrans = TempLine1.Split(":")(1).Split(",")(1)
                    Case "GRIDLINES"
                        mySceneProps.Gridlines = TempLine1.Split(":")(1).Split(",")(0)
                        mySceneProps.GridlinesTrans = TempLine1.Split(":")(1).Split(",")(1)
                    Case "LEGEND"
                        mySceneProps.Legend = TempLine1.Split(":")(1).Split(",")(0)
                        mySceneProps.LegendTrans = TempLine1.Split(":")(1).Split(",")(1)
                    Case "GI INDEX"
                        mySceneProps.GIindex = TempLine1.Split(":")(1).Split(",")(0)
                        mySceneProps.GIindexTrans = TempLine1.Split(":")(1).Split(",")(1)
                    Case "GROUPINGLIBRARY"
                        ' The library name comes from the file and is joined to the folder where
                        ' the soil groups manager keeps its libraries. It is used only if it
                        ' resolves inside that folder and exists there; otherwise the model
                        ' draws with the program's default library.
                        Dim sLibraryFolder As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\"
                        ' Only the text between the first and second colon is used, so a name
                        ' containing a colon is cut short there.
                        Dim sLibraryPath As String = sLibraryFolder & TempLine2.Split(":")(1)
                        ' The folder check resolves any ".." parts before comparing, so a name
                        ' such as "..\x" that climbs out of the folder falls back to the default.
                        If IsInsideFolder(sLibraryFolder, sLibraryPath) AndAlso File.Exists(sLibraryPath) Then
                            mySceneProps.DefaultGroupingLibrary = sLibraryPath
                        Else
                            mySceneProps.DefaultGroupingLibrary = New SceneProps().DefaultGroupingLibrary
                        End If
                    Case "VIEW"
                        ' The folder has no trailing separator, so the name must begin with one.
                        ' With a folder of "C:\D", "\v.dat" gives "C:\D\v.dat" and is accepted,
                        ' while "v.dat" gives "C:\Dv.dat", which lies outside and is skipped.
                        Dim sViewFileName As String = TempLine2.Split(":")(1).Split(",")(0)
                        Dim sViewBase As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
                        If IsInsideFolder(sViewBase, sViewBase & sViewFileName) AndAlso File.Exists(sViewBase & sViewFileName) Then
                            fs = File.OpenRead(sViewBase & sViewFileName)
                            br = New System.IO.BinaryReader(fs, System.Text.Encoding.Unicode)
                            ' Counting the entities first means only those beyond that count, the
                            ' ones present after RestoreAll, are gathered into the new scene
                            ' object.
                            Dim iKept As Integer = Viewer.GetEntityArray().Length
                            Viewer.RestoreAll(br)
                            ' Closing the BinaryReader also closes fs.
                            br.Close()
                            ' The restored entities become one scene object, which the redraw draws.
                            Dim cRestored As New Collection
                            For Each ent As Entities.Entity In Viewer.GetEntityArray().Skip(iKept)
                                cRestored.Add(ent)
                            Next
                            mySceneProps.AddObject("VIEW", sViewFileName, sViewFileName, cRestored)
                        End If
                End Select

                If TempLine1 = "[HOLE TABLE]" Then Exit Do
            Loop

            ' The tree is rebuilt from scratch: a single "Holes" root at index 0, one child per
            ' hole, and one grandchild per value.
            tvSections.Nodes.Clear()
            tvSections.Nodes.Add("Holes")
            tvSections.Nodes(0).Nodes.Clear()

            Do While Not .EndOfStream
                TempLine1 = .ReadLine.Trim.ToUpper

                ' A blank line or the material section's header ends the hole table.
                If TempLine1 = "" Then Exit Do 'Exit on Whitespace
                ' A blank line also ends the table. In that case the "[MATERIAL LIBRARY]" header
                ' is read by the texture loop, where it matches no key and is ignored.
                If TempLine1 = "[MATERIAL LIBRARY]" Then Exit Do

                tvSections.Nodes(0).Nodes.Add(TempLine1.Split("|")(0))
                tvSections.Nodes(0).Nodes(tvSections.Nodes(0).Nodes.Count - 1).Nodes.Clear()
                For iElement As Short = 0 To UBound(TempLine1.Split("|")(1).Split(",")) Step 1
                    ' For "BH1|12.5, 3A" the value nodes show "12.5" and "3", because Val stops at
                    ' the first non-numeric character, while each Tag keeps the trimmed text
                    ' "12.5" or "3A".
                    TempLine2 = TempLine1.Split("|")(1).Split(",")(iElement).Trim
                    TempLine3 = Val(TempLine2)
                    tvSections.Nodes(0).Nodes(tvSections.Nodes(0).Nodes.Count - 1).Nodes.Add(TempLine3)
                    tvSections.Nodes(0).Nodes(tvSections.Nodes(0).Nodes.Count - 1).Nodes(tvSections.Nodes(0).Nodes(tvSections.Nodes(0).Nodes.Count - 1).Nodes.Count - 1).Tag = TempLine2
                    tvSections.Nodes(0).Nodes(tvSections.Nodes(0).Nodes.Count - 1).Nodes(tvSections.Nodes(0).Nodes(tvSections.Nodes(0).Nodes.Count - 1).Nodes.Count - 1).ImageIndex = 0
                Next iElement
            Loop

            ' Textures are "KEY:value" lines from the upper-cased text, read until a blank line;
            ' no section header stops this loop.
            Do While Not .EndOfStream
                TempLine1 = .ReadLine.Trim.ToUpper

                If TempLine1 = "" Then Exit Do 'Exit on Whitespace

                Select Case TempLine1.Split(":")(0)
                    Case "FILL"
                        mySceneProps.ActiveTextures.Fill = TempLine1.Split(":")(1)
                    Case "CLAY"
                        mySceneProps.ActiveTextures.Clay = TempLine1.Split(":")(1)
                    Case "SILT"
                        mySceneProps.ActiveTextures.Silt = TempLine1.Split(":")(1)
                    Case "SAND"
                        mySceneProps.ActiveTextures.Sand = TempLine1.Split(":")(1)
                    Case "GRAVEL"
                        mySceneProps.ActiveTextures.Gravel = TempLine1.Split(":")(1)
                    Case "ROCK"
                        mySceneProps.ActiveTextures.Rock = TempLine1.Split(":")(1)
                    Case "CONCRETE"
                        mySceneProps.ActiveTextures.Concrete = TempLine1.Split(":")(1)
                    Case "GROUND SURFACE"
                        mySceneProps.ActiveTextures.Terrain = TempLine1.Split(":")(1)
                    Case "WATER SURFACE"
                        mySceneProps.ActiveTextures.Water = TempLine1.Split(":")(1)
                    Case "BOTTOM SURFACE"
                        ' BOTTOM SURFACE writes the same Rock texture as ROCK, so whichever of the
                        ' two lines comes later wins.
                        mySceneProps.ActiveTextures.Rock = TempLine1.Split(":")(1)
                End Select

            Loop

            ' Everything after the texture section's blank line is copied to a fixed file,
            ' overwriting any earlier copy. StreamWriter throws if that folder does not exist.
            strSourceFile = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\Zalvafen\VisLog\1.5\sourcefile.vst"
            strContents = .ReadToEnd
            SW = New System.IO.StreamWriter(strSourceFile, False)
            SW.Write(strContents)
            SW.Close()

        End With
        End Using
        ' The model name and path label change only after the whole file has been read without
        ' error.
        strModelFilename = lpcstrFN
        lblFilePath.Text = strModelFilename

        ' The wait cursor is cleared before the import starts, which draws with the model's
        ' grouping library.
        Me.Cursor = Cursors.Default
        ' The flag is raised only for this one import call, which is made with its second argument
        ' True.
        _reloadingModel = True
        ImportVislogFile(strSourceFile, True)
        _reloadingModel = False
		
	End Function

    ''' <summary>
    ''' Returns True when strPath resolves to a location under strBase.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal strBase As String, ByVal strPath As String) As Boolean
        Try
            ' Trailing separators are trimmed and exactly one is added back. Without it, a base of
            ' "C:\Data" would accept "C:\Data2\x" as a plain prefix match; with it, the root
            ' "C:\Data\" rejects it.
            Dim strRoot As String = Path.GetFullPath(strBase).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            Return Path.GetFullPath(strPath).StartsWith(strRoot, StringComparison.OrdinalIgnoreCase)
        Catch
            ' Paths that GetFullPath cannot resolve, such as empty ones or ones with invalid
            ' characters, count as outside.
            Return False
        End Try
    End Function

    Private Sub OnSaveAsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Any exception from saving is shown as a message box. The cursor is reset both in the
            ' handler and after the Try, so it returns to default on either path.
            SaveModelFile(False)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub OnViewerMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Viewer.MouseDown
        On Error Resume Next
        ' The cursor file is loaded from the program folder on every press. If it is missing or
        ' unreadable, On Error Resume Next leaves the current cursor in place.
        Viewer.Cursor = New System.Windows.Forms.Cursor(Application.StartupPath & "\CursorDown.cur")
    End Sub

    Private Sub OnViewerMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Viewer.MouseUp
        ' Releasing the button always restores the default cursor, whether or not the custom one
        ' loaded.
        Viewer.Cursor = Cursors.Default
    End Sub

    Private Sub OnTreeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs)
        ' In the tree built by LoadVislogFile, level 1 holds the hole names. Edits to the "Holes"
        ' root and to value nodes are cancelled.
        If e.Node.Level <> 1 Then
            e.CancelEdit = True
        End If
    End Sub

    Private Sub OnSaveImageClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportGraphics.Click, btnSaveGraphic.Click
        ' The graphics menu item and the toolbar button share this single path to SaveScreenshot.
        SaveScreenshot()
    End Sub
End Class
