Imports Microsoft.Win32
Imports VTPackage
Imports VTPackage.Geometry
Imports System.Environment
Imports System.IO
Imports System.IO.File
Imports System.Text
Imports DelaunayTriangulator
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Reflection.Assembly
Imports System.Web
Imports System.IO.StreamReader
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports System.Security
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class frmMain
    Inherits Form

#Region " Variable declarations "

#Region " Menu and toolbar items "

    Friend WithEvents btn3DPDF As ToolStripButton
    Friend WithEvents mnuHelp As ToolStripMenuItem
    Friend WithEvents mnuProgramHome As ToolStripMenuItem
    Friend WithEvents mnuDocumentation As ToolStripMenuItem
    Friend WithEvents TutorialVideosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuSystemRequirements As ToolStripMenuItem
    Friend WithEvents WindowsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WebToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AppleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator
    Friend WithEvents SupportContactToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GiveUsFeedbackToolStripMenuItem As ToolStripMenuItem

#End Region

#Region " Testhole and groundwaterlevel collections"

#End Region

#End Region


#Region " VisLog file import "

    ''' <summary>
    ''' Reads in and imports the vislog file into the internal data structures used by this program
    ''' </summary>
    ''' <param name="strSourcePath">String representing the file path</param>
    ''' <param name="blnForceShowProfiles">Parameter used to create profiles when the minimum requirements for
    ''' project connector installations.  Performs exactly as having coordinates on the elevation table had been set to true</param>
    Public Sub ImportVislogFile(ByVal strSourcePath As String, Optional ByVal blnForceShowProfiles As Boolean = False)

        Dim blnTriangulatePeritectics As Boolean = False

        'IF STATEMENT
        If strSourcePath = "" Then
            'The source file isn't set
            Exit Sub
        End If

        prgBar.Visible = True
        prgBar.Value = 5

        'Create a new streamreader for the VisLog file; End Using below closes it, also when a
        ' line fails to parse
        Using s As New StreamReader(strSourcePath)
        'The displayobject Index
        Dim i As Int16 = -1

#Region " Upper-Level Variables "

        ' Extents start at opposite extremes so the first testhole's collar and bottom replace
        ' them; later holes can only widen them.
        mdlVisLog.sngXmin = Single.MaxValue
        mdlVisLog.sngYmin = Single.MaxValue
        mdlVisLog.sngZmin = Single.MaxValue
        mdlVisLog.sngXmax = Single.MinValue
        mdlVisLog.sngYmax = Single.MinValue
        mdlVisLog.sngZmax = Single.MinValue

        ' Point lists are rebuilt on each import, so points from a previously loaded file are
        ' discarded.
        TopTestholes = New List(Of Vector)
        BotTestholes = New List(Of Vector)
        GWLTestholes = New List(Of Vector)

        ' Every testhole node is added under the single root created here, so Nodes(0) below is
        ' always this root.
        tvBoreholes.Nodes.Clear()
        tvBoreholes.Nodes.Add(StringTable.StringTable.GetString(18144))

        'Initialize the new Scene Properties structure
        With mySceneProps
            ' Val reads the leading number of the text and gives 0 when there is none.
            .TestholeDiameter = Val(txtTestholeDia.Text)
            .VerticalScale = Val(txtVerScale.Text)
            .FieldTestsScale = Val(txtFieldTestsScale.Text)
        End With

        LoadSceneProperties()

        'Initialize the new soilprops structure
        ReDim myTestholes(0)

#End Region


        'While we have not yet reached the end of the file
        Do While Not s.EndOfStream

            'LineType = Header Then
            Dim Line As String = s.ReadLine 'Read in the current line
            ' Only this header line starts a testhole; other lines outside a testhole block are
            ' skipped.
            If Line.Trim.ToLower = StringTable.StringTable.GetString(18166) Then  'Parse each element between "|" and place into a(n)

                'Increment the displayobject index
                i += 1

                Dim testhole_id As String
                Dim Depth As Single
                Dim GWL As Single

                'Update progress bar
                prgBar.Value = (i / (i + 1)) * 100


                'Increase the size of the testhole array and create a new testhole
                ReDim Preserve myTestholes(i)
                ' The array grows by one per header, so index i matches the header's order in the
                ' file.
                myTestholes(i) = New VisLog.Testhole

                'Read in the testhole id name
                testhole_id = s.ReadLine.ToString

                'Read in the testhole depth
                Depth = Round(Val(s.ReadLine.ToString), 2)

                'Read in the testhole groundwaterlevel
                GWL = Val(s.ReadLine.ToString)

                'Add testhole
                myTestholes(i).Title = testhole_id
                ' Depth is stored unscaled; it is multiplied by the vertical scale only when a
                ' default layer is built.
                myTestholes(i).Depth = Depth

                'Add the node to treeview
                tvBoreholes.Nodes(0).Nodes.Add(testhole_id, testhole_id)
                ' The tag holds the array index so a selected node maps back to its entry in
                ' myTestholes.
                tvBoreholes.Nodes(0).Nodes(tvBoreholes.Nodes(0).Nodes.Count - 1).Tag = i

                'Read in the testhole collar coordinates
                Line = s.ReadLine.ToString.Trim

                ' The collar line is "X|Y|Z", optionally followed by azimuth and plunge as the
                ' fourth and fifth fields.
                Dim CollarX As Single = Val(Line.Split("|")(0))
                Dim CollarY As Single = Val(Line.Split("|")(1))
                ' The file holds Z unscaled, like the other values.
                Dim CollarZ As Single = Val(Line.Split("|")(2)) * mySceneProps.VerticalScale


                'if the header contains azimuth and plunge info
                If Line.Split("|").Length > 3 Then
                    myTestholes(i).Azimuth = Val(Line.Split("|")(3))
                    If Line.Split("|").Length > 4 Then myTestholes(i).Plunge = Val(Line.Split("|")(4))
                End If

                'If there is a defined GWL, then scale it by the vertical scale
                If Not GWL = -1 Then
                    ' A GWL of -1 means no groundwater level; it stays -1 unscaled, and only real
                    ' levels get a point added.
                    myTestholes(i).GWL = GWL * mySceneProps.VerticalScale
                Else
                    myTestholes(i).GWL = -1
                End If

                'Set the testhole coordinates
                myTestholes(i).X = CollarX
                myTestholes(i).Y = CollarY
                myTestholes(i).Z = CollarZ

                'Add the testhole collar coordinates to the list in global memory
                TopTestholes.Add(New Geometry.Vector(CollarX, CollarY, CollarZ))

                'Add GWL coordinates
                If Not GWL = -1 Then GWLTestholes.Add(myTestholes(i).GWL_Point)

                'Create the testhole layers
                Line = s.ReadLine.Trim.ToLower

                'Parse out configuration information.  Located before header info in VisLog file
                If Not Line = StringTable.StringTable.GetString(18190) Then
                    ' A line other than the section marker holds user data split on "|", and lines
                    ' are skipped until the marker appears.
                    Try
                        For ix As Int16 = 0 To UBound(Line.Split("|"))
                            myTestholes(i).UserData.Add(Line.Split("|")(ix))
                        Next
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation, StringTable.StringTable.GetString(18204))
                    End Try

                    Do While Not Line = StringTable.StringTable.GetString(18190)
                        Line = s.ReadLine.Trim.ToLower
                    Loop


                End If

                'Start by parsing field tests
                Dim fieldTestZ As Single
                Dim ix1 As Int16 = -1

                ' Field tests run until the ground-surface marker; blank lines are skipped. Depths
                ' are scaled, then rounded to two decimals.
                Do
                    'Read in the next line
                    Line = s.ReadLine.Trim.ToLower


                    If Line = StringTable.StringTable.GetString(18258) Then 'End if we reach a ground surface material
                        Exit Do
                    ElseIf Not Line.Trim = "" Then 'Only process valid input
                        ix1 += 1
                        fieldTestZ = Round(Val(Line.Split("|")(0)) * mySceneProps.VerticalScale, 2)
                        Dim strTestName As String = Line.Split("|")(1)
                        If strTestName.StartsWith(StringTable.StringTable.GetString(18278)) Or strTestName.Contains(StringTable.StringTable.GetString(18284)) Or strTestName.Contains(StringTable.StringTable.GetString(18290)) Then

                            strTestName = StringTable.StringTable.GetString(18298)

                        End If
                        myTestholes(i).AddFieldTest(fieldTestZ, Val(strTestName))
                    End If
                Loop

                'Reset the new z0 value to the collar elevation
                fieldTestZ = CollarZ

                ' Each layer line is "thickness|class". fieldTestZ is the running bottom, so the
                ' top is bottom plus the scaled thickness. With collar 100, scale 2 and thickness
                ' 1.5, the layer spans 100 to 97. Only a blank line or end of file ends the
                ' layers, so a blank line must separate a testhole from the next header.
                Do While Not s.EndOfStream
                    'Read in the next layer
                    Line = s.ReadLine.Trim.ToUpper
                    If Line = "" Then Exit Do ''exit incase there is a misplaced empty line
                    'subtract change in elevation
                    fieldTestZ -= ( _
                                (Val(Line.Split("|")(0)) * mySceneProps.VerticalScale) _
                                )
                    myTestholes(i).AddLayer(Line.Split("|")(1), (fieldTestZ + (Val(Line.Split("|")(0)) * mySceneProps.VerticalScale)), fieldTestZ)
                Loop

                'If no layers were defined, then
                If myTestholes(i).Layers(0).SoilClass Is Nothing And myTestholes(i).Layers.Length = 1 Then



                    fieldTestZ = CollarZ - (Depth * mySceneProps.VerticalScale)
                    myTestholes(i).AddLayer(StringTable.StringTable.GetString(18306), CollarZ, fieldTestZ)

                End If

#Region " Calculate Upper-Level Variables "

                ' Extents cover both collar and bottom point so inclined holes stay inside the
                ' scene.
                mdlVisLog.sngXmax = Max(Max(CollarX, myTestholes(i).BotPoint.X), mdlVisLog.sngXmax)
                mdlVisLog.sngYmax = Max(Max(CollarY, myTestholes(i).BotPoint.Y), mdlVisLog.sngYmax)
                mdlVisLog.sngZmax = Max(Max(CollarZ, myTestholes(i).BotPoint.Z), mdlVisLog.sngZmax)

                mdlVisLog.sngXmin = Min(Min(CollarX, myTestholes(i).BotPoint.X), mdlVisLog.sngXmin)
                mdlVisLog.sngYmin = Min(Min(CollarY, myTestholes(i).BotPoint.Y), mdlVisLog.sngYmin)
                mdlVisLog.sngZmin = Min(Min(CollarZ, myTestholes(i).BotPoint.Z), mdlVisLog.sngZmin)

                'Calculate bottom collar coordinates
                BotTestholes.Add(myTestholes(i).BotPoint)

                ' fieldTestZ now holds the bottom of the deepest layer, which may lie below
                ' BotPoint.
                If mdlVisLog.sngZmin > fieldTestZ Then mdlVisLog.sngZmin = fieldTestZ

#End Region


            End If

        Loop

        'close the streamreader
        End Using

        ' Stored so that the info grid, the borehole editor and MakeBlock divide the scaled
        ' values by it.
        mdlVisLog.Previous_Vert_Scale = mySceneProps.VerticalScale

        'Check to see if we can draw boreholes in a cross section.  If borehole crosses each other then ask the user if they want to create
        'triangulated peritectics to enable cross sectioning

        If sngXmax = sngXmin And sngYmax = sngYmin And TopTestholes.Count > 1 Then

            ' Offered only when every collar and bottom share one X and one Y and there is more
            ' than one testhole, since a section needs horizontal spread.
            If MsgBox(StringTable.StringTable.GetString(18326), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.Yes Then
                blnTriangulatePeritectics = True
            End If

        End If


        '2 is being added to properties since several objects are being drawn on the screen that exceed project xmin and project xmax properties.
        'i.e.  Mouse cursor hilights extend beyond -1.  this causes screen to flip sometimes, or circles are drawn as circles when in fact they are clipped because
        'the circle center's objects are drawn based on project coordinates
        sngXmin -= 2
        sngYmin -= 2
        sngXmax += 2
        sngYmax += 2

        prgBar.Visible = False


        If blnTriangulatePeritectics = True Then
            OpenBoreholesDialog()
        End If


        ' These run after the extents are padded, and DrawScene comes last so it draws from the
        ' final data and extents.
        ShowSelectedBorehole()

        LoadSectionNodes(blnForceShowProfiles)


        PopulateParameterList()

        DrawScene(True)


    End Sub

#End Region

End Class
