' Holds the shared state of a borehole viewer and the routines that fill and save it. Boreholes in
' userBH come either from a project database or from an external import. Both paths reset the
' vertical scale, and the import also writes the result to a text file through WriteVisLogFile.
' Soil types must be loaded by PopulateSoilTypes before SetDefaultGrouping reads the grouping
' library. That routine loads each group's texture, hands it to the viewer and attaches the group
' to every soil type it lists. LoadLanguageUI sets the current thread's cultures from
' ActiveLanguage.
Imports C1.Win.C1Chart
Imports System.Threading
Imports System.Globalization


Module mdlVisLog

    Public Structure Point3D
        Dim X, Y, Z As Single
        Public Sub New(ByVal sngX As Single, ByVal sngY As Single, ByVal sngZ As Single)
            X = sngX : Y = sngY : Z = sngZ
        End Sub
    End Structure


    ''' <summary>
    ''' Values start at 1, so an unset ActiveLanguage (0) matches no Case in LoadLanguageUI and
    ''' keeps the en-US defaults.
    ''' </summary>
    Public Enum myLanguage
        English = 1
        Farsi = 2
        French = 3
        Arabic = 4
    End Enum
    Public Structure SoilType
        Dim ClassTitle As String
        Dim Description As String
        Dim Grouping As SoilGroup
        Public Sub New(ByVal Title As String, ByVal Descr As String)
            Me.ClassTitle = Title
            Me.Description = Descr
            ' An empty description falls back to the title, so New SoilType("SW", "") gives
            ' Description "SW".
            If Me.Description = "" Then Me.Description = Title
        End Sub
        ''' <summary>
        ''' Replaces any earlier grouping, and building the SoilGroup reads the texture image from
        ''' disk.
        ''' </summary>
        Public Sub AddTitleFilePathAndID(ByVal Title As String, ByVal FilePath As String, ByVal ID As Long)
            Me.Grouping = New SoilGroup(Title, FilePath, ID)
        End Sub
    End Structure
    Public Structure SoilGroup
        Dim Title As String
        Dim TextureFilePath As String
        Dim DominantColor As Color

        Dim ViewerTextureID As Long

        Public Sub New(ByVal strTitle As String, ByVal strTextureFilePath As String, ByVal lngTextureID As Long)
            Me.Title = strTitle
            Me.TextureFilePath = strTextureFilePath
            Me.ViewerTextureID = lngTextureID
            ' The file name is taken relative to library\textures under the startup folder, with
            ' backslashes swapped for the platform separator. A missing or unreadable image makes
            ' Bitmap.FromFile throw out of this constructor.
            Me.DominantColor = Extra.ColorMath.getDominantColor(DirectCast(Bitmap.FromFile((Application.StartupPath & "\library\textures\" & Me.TextureFilePath).Replace("\", IO.Path.DirectorySeparatorChar)), Bitmap))
        End Sub

    End Structure

    '*** THESE VARIABLES WILL BE USED TO HOLD ACTIVATION AND HARDWARE INFORMATION
    Public strActivationCode As String = ""
    Public strHardwareID As String = ""

    Public blnIsComingFromgINT As Boolean

    ''' <summary>
    ''' Starts at 1.0, and both BuildFromSMTP and ImportFromGINT set it back to 1 after replacing
    ''' userBH.
    ''' </summary>
    Public Previous_Vert_Scale As Single = 1.0


    Public myTestholes(0) As Testhole
    Public myTexture(2) As VTPackage.Utilities.Texture

    Public AllGroupTextures As New List(Of VTPackage.Utilities.Texture)


    ''' <summary>
    ''' Zero-based, and entries may be Nothing. WriteVisLogFile exits when the array itself is
    ''' Nothing and skips Nothing entries.
    ''' </summary>
    Public userBH() As clsBorehole
    Public intActiveBH As Integer
    Public mySceneProps As New SceneProps
    Public strSourceFile As String = ""
    Public strProjectCode As String = ""
    Public sngXmin, sngXmax, sngYmin, sngYmax, sngZmin, sngZmax As Single

    Public UsedGroups As New Collection 'this collection is used to save the grouping list of the user
    'used for example when he imports from GINT these groups are saved
    'in this collection to be used in every new project/import from GINT
    'this collection is save when the software closes, and is loaded
    'when the software starts (see the frmstartup_load and frmmain_closing)

    Public ActiveLanguage As myLanguage
    Public myProject As New NovoTools.Project(False)

    Public SoftwareName As String = "IntelliGEO"

    Public Help_Language As String = "en"


    Public HasLimitedFeatures As Boolean
    Public IsTrialVersion As Boolean

    Public LicenseHolder As String = "Licensed User"


    Public SimLabComposer_Path As String = ""
    Public blnUseTexture As Boolean

    Public UserDataHeaders As New Collection
    Public SoilTypes As New Collection


    Public Function getVectorFromPoint3D(ByVal p As Point3D) As VTPackage.Geometry.Vector
        Return New VTPackage.Geometry.Vector(p.X, p.Y, p.Z)
    End Function

    ''' <summary>
    ''' Returns Nothing when the value is empty or missing, or after an error has been shown,
    ''' because those paths leave the function without a Return.
    ''' </summary>
    Friend Function ReadInstallPathFromRegistry() As String
        'get SimLab Composer path
        Try
            ' The empty value name reads the key's default value. A missing key gives Nothing,
            ' which VB compares as equal to "", so the If below is skipped.
            Dim strSimLabDir As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\SimLab Soft\SimLab Composer", "", "")
            If strSimLabDir <> "" Then
                ' The composer's program file is appended to the install path, so "C:\SimLab" becomes
                ' "C:\SimLab\body_buildertable".
                strSimLabDir = strSimLabDir & "\body_buildertable"
                Return strSimLabDir
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
        End Try
    End Function

    ''' <summary>
    ''' On Error Resume Next means a culture that cannot be created leaves the thread's earlier
    ''' setting in place.
    ''' </summary>
    Public Sub LoadLanguageUI()
        On Error Resume Next
        Dim strUIStr As String = "en-US"
        Dim strCultureStr As String = "en-US"
        ' Arabic keeps en-US for UI resources while dates and numbers are formatted as ar-QA. The
        ' other languages use the same name for both.
        Select Case ActiveLanguage
            Case myLanguage.English
                strUIStr = "en-US"
                strCultureStr = "en-US"
            Case myLanguage.Farsi
                strUIStr = "fa-IR"
                strCultureStr = "fa-IR"
            Case myLanguage.French
                strUIStr = "fr-FR"
                strCultureStr = "fr-FR"
            Case myLanguage.Arabic
                strUIStr = "en-US"
                strCultureStr = "ar-QA"
        End Select

        ' Only the calling thread changes, and threads started earlier keep their own cultures.
        Thread.CurrentThread.CurrentUICulture = _
        New CultureInfo(strUIStr) 'use this one to avoid translating Public help overview screen while being in farsi


        Thread.CurrentThread.CurrentCulture = _
        New CultureInfo(strCultureStr)
    End Sub


    Public Function getPureFilename(ByVal strPath As String) As String
        ' A Nothing argument compares equal to "" in VB, so it takes the same route and also
        ' returns "".
        On Error Resume Next
        ' An empty path returns "" because the result ends in a backslash. A path with no
        ' backslash or slash is returned whole, since LastIndexOfAny gives -1. For example,
        ' "C:\a\b.vlg" gives "b.vlg".
        If strPath = "" Then strPath = Application.StartupPath & "\"
        Dim lastslash As Integer
        lastslash = strPath.LastIndexOfAny("\/".ToCharArray())
        Return strPath.Substring(lastslash + 1)
    End Function

    ''' <summary>
    ''' The library is read in blocks of four lines: title, comma-separated soil type keys, texture
    ''' file name, and a blank separator. PopulateSoilTypes must have run first. If neither the
    ''' configured file nor the fallback exists, the method returns before AllGroupTextures is
    ''' touched.
    ''' </summary>
    Public Sub SetDefaultGrouping(ByVal vtpViewer As VTPackage.ViewerControl)
        'read the groupping library file, load them as a collection of soilgroups, then send them to the viewer

        If Not System.IO.File.Exists(mySceneProps.DefaultGroupingLibrary) Then
            MsgBox("Unable to find the Default material library file:" & vbNewLine & mySceneProps.DefaultGroupingLibrary & vbNewLine & "This file must exist in the same folder than IntelliGeo, please make sure it exists." _
                   & vbNewLine & Application.StartupPath & "\DefaultGroupes.txt", MsgBoxStyle.Exclamation)
            ' The fallback replaces the configured path in mySceneProps, so later calls go
            ' straight to it.
            If System.IO.File.Exists(Application.StartupPath & "\DefaultGroupes.txt") Then
                mySceneProps.DefaultGroupingLibrary = Application.StartupPath & "\DefaultGroupes.txt"
            Else
                MsgBox("(Second try) Unable to find the Default material library file:" & vbNewLine & mySceneProps.DefaultGroupingLibrary, MsgBoxStyle.Exclamation)
                Extra.Show_NovoHelp(Nothing, "Visual Briefcase.htm")
                Exit Sub
            End If
        End If
        Using mysr As New System.IO.StreamReader(mySceneProps.DefaultGroupingLibrary)

        ' Cleared only once the file is open, so a missing library leaves the previous textures
        ' listed.
        AllGroupTextures.Clear()

        Do Until mysr.EndOfStream
            ' The local SoilTypes string hides the module's collection, which is why the lookup
            ' below is qualified with mdlVisLog.
            Dim Title, SoilTypes, Filename As String
            Title = mysr.ReadLine
            SoilTypes = mysr.ReadLine
            Filename = mysr.ReadLine
            Dim tex As New VTPackage.Utilities.Texture

            ' A failed load only shows a warning. The texture is still named, stored, given to the
            ' viewer and its ID assigned to the listed soil types.
            Try
                tex.LoadTextureFrom(Application.StartupPath & "\library\textures\" & Filename)
            Catch ex As Exception
                MsgBox("Error loading file: " & Application.StartupPath & "\library\textures\" & Filename, MsgBoxStyle.Exclamation, "Error")
            End Try
            tex.Name = Title
            AllGroupTextures.Add(tex)

            vtpViewer.AddTexture(tex)
            ' A line "SC,,SM" yields the keys "SC" and "SM", because empty entries are removed.
            For Each key As String In SoilTypes.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                ' Each key must already be in SoilTypes, which PopulateSoilTypes fills, and
                ' must match exactly, since the split does not trim spaces. A missing key
                ' makes the Collection lookup throw, and nothing here catches it; the file is
                ' closed on the way out.
                mdlVisLog.SoilTypes(key).AddTitleFilePathAndID(Title, Filename, tex.ID)
            Next
            mysr.ReadLine() 'read the empty line after each block
        Loop
        End Using
    End Sub


    Public Function TriangulatePoints(ByVal v As List(Of VTPackage.Geometry.Vector)) As List(Of DelaunayTriangulator.Triangle)
        Dim pList As List(Of DelaunayTriangulator.Point) = New List(Of DelaunayTriangulator.Point)
        Dim dt As DelaunayTriangulator.DelaunayTriangulation2d = New DelaunayTriangulator.DelaunayTriangulation2d()
        Dim i As Integer
        Dim p As DelaunayTriangulator.Point
        For i = 0 To v.Count - 1
            p = New DelaunayTriangulator.Point(v.Item(i).X, v.Item(i).Y, v.Item(i).Z)
            ' The tag keeps each point's index in v, so triangles can be traced back to the input
            ' list.
            p.Tag = i
            pList.Add(p)
        Next
        Return dt.Triangulate(pList)
    End Function

    ''' <summary>
    ''' The file holds a label line, a tab plus the application version, the project name, and the
    ''' length of userBH. A blank line and a MakeBlock block follow for each borehole kept. The
    ''' count includes skipped entries: with three entries, one of depth 0, the count line reads 3
    ''' and two blocks follow.
    ''' </summary>
    Public Sub WriteVisLogFile(ByRef strFilename As String, ByVal strPrjName As String)


        If strFilename Is Nothing Then MsgBox("Filename error !!!", MsgBoxStyle.Exclamation, "Error") : Exit Sub

        '----- boreholes
        If userBH Is Nothing Then
            Exit Sub
        End If

        ' A Nothing or blank name opens the project info editor. The line written below is still
        ' strPrjName as passed.
        If strPrjName Is Nothing Then
            myProject.EditProjectInfo(False, False, True, False, True)
        ElseIf strPrjName.Trim = "" Then
            myProject.EditProjectInfo(False, False, True, False, True)
        End If

        ' False overwrites any existing file rather than appending.
        Dim myFS As New System.IO.StreamWriter(strFilename, False)

        With myFS

            .WriteLine(My.Resources.str_VisLog_Label)
            .WriteLine(vbTab & My.Application.Info.Version.ToString)
            .WriteLine(strPrjName) '(only 80 chars allowed)
            .WriteLine(userBH.Length)

            For i As Integer = 0 To UBound(userBH)
                If Not userBH(i) Is Nothing Then
                    ' Because And does not short-circuit, Depth and Visible are read even when
                    ' Title is Nothing. A borehole is written only with a title, a positive depth
                    ' and Visible set.
                    If Not userBH(i).Title Is Nothing And userBH(i).Depth > 0 And userBH(i).Visible Then
                        'there is a title and a name so write the block
                        .WriteLine("")
                        .Write(userBH(i).MakeBlock)
                    End If
                End If
            Next

            .Close()
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds userBH from the project's rows. For each borehole it runs two further queries on
    ''' the same open connection, for soil layers and for test values. Errors are shown in a message
    ''' box, leaving whatever boreholes were built before the failure.
    ''' </summary>
    Public Sub BuildFromSMTP(ByVal pID As Long)
        Try
            Dim strcnstring As String = NovoTools.SQLAccess.GetSMTP_PrjDBPath()
            Using sqlcn As New OleDb.OleDbConnection(strcnstring)
            Dim sqlcmd As New OleDb.OleDbCommand("SELECT * FROM BoreHoles WHERE ProjectID=?", sqlcn)
            sqlcmd.Parameters.AddWithValue("@ProjectID", pID)
            Dim sqlcmd2 As New OleDb.OleDbCommand("", sqlcn)
            Dim sqlcmd3 As New OleDb.OleDbCommand("", sqlcn)
            sqlcn.Open()
            Dim dr2 As OleDb.OleDbDataReader
            Dim dr1 As OleDb.OleDbDataReader = sqlcmd.ExecuteReader
            ' With no matching rows, userBH stays a one-element array holding Nothing, which
            ' WriteVisLogFile skips but still counts.
            ReDim userBH(0)
            ' The database's values are unscaled, so MakeBlock writes them as they are.
            Previous_Vert_Scale = 1
            Dim varcount, layercount As Integer
            varcount = -1
            Do While dr1.Read
                varcount += 1
                ReDim Preserve userBH(varcount)
                userBH(varcount) = New clsBorehole
                With userBH(varcount)
                    .Title = dr1!Title

                    .Depth = Val(dr1!Depth)

                    .GWL = Val(dr1!GWT_Level)

                    .X = Val(dr1!Coord_X)
                    .Y = Val(dr1!Coord_Y)
                    .Z = Val(dr1!Coord_Z)
                    .Azimuth = 0
                    .Plunge = 0

                    'add layers
                    sqlcmd2.CommandText = "SELECT * FROM SoilLayers WHERE BoreHoleID=?"
                    sqlcmd2.Parameters.Clear()
                    sqlcmd2.Parameters.AddWithValue("@BoreHoleID", dr1!BH_ID)
                    dr2 = sqlcmd2.ExecuteReader
                    layercount = 0
                    Do While dr2.Read
                        ' Thickness is ToDepth minus FromDepth, so 2.5 to 4.0 gives 1.5. Layers
                        ' are numbered from 0 in the reader's order, since the query has no ORDER
                        ' BY.
                        .AddLayer(Val(dr2!ToDepth) - Val(dr2!FromDepth), dr2!Symbol, layercount)
                        layercount += 1
                    Loop
                    dr2.Close()

                    'add Tests
                    sqlcmd3.CommandText = "SELECT * FROM SPT WHERE BoreHoleID=?"
                    sqlcmd3.Parameters.Clear()
                    sqlcmd3.Parameters.AddWithValue("@BoreHoleID", dr1!BH_ID)
                    dr2 = sqlcmd3.ExecuteReader
                    layercount = 0
                    Dim myN60 As Single
                    Do While dr2.Read
                        Dim myNStr As String = dr2!NValue
                        ' "R50" gives 50 with the leading letter dropped, "12" gives 12, and any
                        ' other non-numeric text gives -1.
                        If myNStr.StartsWith("R") Or myNStr.StartsWith("r") Then
                            myN60 = Val(myNStr.Substring(1))
                        ElseIf Not IsNumeric(myNStr) Then
                            'put empty
                            myN60 = -1
                        Else
                            myN60 = Val(myNStr)
                        End If
                        .AddFieldTest(Val(dr2!Depth), myN60, layercount)
                        layercount += 1
                    Loop
                    dr2.Close()
                End With
            Loop

            dr1.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Unhandled Exception")
        End Try

    End Sub

    ''' <summary>
    ''' The StreamReader is created outside the Try, so a missing file throws to the caller.
    ''' </summary>
    Public Sub PopulateSoilTypes() 'As Collection
        Dim myFS As New IO.StreamReader(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\SoilsList.dat")
        Try
            Dim strLine As String
            ' The first three lines are skipped as a header.
            strLine = myFS.ReadLine
            strLine = myFS.ReadLine
            strLine = myFS.ReadLine

            Do Until myFS.EndOfStream
                strLine = myFS.ReadLine
                ' Each line "Title|Description" is added under its title, so "SW|sand" gets key
                ' "SW". A duplicate key or a line without "|" throws, is caught, and stops
                ' reading, keeping the entries already added. A second call therefore fails on its
                ' first line.
                SoilTypes.Add(New mdlVisLog.SoilType(strLine.Split("|")(0), strLine.Split("|")(1)), strLine.Split("|")(0))
            Loop
            myFS.Close()
        Catch ex As Exception
            myFS.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Unable to read soils.dat")
        End Try

    End Sub

    ''' <summary>
    ''' Returns False, the default, when the import is not confirmed. Otherwise the new boreholes
    ''' replace userBH only after all of them are built.
    ''' </summary>
    Public Function ImportFromGINT(ByVal strFilename As String) As Boolean

        Dim i As Short

        Dim dtGint As New JaldetiaTech_SmartSync.SmartSync

        Dim newBHs(0) As clsBorehole
        Dim ProjTitle As String


        ReDim newBHs(0)

        With dtGint
            .Import_SmartSync(JaldetiaTech_SmartSync.SmartSync.enDepthUnits.meter, strFilename, True, JaldetiaTech_SmartSync.SmartSync.enDatabaseType.gINT)
            If .blnConfirmed Then
                'save file
                ProjTitle = .Data.ProjectTitle
                Dim intBhCount As Short

                ImportFromGINT = True

                intBhCount = -1
                Dim bh As JaldetiaTech_SmartSync.SmartSync.stData_Borehole
                Dim spt As JaldetiaTech_SmartSync.SmartSync.stData_SPT
                Dim sl As JaldetiaTech_SmartSync.SmartSync.stData_SoilLayer
                For Each bh In .Data.Boreholes
                    intBhCount += 1
                    ReDim Preserve newBHs(intBhCount)
                    newBHs(intBhCount) = New clsBorehole

                    With newBHs(intBhCount)
                        .Title = bh.Title

                        .Depth = bh.TotalDepth
                        ' A missing groundwater reading is stored as -1.
                        If Not bh.GWT.Exists Then
                            .GWL = -1
                        Else

                            .GWL = bh.GWT.Level
                        End If
                        ' A missing coordinate becomes 0. Val reads the leading number, so "12.5m"
                        ' gives 12.5.
                        If bh.Coords.X Is Nothing Then
                            .X = 0
                        Else
                            .X = Val(bh.Coords.X)
                        End If
                        If bh.Coords.Y Is Nothing Then
                            .Y = 0
                        Else
                            .Y = Val(bh.Coords.Y)
                        End If
                        If bh.Coords.Z Is Nothing Then
                            .Z = 0
                        Else
                            .Z = Val(bh.Coords.Z)
                        End If

                        ' Tests and layers are numbered from 0 in the order the importer returns
                        ' them.
                        i = -1
                        For Each spt In bh.SPT
                            i += 1
                            newBHs(intBhCount).AddFieldTest(spt.Depth, spt.N60, i)
                        Next

                        i = -1
                        For Each sl In bh.SoilLayers
                            i += 1
                            ' Thickness comes from the depth range, as in BuildFromSMTP.
                            newBHs(intBhCount).AddLayer(sl.ToDepth - sl.FromDepth, sl.Symbol, i)
                        Next

                    End With

                Next
            End If
        End With

        ' An import not confirmed keeps the boreholes and the source file as they are.
        If Not ImportFromGINT Then Exit Function
        userBH = newBHs
        ' The project's values are unscaled, so MakeBlock writes them as they are.
        Previous_Vert_Scale = 1

        ' The project title is used directly as the file name in the user's application data
        ' folder, overwriting any file of that name.
        strSourceFile = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & ProjTitle & ".vislog"
        WriteVisLogFile(strSourceFile, ProjTitle)

    End Function

    ''' <summary>
    ''' Maps a soil code or its resource text to a fixed texture slot, and unmatched titles get 0,
    ''' the same as asphalt. The title is upper-cased before matching, so a resource string matches
    ''' only if it is itself upper case. A Nothing title throws at ToUpper.
    ''' </summary>
    Public Function getTextureIndex(ByVal title As String) As Integer
        Select Case title.ToUpper
            Case "ASPHALT", My.Resources.str_Asphalt, My.Resources.str_CrushedRock
                Return 0
            Case "SW", My.Resources.str_SW2
                Return 1
            Case "SC", My.Resources.str_SC, "BGC", My.Resources.str_BGC
                Return 2
            Case "SP", My.Resources.str_SP
                Return 3
            Case "SM", My.Resources.str_SM
                Return 4
            Case "CL", My.Resources.str_CL
                Return 5
            Case My.Resources.str_ML, "ML"
                Return 6
            Case My.Resources.str_Rock, "ROCK"
                Return 7
            Case My.Resources.str_Shale, "SHALE"
                Return 8
        End Select
        Return 0
    End Function

End Module
