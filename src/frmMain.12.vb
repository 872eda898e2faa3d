Imports System.IO
Imports VTPackage.Entities


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows a save dialog when no model file is set yet or when DoQuestion is False, which forces
    ''' a choice of a new file. Returns False if the user cancels the dialog.
    ''' </summary>
    Private Function SaveModelFile(Optional ByVal DoQuestion As Boolean = True) As Boolean

        Dim streamWriter1 As StreamWriter
        Dim strBinName As String
        Dim expandedStr As String

        Try

            If strModelFilename = "" Or DoQuestion = False Then
                '******* User must select the output file to save first ******
                Dim SaveFileDialog1 As SaveFileDialog = GetSaveDialog()
                SaveFileDialog1.InitialDirectory = "."
                SaveFileDialog1.FileName = ""
                SaveFileDialog1.Filter = "VisLog Data Files (.VLG)|*.VLG"
                SaveFileDialog1.FilterIndex = 0
                If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                    Return False
                Else
                    strModelFilename = SaveFileDialog1.FileName
                End If
            End If

            'Write the objects to a binary data file
            If mySceneProps.Objects.Count > 0 Then

                ' Takes the base name of the model file for the binary data file. For example,
                ' "C:\Models\site.v1.VLG" becomes "site.v1". A path with no backslash is used
                ' whole.
                strBinName = strModelFilename.Substring(strModelFilename.LastIndexOf("\") + 1)
                If strBinName.Contains(".") Then strBinName = strBinName.Substring(0, strBinName.LastIndexOf("."))

                ' The binary file goes under the user's application data folder, not beside the
                ' model file. The model file stores only its name, on the "objects" line.
                Dim strFilename As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & strBinName & "_data.bin"

                If File.Exists(strFilename) Then File.Delete(strFilename)

                Dim aStream As FileStream = File.Create(strFilename)
                ' Entity strings are written as UTF-16. Any reader must open the file with the
                ' same encoding.
                Dim binWriter As BinaryWriter = New BinaryWriter(aStream, System.Text.Encoding.Unicode)

                Dim myObject As Object
                Dim myEntity As Entity

                ' Entities are written one after another with no count or separator. The reader
                ' must read them back in this same order.
                For Each myObject In mySceneProps.Objects
                    For Each myEntity In myObject.Entities
                        myEntity.Save(binWriter)
                    Next
                Next

                ' Closing the writer also closes the underlying FileStream.
                binWriter.Close()

            End If

            Me.Cursor = Cursors.WaitCursor

            ' Lets the wait cursor repaint before the blocking write starts.
            Application.DoEvents()

            ' False means any existing model file is overwritten.
            streamWriter1 = New StreamWriter(strModelFilename, False, System.Text.Encoding.UTF8)

            expandedStr = ""

            'Make sure the remarks end with a linefeed
            If Not myProject.Remarks.EndsWith(Chr(10)) Then myProject.Remarks &= Chr(10)

            'Perform the file output
            With streamWriter1

                .WriteLine("<GenericInformation>")
                .WriteLine("  'File Version" & Chr(9) & My.Application.Info.Version.ToString)
                .WriteLine("</GenericInformation>")
                ' Fields within a line are tab-separated.
                .WriteLine("<HoleOutputScale>" & txtVerScale.Text & Chr(9) & mySceneProps.TestholeDiameter & Chr(9) & txtFieldTestsScale.Text)

                .WriteLine("<ProjectComments>" & JoinLines(myProject.Remarks.Split(vbCrLf)))
                .WriteLine("<ProjectJobTitle>" & myProject.JobTitle)
                .WriteLine("<ProjectClient>" & myProject.Client)
                .WriteLine("<ProjectJobCode>" & myProject.JobCode)
                .WriteLine("<ProjectAddress>" & myProject.Address)

                .WriteLine("")

                .WriteLine("<Display_Settings>")

                .WriteLine("    ground" & Chr(9) & mySceneProps.GroundSurface & Chr(&H9) & mySceneProps.GroundSurfaceTrans)
                .WriteLine("    water" & Chr(9) & mySceneProps.WaterSurface & Chr(&H9) & mySceneProps.WaterSurfaceTrans)
                .WriteLine("    bottom" & Chr(9) & mySceneProps.BottomSurface & Chr(&H9) & mySceneProps.BottomSurfaceTrans)
                .WriteLine("    testholes" & Chr(9) & mySceneProps.Testholes & Chr(&H9) & mySceneProps.TestholesTrans)
                .WriteLine("    tests" & Chr(9) & mySceneProps.FieldTests & Chr(&H9) & mySceneProps.FieldTestsTrans)
                .WriteLine("    profiles" & Chr(9) & mySceneProps.Profiles & Chr(&H9) & mySceneProps.ProfilesTrans)
                .WriteLine("    gridlines" & Chr(9) & mySceneProps.Gridlines & Chr(&H9) & mySceneProps.GridlinesTrans)
                .WriteLine("    legend" & Chr(9) & mySceneProps.Legend & Chr(&H9) & mySceneProps.LegendTrans)
                .WriteLine("    gi" & Chr(9) & mySceneProps.GIindex & Chr(&H9) & mySceneProps.GIindexTrans)
                ' Only the base name of the binary file is recorded here. strBinName is set only
                ' when there are objects, which matches this condition.
                .WriteLine("    objects" & Chr(9) & IIf(mySceneProps.Objects.Count > 0, strBinName & "_data.bin", "None"))
                .WriteLine("    groupings_library" & Chr(9) & getPureFilename(mySceneProps.DefaultGroupingLibrary))
                .WriteLine("")

                .WriteLine("<Section_Settings>")

                'Save the expanded views
                Dim counter As Integer
                ' Writes one line per section: the parent text, a comma, then the child Tags
                ' separated by tabs. For example, "A-A,12<TAB>15".
                For Each parentNode As TreeNode In tvSections.Nodes(0).Nodes
                    expandedStr = parentNode.Text & "," 'Save the parent
                    For counter = 0 To parentNode.Nodes.Count - 1
                        expandedStr &= parentNode.Nodes(counter).Tag & Chr(9)
                    Next counter

                    If expandedStr.EndsWith(",") Then expandedStr &= Chr(&H1E) 'Check for empty section

                    ' Removes the tab after the last child tag.
                    If expandedStr.EndsWith(Chr(9)) Then expandedStr = expandedStr.Remove(expandedStr.Length - 1, 1)

                    'Make sure we actually selected some sections first
                    If parentNode.Nodes.Count > 0 Then .WriteLine(expandedStr)
                Next

                .WriteLine("")

                .WriteLine("<Resource_Settings>")
                .WriteLine("    fill" & Chr(9) & mySceneProps.ActiveTextures.Fill)
                .WriteLine("    clay" & Chr(9) & mySceneProps.ActiveTextures.Clay)
                .WriteLine("    silt" & Chr(9) & mySceneProps.ActiveTextures.Silt)
                .WriteLine("    sand" & Chr(9) & mySceneProps.ActiveTextures.Sand)
                .WriteLine("    gravel" & Chr(9) & mySceneProps.ActiveTextures.Gravel)
                .WriteLine("    rock" & Chr(9) & mySceneProps.ActiveTextures.Rock)
                .WriteLine("    concrete" & Chr(9) & mySceneProps.ActiveTextures.Concrete)
                .WriteLine("    ground" & Chr(9) & mySceneProps.ActiveTextures.Terrain)
                .WriteLine("    water" & Chr(9) & mySceneProps.ActiveTextures.Water)
                .WriteLine("    bottom" & Chr(9) & mySceneProps.ActiveTextures.Rock)


                ' The contents of strSourceFile are copied verbatim after a blank line.
                If File.Exists(strSourceFile) Then
                    Dim File As StreamReader
                    File = New System.IO.StreamReader(strSourceFile)
                    .WriteLine("")
                    .Write(File.ReadToEnd)
                    File.Close()
                End If

                .Close()
            End With

            lblFilePath.Text = strModelFilename

            Me.Cursor = Cursors.Default

        Catch Except As Exception
            Me.Cursor = Cursors.Default

            ' The writer is still Nothing if the failure happened before the model file was
            ' opened.
            If streamWriter1 IsNot Nothing Then streamWriter1.Close()

            MsgBox(Except.Message & vbCrLf & "The file was not saved. Check disk usage and read-only status.", MsgBoxStyle.Critical)

        End Try
    End Function

    ''' <summary>
    ''' Appends "&lt;BR&gt;" after each element except the last, which is dropped. For example,
    ''' {"a","b",""} gives "a&lt;BR&gt;b&lt;BR&gt;". A single-element array gives Nothing.
    ''' </summary>
    Private Function JoinLines(ByVal lines() As String) As String

        Dim index As Integer

        For index = 0 To UBound(lines) - 1
            JoinLines = JoinLines & lines(index) & "<BR>"
        Next


    End Function

    Private Sub OpenFileClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadModel.Click


        Try

            With dlgOpen
                .InitialDirectory = "."
                .FileName = ""
                .Filter = "VisLog Data Files (.VLG)|*.VLG"
                .FilterIndex = 0


                ' Overrides the directory set above, so the dialog opens in the Models folder
                ' under the startup path.
                .InitialDirectory = System.Windows.Forms.Application.StartupPath & "\Models"

                If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

                If Not .FileName = "" Then
                    LoadVislogFile(.FileName)
                End If

            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "")

        End Try

    End Sub


End Class
