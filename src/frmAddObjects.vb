' Builds a dialog for adding shapes and file-loaded geometry to a shared scene and for removing
' them, with a preview in the viewer sampleV. The selected entry in lstAddObject picks a row
' layout for the dgProps grid through FillPropsGrid. AddSelectedObject reads the value cells of
' that grid, builds VTPackage entities, often using ParseVector and CreateBox, and passes them to
' mySceneProps.AddObject. Show_List_of_Objects then clears the preview through ShowAxis and
' redraws the first listed object. The scene list is 1-based, so the 0-based list positions are
' always shifted by one.
Imports VTPackage
Imports VTPackage.Geometry
Imports VTPackage.Entities
Imports DelaunayTriangulator
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Permite adicionar ou remover objetos à cena
''' </summary>
Partial Public Class frmAddObjects

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' The timer is stopped before closing so a pending Tick does not rotate a viewer that is
        ' being disposed.
        tmrAnim.Enabled = False
        Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' Returns six faces of an axis-aligned box whose lowest corner is origin, or Nothing if an
    ''' exception is raised. Example: sizes 2, 3, 4 at origin (1,1,1) give a bottom face from
    ''' (1,1,1) to (3,4,1) and a top at z = 5. The faces are also added to sampleV.
    ''' </summary>
    Private Function CreateBox(ByVal lengthX As Single, ByVal lengthY As Single, ByVal lengthZ As Single, ByVal origin As Geometry.Vector, Optional textured As Boolean = True, Optional faceColor As Object = Nothing) As Collection

        ' Every non-empty slot of myTexture is registered with the viewer on each call, before any
        ' face refers to a texture ID.
        For a As Int16 = 0 To UBound(mdlVisLog.myTexture)
            If Not mdlVisLog.myTexture(a) Is Nothing Then
                Me.sampleV.AddTexture(mdlVisLog.myTexture(a))
            End If
        Next

        Dim faces As New Collection

        If faceColor Is Nothing Then
            faceColor = Color.Khaki
        End If

        Try
            ' The faces are typed Object so the same code works on either entity class through
            ' late binding.
            Dim z, y, x, w, v1, v2 As Object
            If textured Then
                z = New VTPackage.Entities.PolygonWithTexture
                y = New VTPackage.Entities.PolygonWithTexture
                x = New VTPackage.Entities.PolygonWithTexture
                w = New VTPackage.Entities.PolygonWithTexture
                v1 = New VTPackage.Entities.PolygonWithTexture
                v2 = New VTPackage.Entities.PolygonWithTexture
            Else
                z = New VTPackage.Entities.Polygon
                y = New VTPackage.Entities.Polygon
                x = New VTPackage.Entities.Polygon
                w = New VTPackage.Entities.Polygon
                v1 = New VTPackage.Entities.Polygon
                v2 = New VTPackage.Entities.Polygon
            End If

            ' v1 is the bottom face in the XY plane at z = 0; textured boxes use texture slot 0
            ' for the top and bottom and slot 1 for the sides.
            With v1
                .AddVertex(New VTPackage.Geometry.Vector(0, 0, 0))
                .AddVertex(New VTPackage.Geometry.Vector(lengthX, 0, 0))
                .AddVertex(New VTPackage.Geometry.Vector(lengthX, lengthY, 0))
                .AddVertex(New VTPackage.Geometry.Vector(0, lengthY, 0))
                If textured Then
                    .MarkPolygon()
                    .Rotate = False
                    .SetTextureID(mdlVisLog.myTexture(0).ID)
                    .TexCoords = My.Forms.frmMain.GetTextureCoordinates(.Vertices, False, 0.1)
                    .ShowTexture = True
                Else
                    .Color = faceColor
                    .Filled = True
                    .EdgeAttribute.Color = Color.DarkKhaki
                End If
            End With

            ' Each opposite face is cloned before either is moved to origin, so both receive the
            ' same translation. A textured box's top sits at 95% of lengthZ.
            v2 = v1.Clone
            v2.Move(0, 0, lengthZ * IIf(textured, 0.95, 1))
            v1.Move(origin.X, origin.Y, origin.Z)
            v2.Move(origin.X, origin.Y, origin.Z)

            ' x is the front face in the XZ plane at y = 0; its clone w becomes the back face at y
            ' = lengthY.
            With x
                .AddVertex(New VTPackage.Geometry.Vector(0, 0, 0))
                .AddVertex(New VTPackage.Geometry.Vector(lengthX, 0, 0))
                .AddVertex(New VTPackage.Geometry.Vector(lengthX, 0, lengthZ))
                .AddVertex(New VTPackage.Geometry.Vector(0, 0, lengthZ))
                If textured Then
                    .MarkPolygon()
                    .Rotate = False
                    .SetTextureID(mdlVisLog.myTexture(1).ID)
                    .TexCoords = My.Forms.frmMain.GetTextureCoordinates(.Vertices, False, 0.1)
                    .ShowTexture = True
                Else
                    .Color = faceColor
                    .Filled = True
                    .EdgeAttribute.Color = Color.DarkKhaki
                End If
            End With

            w = x.Clone
            w.Move(0, lengthY, 0)
            x.Move(origin.X, origin.Y, origin.Z)
            w.Move(origin.X, origin.Y, origin.Z)

            ' z is the left face in the YZ plane at x = 0; its clone y becomes the right face at x
            ' = lengthX.
            With z
                .AddVertex(New VTPackage.Geometry.Vector(0, 0, lengthZ))
                .AddVertex(New VTPackage.Geometry.Vector(0, lengthY, lengthZ))
                .AddVertex(New VTPackage.Geometry.Vector(0, lengthY, 0))
                .AddVertex(New VTPackage.Geometry.Vector(0, 0, 0))
                If textured Then
                    .SetTextureID(mdlVisLog.myTexture(1).ID)
                    .TexCoords = My.Forms.frmMain.GetTextureCoordinates(.Vertices, False, 0.1)
                    .ShowTexture = True
                    .MarkPolygon()
                    .Rotate = False
                Else
                    .Color = faceColor
                    .Filled = True
                    .EdgeAttribute.Color = Color.DarkKhaki
                End If
            End With

            y = z.Clone
            y.Move(lengthX, 0, 0)
            z.Move(origin.X, origin.Y, origin.Z)
            y.Move(origin.X, origin.Y, origin.Z)

            Me.sampleV.Add(z)
            Me.sampleV.Add(y)
            Me.sampleV.Add(x)
            Me.sampleV.Add(w)
            Me.sampleV.Add(v1)
            Me.sampleV.Add(v2)
            Me.sampleV.SetRenderingMode(VTPackage.ViewerControl.renderingMode.view3d)
            Me.sampleV.View = VTPackage.ViewerControl.viewMode.view3d
            Me.sampleV.ZoomExtents()

            With faces
                .Add(z)
                .Add(y)
                .Add(x)
                .Add(w)
                .Add(v1)
                .Add(v2)
            End With

            CreateBox = faces
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CreateBox Error")
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Reads the value cells in column 1 of dgProps by row position, following the layouts built in
    ''' lstAddObject_SelectedIndexChanged, and adds one scene object for the selected type.
    ''' Unreadable input raises an error to the caller.
    ''' </summary>
    Private Sub AddSelectedObject()
        Dim l As New Collection
        ' The upper-case list text is passed to AddObject as the object's type, and lblType later
        ' shows it.
        Dim type As String = lstAddObject.SelectedItem.ToString.ToUpper

        Dim colorTemp As New Color
        colorTemp = Nothing

        ' The value cell of a colour row ("Cor", "Cor da face") carries Tag "cor" only after a
        ' colour was confirmed in the colour dialog; the last such row gives the colour.
        ' Otherwise the object gets the inverse of the scene background colour.
        Dim colorRow As DataGridViewRow = dgProps.Rows(dgProps.Rows.Count - 1)
        For Each r As DataGridViewRow In dgProps.Rows
            If r.Cells(1).Tag = "cor" Then colorRow = r
        Next
        If colorRow.Cells(1).Tag = "cor" Then
            'Setar cor
            colorTemp = colorRow.Cells(1).Style.BackColor
        Else
            'Inverter cor
            Dim c As Color = Color.FromName(mySceneProps.BackgroundColor)
            ' Example: a background of White (255,255,255) gives black (0,0,0).
            colorTemp = Color.FromArgb(255, 255 - c.R, 255 - c.G, 255 - c.B)
        End If


        Select Case lstAddObject.SelectedIndex
            ' Text: row 0 holds the position and row 1 the text. Row 2's own confirmed colour
            ' takes precedence over the general choice above.
            Case 0, 2
                'Texto
                Dim txt As New VTPackage.Entities.TextEntity(dgProps.Rows(1).Cells(1).Value)
                txt.Location = ParseVector(dgProps.Rows(0).Cells(1).Value)
                txt.Color = IIf(dgProps.Rows(2).Cells(1).Tag = "cor", dgProps.Rows(2).Cells(1).Style.BackColor, colorTemp)
                l.Add(txt)
                mySceneProps.AddObject(type, "", dgProps.Rows(1).Cells(1).Value, l)

            ' Box from an origin: row 1 is the origin, and rows 2 to 4 are the sizes. Val reads
            ' the leading number, so "2.5m" gives 2.5 and an empty cell gives 0.
            Case 1

                Dim x, y, z As Single
                x = Val(dgProps.Rows(2).Cells(1).Value)
                y = Val(dgProps.Rows(3).Cells(1).Value)
                z = Val(dgProps.Rows(4).Cells(1).Value)
                mySceneProps.AddObject(type, dgProps.Rows(0).Cells(1).Value, "", Me.CreateBox(x, y, z, ParseVector(dgProps.Rows(1).Cells(1).Value), False))

            ' Cylinder: rows 1 and 2 are the base and top centres, and rows 3 and 4 are their
            ' radii.
            Case 3
                'Cilindro
                Try
                    Dim h As New VTPackage.Entities.Cylinder
                    With h
                        .BaseCenter = ParseVector(dgProps.Rows(1).Cells(1).Value)
                        .TopCenter = ParseVector(dgProps.Rows(2).Cells(1).Value)
                        .BaseRadius = Val(dgProps.Rows(3).Cells(1).Value)
                        .TopRadius = Val(dgProps.Rows(4).Cells(1).Value)
                        .Color = colorTemp
                        l.Add(h)
                    End With

                    Try
                        'Cor
                        If dgProps.Rows(6).Cells(1).Value.ToString.ToUpper.Trim = "cor" Then
                        End If

                    Catch ex As Exception

                    End Try


                    mySceneProps.AddObject(type, dgProps.Rows(0).Cells(1).Value, "", l)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, mdlVisLog.SoftwareName)
                End Try

            ' Sphere: row 1 is the centre and row 2 the radius. CSng raises an error on an empty
            ' or non-numeric radius, unlike Val.
            Case 4
                Dim h As New VTPackage.Entities.Sphere(ParseVector(dgProps.Rows(1).Cells(1).Value), CSng(dgProps.Rows(2).Cells(1).Value))
                h.Color = colorTemp
                l.Add(h)
                mySceneProps.AddObject(type, dgProps.Rows(0).Cells(1).Value, "", l)

            ' Box spanned by two corner points in rows 1 and 2.
            Case 5

                Dim p0, p1 As New VTPackage.Geometry.Vector
                p0 = ParseVector(dgProps.Rows(1).Cells(1).Value)
                p1 = ParseVector(dgProps.Rows(2).Cells(1).Value)

                Dim dx, dy, dz As Single
                ' The sizes are absolute, and the origin is the smaller of the two points'
                ' coordinates, so the box spans the two points. Example: p0 = (5,0,0) and p1 =
                ' (2,3,1) give sizes 3, 3, 1 and a box from x = 2 to 5.
                dx = Math.Abs(p0.X - p1.X)
                dy = Math.Abs(p0.Y - p1.Y)
                dz = Math.Abs(p0.Z - p1.Z)
                p0 = New VTPackage.Geometry.Vector(Math.Min(p0.X, p1.X), Math.Min(p0.Y, p1.Y), Math.Min(p0.Z, p1.Z))
                mySceneProps.AddObject(type, dgProps.Rows(0).Cells(1).Value, "", Me.CreateBox(dx, dy, dz, p0, False, colorTemp))

            ' Point set: each line of the file in row 1 is parsed as one vertex, and row 2 gives
            ' the point size.
            Case 6
                If dgProps.Rows(1).Cells(1).Value Is Nothing Then
                    MsgBox("Arquivo não selecionado", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                Dim points As New VTPackage.Entities.VertexSet
                Dim sr As New StreamReader(dgProps.Rows(1).Cells(1).Value.ToString)

                While Not sr.EndOfStream
                    points.AddVertex(ParseVector(sr.ReadLine))
                End While
                sr.Close()
                points.Size = Val(dgProps.Rows(2).Cells(1).Value)
                points.Color = colorTemp
                l.Add(points)

                mySceneProps.AddObject(type, dgProps.Rows(0).Cells(1).Value, "", l)

            ' Triangular mesh: points from the file are triangulated, and each triangle becomes
            ' one polygon. Only the .xyz and .grid extensions produce an object.
            Case 7
                'Malha triangular
                If dgProps.Rows(1).Cells(1).Value Is Nothing Then
                    MsgBox("Arquivo não selecionado", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                Dim dr As New StreamReader(dgProps.Rows(1).Cells(1).Value.ToString)

                Dim vectors As New List(Of Geometry.Vector)
                Dim s As String
                ' .xyz files: each non-blank line is one point.
                If dgProps.Rows(1).Cells(1).Value.ToString.ToLower.EndsWith(".xyz") Then
                    'Triangular mesh
                    While Not dr.EndOfStream
                        s = dr.ReadLine.Trim
                        If s <> "" Then
                            vectors.Add(ParseVector(s))
                        End If
                    End While
                ElseIf dgProps.Rows(1).Cells(1).Value.ToString.ToLower.EndsWith(".grid") Then
                    s = dr.ReadLine.Trim
                    If s <> "GRID ASCII" Then
                        MsgBox("File format not supported. Please select a Grid file in ASCII format.")
                        dr.Close()
                        Exit Sub
                    End If

                    s = dr.ReadLine.Trim

                    Dim m, n As Single
                    m = Val(s.Split(" ")(0))
                    n = Val(s.Split(" ")(1))
                    s = dr.ReadLine.Trim
                    Dim xMin, xMax As Single

                    xMin = Val(s.Split(" ")(0))
                    xMax = Val(s.Split(" ")(1))

                    s = dr.ReadLine.Trim
                    Dim yMin, yMax As Single
                    yMin = Val(s.Split(" ")(0))
                    yMax = Val(s.Split(" ")(1))

                    s = dr.ReadLine.Trim
                    ' xarray and zarray hold m + 1 entries, indices 0 to m, for one grid row of x
                    ' positions and heights.
                    Dim xarray(CInt(m)), zarray(CInt(m)) As Single
                    Dim y As Single
                    y = yMin
                    Dim i As Single = -1
                    Dim j As Single = -1
                    Dim k As Single
                    While Not dr.EndOfStream
                        s = dr.ReadLine.Trim
                        If s <> "" Then
                            ' i is not reset at line ends, so one grid row may span several lines
                            ' until a blank line. Example: m = 2, xMin = 0, xMax = 10 gives x = 0,
                            ' 5, 10 for i = 0, 1, 2.
                            For k = 0 To UBound(s.Split(" "))
                                i += 1
                                xarray(i) = xMin + i / m * (xMax - xMin)
                                zarray(i) = Val(s.Split(" ")(k))
                            Next
                        End If
                        If s = "" Or dr.EndOfStream Then
                            ' A row's points are added when a blank line or the end of the file
                            ' follows it. Every add writes all m + 1 entries of xarray and zarray.
                            j += 1
                            ' Example: n = 1, yMin = 0, yMax = 4 places the first row at y = 0 and
                            ' the second at y = 4.
                            y = yMin + j / n * (yMax - yMin)
                            i = -1
                            For k = 0 To UBound(xarray)
                                vectors.Add(New Geometry.Vector(xarray(k), y, zarray(k)))
                            Next

                        End If
                    End While
                Else
                    dr.Close()
                    Exit Sub
                End If
                dr.Close()
                ' The triangle vertices' Tag values are used below as indices into vectors.
                Dim triangles As List(Of DelaunayTriangulator.Triangle) = mdlVisLog.TriangulatePoints(vectors)

                Dim tesselation As New Entities.Polygons
                For i = 0 To triangles.Count - 1

                    tesselation.AddVertex(vectors(triangles(i).Vertex1.Tag))
                    tesselation.AddVertex(vectors(triangles(i).Vertex2.Tag))
                    tesselation.AddVertex(vectors(triangles(i).Vertex3.Tag))
                    ' Closing after every three vertices makes each triangle a separate polygon.
                    tesselation.MarkPolygon()

                Next
                tesselation.Color = colorTemp
                l.Add(tesselation)
                Me.sampleV.Add(tesselation)
                mySceneProps.AddObject(type, dgProps.Rows(0).Cells(1).Value, "", l)
            ' Polygons: lines in the file are vertices, and a blank line ends the current polygon.
            Case 8

                If dgProps.Rows(1).Cells(1).Value Is Nothing Then
                    MsgBox("Arquivo não selecionado", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                'Polígonos
                Dim sr As New StreamReader(dgProps.Rows(1).Cells(1).Value.ToString)
                Dim p As New Entities.Polygons
                Dim L1 As String
                Dim L2 As String = ""
                While Not sr.EndOfStream
                    L1 = sr.ReadLine.Trim
                    If L1 = "" Then
                        ' L2 holds the previous line, so a run of blank lines closes only one
                        ' polygon. Example: a, b, c, blank, blank, d, e, f gives two polygons.
                        If L2 <> "" Then
                            p.MarkPolygon()
                        End If
                    Else
                        p.AddVertex(ParseVector(L1))
                    End If
                    L2 = L1
                End While
                sr.Close()
                ' Closes the last polygon when the file does not end with a blank line.
                p.MarkPolygon()
                p.Color = colorTemp

                l.Add(p)
                Me.sampleV.Add(p)
                mySceneProps.AddObject(type, dgProps.Rows(0).Cells(1).Value, "", l)

            ' Lines: vertices from the file, with each blank line ending one line, and row 2
            ' giving the width through Val.
            Case 9

                If dgProps.Rows(1).Cells(1).Value Is Nothing Then
                    MsgBox("Arquivo não selecionado", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                'Linhas
                Dim sr As New StreamReader(dgProps.Rows(1).Cells(1).Value.ToString)
                Dim lineSet As New Entities.Lines

                Dim L1 As String
                While Not sr.EndOfStream
                    L1 = sr.ReadLine.Trim
                    ' Unlike the polygon case, every blank line calls MarkLine, with no check of
                    ' the previous line.
                    If L1 = "" Then
                        lineSet.MarkLine()
                    Else
                        lineSet.AddVertex(ParseVector(L1))
                    End If
                End While
                sr.Close()
                lineSet.MarkLine()
                lineSet.Color = colorTemp
                lineSet.Width = Val(dgProps.Rows(2).Cells(1).Value)

                l.Add(lineSet)
                Me.sampleV.Add(lineSet)
                mySceneProps.AddObject(type, dgProps.Rows(0).Cells(1).Value, "", l)

        End Select
        ' Show_List_of_Objects clears the viewer through ShowAxis and then redraws only the object
        ' selected in lstObjects.
        sampleV.ZoomExtents()
        Show_List_of_Objects()
    End Sub

    Private Sub lstAddObject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstAddObject.SelectedIndexChanged
        ' Each "~" piece becomes one grid row, and "|" splits a row into cells left to right. The
        ' label in column 0 decides which click action dgProps_CellClick takes. Example: index 5
        ' yields rows "Posicao", "Ponto inicial", "Ponto final" and "Cor" with empty value cells.
        Dim defaultText As String = ""
        With dgProps
            Select Case lstAddObject.SelectedIndex
                Case 0
                    defaultText = "Posicao" & "~" & "Texto" & "~" & "Cor" & "~" & "Tipo do Objeto texto~" _
                    & "12 0 0" & "~" + "Texto exemplo" & "~" & "Vermelho|Amarelo|Azul|Verde|Preto|Branco|Laranja" & "~" & "Texto" & "~" & Application.StartupPath & "\Icons\Bookmark.ico"

                Case 1
                    defaultText = "Posicao" & "~" & "Origem" & "~" & _
                    "Tamanho X" & "~Tamanho Y" & "~Tamanho Z"


                Case 2
                    defaultText = "Posicao" & "~" & "Texto" & "~" _
                    & "Cor" & "~" & "Alinhamento horizontal" & "~" & "Alinhamento vertical" _
                    & "~12 0 0~" _
                    + "Texto exemplo 2" & "~" & "Vermelho|Amarelo|Azul|Verde|Preto|Branco|Laranja" & "~Esquerda|Direita|Centro" & "~Topo|Base|Centro"

                Case 3
                    defaultText = "Posicao" & "~" & "Centro da base" & "~Centro do topo" & "~" & _
                "Raio da base" & "~Raio do topo" & "~" & "Cor" & "~" & "Cor da face"

                Case 4
                    defaultText = "Posicao" & "~" & "Centro" & "~" & "Raio" & "~" & "Cor" & "~" & "Cor da face"

                Case 5
                    defaultText = "Posicao" & "~" & "Ponto inicial" & "~" & "Ponto final" & "~" & "Cor"

                Case 6
                    defaultText = "Posicao" & "~" & "Arquivo (X,Y,Z)" & "~" & "Tamanho dos pontos" & "~" & "Cor"

                Case 7
                    defaultText = "Posicao" & "~" & "Arquivo (X,Y,Z)" & "~" & "Cor"

                Case 8
                    defaultText = "Posicao" & "~" & "Arquivo (X,Y,Z)" & "~" & "Cor"
                Case 9
                    defaultText = "Posicao" & "~" & "Arquivo (X,Y,Z)" & "~" & "Grossura da linha" & "~" & "Cor"
            End Select
        End With
        FillPropsGrid(defaultText)
    End Sub

    ''' <summary>
    ''' Rebuilds dgProps from scratch, so typed values and colour Tags from a previous layout are
    ''' lost. Pieces beyond the grid's column count are dropped. An empty string gives one blank
    ''' row.
    ''' </summary>
    Private Sub FillPropsGrid(ByVal defaultText As String)
        Dim rows() As String = defaultText.Split(CChar("~"))
        With dgProps
            .Rows.Clear()
            .Rows.Add(rows.Length)
            Dim columns() As String
            For i As Int16 = 0 To UBound(rows)
                columns = rows(i).Split("|")
                For j As Integer = 0 To Math.Min(UBound(columns), .Columns.Count - 1)
                    .Rows(i).Cells(j).Value = columns(j)
                Next
            Next
            ' Selecting row 0's value cell leaves the grid ready for typing there.
            .Rows(0).Cells(1).Selected = True
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Converts "x y z"-style text into a vector, or returns Nothing for blank text. When several
    ''' separators appear, the last matching check wins: "|" over tab over ";" over space over
    ''' comma. Example: "1 2 3" gives (1,2,3). Fewer than three parts, or a part CSng cannot read,
    ''' raises an error.
    ''' </summary>
    Private Function ParseVector(ByVal V As String) As Geometry.Vector
        V = RemoveSpaces(V)

        If V.Trim = "" Then

            Exit Function
        End If
        V = V.Trim
        Dim delimiter As String = ""
        If V.Contains(",") Then
            delimiter = ","
        End If
        If V.Contains(" ") Then
            delimiter = " "
        End If
        If V.Contains(";") Then
            delimiter = ";"
        End If
        If V.Contains(Chr(9)) Then
            delimiter = Chr(9)
        End If
        If V.Contains("|") Then
            delimiter = "|"
        End If

        ParseVector = New Geometry.Vector(CSng(V.Split(CChar(delimiter))(0)), CSng(V.Split(CChar(delimiter))(1)), CSng(V.Split(CChar(delimiter))(2)))

    End Function

    ''' <summary>
    ''' Collapses each run of spaces to one by replacing runs from the longest possible length down
    ''' to two. Example: "1    2" becomes "1 2". Strings shorter than three characters are returned
    ''' unchanged.
    ''' </summary>
    Function RemoveSpaces(ByVal strInput As String) As String

        ' When given a string, it removes the multiple spaces

        ' Work through the string, replacing multiple spaces by single spaces
        ' This procedure replaces multiples, not just doubles

        Dim i As Int16

        For i = strInput.Length - 1 To 2 Step -1
            strInput = strInput.Replace(Space(i), " ")
        Next

        RemoveSpaces = strInput
    End Function

    Private Sub frmAddObjects_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Errors from the list refresh or the selections are ignored so the form still opens.
        On Error Resume Next
        Show_List_of_Objects()
        ' Selecting index 0 raises SelectedIndexChanged, which fills the grid with the first
        ' layout.
        Me.lstAddObject.SelectedIndex = 0
        If Me.lstObjects.Items.Count > 0 Then
            Me.lstObjects.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Clears the preview, reloads lstObjects from the 1-based mySceneProps.Objects, and selects
    ''' the first entry. Objects without a Title are not listed.
    ''' </summary>
    Private Sub Show_List_of_Objects()

        Try
            ShowAxis()
            lblType.Text = ""
            Me.lstObjects.Items.Clear()
            If mySceneProps.Objects Is Nothing Then Exit Sub

            For I As Int16 = 1 To mySceneProps.Objects.Count
                If mySceneProps.Objects(I).Title IsNot Nothing Then
                    Me.lstObjects.Items.Add(mySceneProps.Objects(I).Title)
                End If
            Next
            If lstObjects.Items.Count > 0 Then
                ' Setting the selection raises lstObjects_SelectedIndexChanged, which draws that
                ' object in the preview.
                lstObjects.SelectedIndex = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Show_List_of_Objects Error")

        End Try
    End Sub

    Private Sub lstObjects_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstObjects.SelectedIndexChanged
        ' The list position plus one is used as the Objects index, which lines up with the scene
        ' while every object has a Title.
        Me.lblType.Text = "Type: " & mySceneProps.Objects(Me.lstObjects.SelectedIndex + 1).Type
        btnDelObject.Enabled = True
        ' The preview is cleared before drawing, so only the selected object is shown with the
        ' axis.
        ShowAxis()
        If Not mySceneProps.Objects(Me.lstObjects.SelectedIndex + 1).GeometricalObject Is Nothing Then
            For Each p As VTPackage.Entities.Entity In mySceneProps.Objects(Me.lstObjects.SelectedIndex + 1).GeometricalObject
                Me.sampleV.Add(p)
            Next
        End If

        Me.sampleV.ZoomExtents()
        Me.sampleV.Refresh()
    End Sub

    ''' <summary>
    ''' Empties the viewer and adds a north-arrow axis in a corner region given as fractions of the
    ''' view. It then applies the scene background colour by name and 3D rendering.
    ''' </summary>
    Private Sub ShowAxis()
        'hide all


        Me.sampleV.Clear()


        Dim axis As New VTPackage.Widgets.Axis
        With axis
            .ExtentRatio = New RectangleF(0, 0.75, 0.25, 0.25)
            .Type = VTPackage.Widgets.Axis.axisType.NorthArrow
        End With

        Me.sampleV.Add(axis)
        Me.sampleV.BackgroudMode = ViewerControl.backgroundType.SolidColor
        Me.sampleV.BackgroundSolidColor = Color.FromName(mySceneProps.BackgroundColor)

        Me.sampleV.SetRenderingMode(VTPackage.ViewerControl.renderingMode.view3d)

    End Sub


    Private Sub btnAddObject_Click(sender As Object, e As EventArgs) Handles btnAddObject.Click
        Try
            AddSelectedObject()
        Catch ex As Exception
            ' A value cell left empty or unreadable, such as a blank point, adds no object.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, mdlVisLog.SoftwareName)
        End Try
        ' The list is refreshed even when adding failed.
        Show_List_of_Objects()
        ' Changing the selection raises SelectedIndexChanged, which rebuilds the grid and clears
        ' the previous values. The selection always lands on index 0 or 1.
        If lstAddObject.SelectedIndex = 0 Then
            Me.lstAddObject.SelectedIndex = 1
        Else
            Me.lstAddObject.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Only value cells in column 1 react. The label in column 0 decides the action: "arquivo"
    ''' opens a file dialog and "cor" opens a colour dialog. Rows with an empty label, or clicks on
    ''' the header, raise an error that is reported here.
    ''' </summary>
    Private Sub dgProps_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgProps.CellClick
        Try
            'Browse files 
            If e.ColumnIndex = 1 And dgProps.Rows(e.RowIndex).Cells(0).Value.ToString.ToLower.Contains("arquivo") Then
                With Me.dlgOpen
                    .Title = "Selecione um filtro de arquivo"
                    ' Text types 0 and 2 get image and icon filters; all other types get the
                    ' geometry file filters.
                    If lstAddObject.SelectedIndex = 0 Or lstAddObject.SelectedIndex = 2 Then

                        .Filter = "Icones (*.ico)|*.ico|Imagens (*.bmp;*.png;*.jpg)|*.bmp;*.jpg;*.jpeg;*.png;*.gif;*.cur|Logos Evnolio Vision (*.vtl)|*.vtl"

                        .FilterIndex = 1
                    Else

                        .Filter = "xyz Files|*.xyz|grid files|*.grid|sr files|*.sr|dgn Files (*.dgn)|*.dgn|vtl Logos Evnolio Vision (*.vtl)|*.vtl|vtp Podium VT (*.vtp)|*.vtp|vts Catia part (*.vts)|*.vts"
                    End If
                    .FileName = ""
                    If .ShowDialog = DialogResult.Cancel Then Exit Sub

                    If .FileName <> "" Then
                        dgProps.EndEdit()
                        dgProps.Rows(e.RowIndex).Cells(1).Value = .FileName
                    End If
                End With
            ElseIf e.ColumnIndex = 1 And dgProps.Rows(e.RowIndex).Cells(0).Value.ToString.ToLower.StartsWith("cor") Then
                'Select color
                With dlgColor
                    .Color = Color.Green
                    .FullOpen = True
                    ' The Tag is cleared before the dialog opens, so cancelling removes an earlier
                    ' choice. AddSelectedObject then falls back to the inverted background colour.
                    dgProps.Rows(e.RowIndex).Cells(1).Tag = ""

                    If .ShowDialog = Windows.Forms.DialogResult.Cancel Then

                        Exit Sub
                    End If
                    ' The "cor" Tag marks the cell's BackColor as a confirmed colour for
                    ' AddSelectedObject.
                    dgProps.Rows(e.RowIndex).Cells(1).Tag = "cor"
                    dgProps.Rows(e.RowIndex).Cells(1).Style.BackColor = .Color


                End With
            End If
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub lstObjects_Leave(sender As Object, e As EventArgs) Handles lstObjects.Leave
        ' Adding is enabled again once focus leaves the object list; lstObjects_Enter disables it
        ' while the list has focus.
        Me.btnAddObject.Enabled = True
    End Sub

    Private Sub lstObjects_Enter(sender As Object, e As EventArgs) Handles lstObjects.Enter
        Me.btnDelObject.Enabled = True
        btnAddObject.Enabled = False
    End Sub

    Private Sub tmrAnim_Tick(sender As Object, e As System.EventArgs) Handles tmrAnim.Tick
        ' Each tick turns the preview by 2 about the Y axis.
        Me.sampleV.RotateAroundAxisY(2)
    End Sub

    Private Sub btnDelObject_Click(sender As Object, e As EventArgs) Handles btnDelObject.Click
        If MsgBox("Delete the selected object:  " & Me.lstObjects.SelectedItem & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' DeleteObject receives the 1-based scene index derived from the list position.
        mySceneProps.DeleteObject(Me.lstObjects.SelectedIndex + 1)
        Show_List_of_Objects()
    End Sub

    Private Sub frmAddObjects_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Opens the help page for this dialog, passing the form as the owner.
        Extra.Show_NovoHelp(Me, "Arquivo_Editar_Adicionar_ou_remover_objetos_da_cena.htm")
    End Sub
End Class
