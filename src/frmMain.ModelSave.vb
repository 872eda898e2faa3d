Imports System.IO
Imports VTPackage.Entities


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows a save dialog when no model file is set yet or when UseCurrentFile is False, which forces
    ''' a choice of a new file. Returns True once the model is saved, and False if the user cancels
    ''' the dialog or the save fails.
    ''' </summary>
    Private Function SaveModelFile(Optional ByVal UseCurrentFile As Boolean = True) As Boolean

        Dim streamWriter1 As StreamWriter
        Dim strBinName As String
        Dim expandedStr As String

        Try

            If strModelFilename = "" Or UseCurrentFile = False Then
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
                ' "C:\Models\site.v1.VLG" becomes "site.v1". A path with no backslash or slash is used
                ' whole.
                strBinName = getPureFilename(strModelFilename)
                If strBinName.Contains(".") Then strBinName = strBinName.Substring(0, strBinName.LastIndexOf("."))

                ' The binary file goes under the user's application data folder, not beside the
                ' model file. The model file stores only its name, on the VIEW line.
                Dim strFilename As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & strBinName & "_data.bin"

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
                    For Each myEntity In myObject.GeometricalObject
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

                .WriteLine("[PROJECT PROPERTIES]")
                .WriteLine("VISLOG VERSION")
                .WriteLine("FILE VERSION:" & My.Application.Info.Version.ToString)
                ' Fields after the key are comma-separated.
                .WriteLine("VERTICAL SCALE|" & txtVerScale.Text & "," & mySceneProps.TestholeDiameter & "," & txtFieldTestsScale.Text)

                .WriteLine("REMARKS|" & JoinLines(myProject.Remarks.Replace(vbCr, "").Split(Chr(10))))
                .WriteLine("JOB TITLE|" & myProject.JobTitle)
                .WriteLine("CLIENT|" & myProject.Client)
                .WriteLine("JOB CODE|" & myProject.JobCode)
                .WriteLine("ADDRESS|" & myProject.Address)

                .WriteLine("")

                .WriteLine("[SCENE PROPERTIES]")

                .WriteLine("GROUND SURFACE:" & mySceneProps.GroundSurface & "," & mySceneProps.GroundSurfaceTrans)
                .WriteLine("WATER SURFACE:" & mySceneProps.WaterSurface & "," & mySceneProps.WaterSurfaceTrans)
                .WriteLine("BOTTOM SURFACE:" & mySceneProps.BottomSurface & "," & mySceneProps.BottomSurfaceTrans)
                .WriteLine("TESTHOLES:" & mySceneProps.Testholes & "," & mySceneProps.TestholesTrans)
                .WriteLine("FIELD TESTS:" & mySceneProps.FieldTests & "," & mySceneProps.FieldTestsTrans)
                .WriteLine("PROFILES:" & mySceneProps.Profiles & "," & mySceneProps.ProfilesTrans)
                .WriteLine("GRIDLINES:" & mySceneProps.Gridlines & "," & mySceneProps.GridlinesTrans)
                .WriteLine("LEGEND:" & mySceneProps.Legend & "," & mySceneProps.LegendTrans)
                .WriteLine("GI INDEX:" & mySceneProps.GIindex & "," & mySceneProps.GIindexTrans)
                ' Only the base name of the binary file is recorded here. strBinName is set only
                ' when there are objects, which matches this condition.
                .WriteLine("VIEW:" & IIf(mySceneProps.Objects.Count > 0, "\" & strBinName & "_data.bin", "None"))
                .WriteLine("GROUPINGLIBRARY:" & getPureFilename(mySceneProps.DefaultGroupingLibrary))
                .WriteLine("")

                .WriteLine("[HOLE TABLE]")

                'Save the expanded views
                Dim counter As Integer
                ' Writes one line per section: the parent text, a "|", then the child Tags
                ' separated by commas. For example, "A-A|12,15".
                For Each parentNode As TreeNode In tvSections.Nodes(0).Nodes
                    expandedStr = parentNode.Text & "|" 'Save the parent
                    For counter = 0 To parentNode.Nodes.Count - 1
                        expandedStr &= parentNode.Nodes(counter).Tag & ","
                    Next counter

                    If expandedStr.EndsWith("|") Then expandedStr &= Chr(&H1E) 'Check for empty section

                    ' Removes the comma after the last child tag.
                    If expandedStr.EndsWith(",") Then expandedStr = expandedStr.Remove(expandedStr.Length - 1, 1)

                    'Make sure we actually selected some sections first
                    If parentNode.Nodes.Count > 0 Then .WriteLine(expandedStr)
                Next

                .WriteLine("")

                .WriteLine("[MATERIAL LIBRARY]")
                .WriteLine("FILL:" & mySceneProps.ActiveTextures.Fill)
                .WriteLine("CLAY:" & mySceneProps.ActiveTextures.Clay)
                .WriteLine("SILT:" & mySceneProps.ActiveTextures.Silt)
                .WriteLine("SAND:" & mySceneProps.ActiveTextures.Sand)
                .WriteLine("GRAVEL:" & mySceneProps.ActiveTextures.Gravel)
                .WriteLine("ROCK:" & mySceneProps.ActiveTextures.Rock)
                .WriteLine("CONCRETE:" & mySceneProps.ActiveTextures.Concrete)
                .WriteLine("GROUND SURFACE:" & mySceneProps.ActiveTextures.Terrain)
                .WriteLine("WATER SURFACE:" & mySceneProps.ActiveTextures.Water)
                .WriteLine("BOTTOM SURFACE:" & mySceneProps.ActiveTextures.Rock)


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
            Return True

        Catch Except As Exception
            Me.Cursor = Cursors.Default

            ' The writer is still Nothing if the failure happened before the model file was
            ' opened.
            If streamWriter1 IsNot Nothing Then streamWriter1.Close()

            MsgBox(Except.Message & vbCrLf & "The file was not saved. Check disk usage and read-only status.", MsgBoxStyle.Critical)

        End Try
    End Function

    ''' <summary>
    ''' Appends "&lt;VbNewLine&gt;" after each element except the last, which is dropped. For example,
    ''' {"a","b",""} gives "a&lt;VbNewLine&gt;b&lt;VbNewLine&gt;". A single-element array gives Nothing.
    ''' </summary>
    Private Function JoinLines(ByVal lines() As String) As String

        Dim index As Integer

        For index = 0 To UBound(lines) - 1
            JoinLines = JoinLines & lines(index) & "<VbNewLine>"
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
