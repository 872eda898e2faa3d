' Stand-in for the VTPackage 3D viewer library (not the real library): OBJ and DXF reading, DXF writing, and a plain IsoSurface.
Imports System.Globalization
Imports VTPackage.Entities
Imports VTPackage.Geometry
Imports VTPackage.Utilities

Namespace VTPackage

    ''' <summary>Group-code helpers of ASCII DXF (R12).</summary>
    Friend Module Dxf
        ' AutoCAD colour index 1 to 9.
        Private ReadOnly Aci As Color() = {Color.Black, Color.Red, Color.Yellow, Color.Lime, Color.Cyan, Color.Blue, Color.Magenta, Color.White, Color.Gray, Color.Silver}

        Sub Pair(w As TextWriter, code As Integer, value As String)
            w.WriteLine(code.ToString()) : w.WriteLine(value)
        End Sub

        Function Num(x As Single) As String
            Return x.ToString("R", CultureInfo.InvariantCulture)
        End Function

        Function ParseNum(s As String) As Single
            Return Single.Parse(s, CultureInfo.InvariantCulture)
        End Function

        Sub Pt(w As TextWriter, i As Integer, p As Vector)
            Pair(w, 10 + i, Num(p.X)) : Pair(w, 20 + i, Num(p.Y)) : Pair(w, 30 + i, Num(p.Z))
        End Sub

        ''' <summary>Starts an entity on a layer, with the nearest colour index.</summary>
        Sub Ent(w As TextWriter, kind As String, layer As String, c As Color)
            Pair(w, 0, kind) : Pair(w, 8, layer)
            If c.A = 0 Then Return
            Dim best = Enumerable.Range(1, 9).OrderBy(Function(i) (CInt(c.R) - Aci(i).R) ^ 2 + (CInt(c.G) - Aci(i).G) ^ 2 + (CInt(c.B) - Aci(i).B) ^ 2).First()
            Pair(w, 62, best.ToString())
        End Sub

        Function AciColor(i As Integer) As Color
            Return If(i >= 1 AndAlso i <= 9, Aci(i), Color.Empty)
        End Function
    End Module

End Namespace

Namespace VTPackage.IO

    ''' <summary>Header and footer of an ASCII DXF (R12) whose ENTITIES section Entity.SaveDXF fills.</summary>
    Public Class DXFExporter
        Public Shared Sub WriteHeader(w As TextWriter)
            Dxf.Pair(w, 0, "SECTION") : Dxf.Pair(w, 2, "HEADER") : Dxf.Pair(w, 9, "$ACADVER") : Dxf.Pair(w, 1, "AC1009") : Dxf.Pair(w, 0, "ENDSEC")
            Dxf.Pair(w, 0, "SECTION") : Dxf.Pair(w, 2, "ENTITIES")
        End Sub

        Public Shared Sub WriteFooter(w As TextWriter)
            Dxf.Pair(w, 0, "ENDSEC") : Dxf.Pair(w, 0, "EOF")
        End Sub
    End Class

    ''' <summary>Reads LINE, 3DFACE, POLYLINE/VERTEX, TEXT and POINT entities of an ASCII DXF.</summary>
    Public Class DXFImporter
        Public Shared Function Read(fileName As String) As List(Of Entity)
            Dim lines = File.ReadAllLines(fileName), res As New List(Of Entity), poly As Entity = Nothing
            Dim kind = "", layer = "", txt = "", h As Single = 0, flag = 0, col = Color.Empty, pts As Vector() = {}
            For i = 0 To lines.Length - 2 Step 2
                Dim code = Integer.Parse(lines(i).Trim()), s = lines(i + 1).Trim()
                If code = 0 Then
                    Dim e As Entity = Nothing
                    Select Case kind
                        Case "LINE" : e = New Line(pts(0), pts(1), col)
                        Case "3DFACE"
                            e = New Polygon With {.Filled = True}
                            For k = 0 To If(pts(3) = pts(2), 2, 3) : e.AddVertex(pts(k)) : Next
                        Case "POINT" : e = New VertexSet : e.AddVertex(pts(0))
                        Case "TEXT" : e = New TextEntity(txt) With {.Location = pts(0), .Size = h}
                        Case "POLYLINE" : poly = If((flag And 1) = 1, New Polygon, CType(New Polyline, Entity)) : e = poly
                        Case "VERTEX" : If poly IsNot Nothing Then poly.AddVertex(pts(0))
                    End Select
                    If e IsNot Nothing Then e.Name = layer : e.Color = col : res.Add(e)
                    If s = "SEQEND" Then poly = Nothing
                    kind = s : layer = "" : txt = "" : h = 0 : flag = 0 : col = Color.Empty
                    pts = {New Vector, New Vector, New Vector, New Vector}
                ElseIf code = 8 Then
                    layer = s
                ElseIf code = 1 Then
                    txt = lines(i + 1)
                ElseIf code = 40 Then
                    h = Dxf.ParseNum(s)
                ElseIf code = 62 Then
                    col = Dxf.AciColor(Math.Abs(Integer.Parse(s)))
                ElseIf code = 70 Then
                    flag = Integer.Parse(s)
                ElseIf code >= 10 AndAlso code <= 33 AndAlso code Mod 10 <= 3 AndAlso pts.Length = 4 Then
                    Dim p = pts(code Mod 10), x = Dxf.ParseNum(s)
                    If code < 20 Then p.X = x Else If code < 30 Then p.Y = x Else p.Z = x
                End If
            Next
            Return res
        End Function
    End Class

    ''' <summary>Reads the v, vt and f lines of a Wavefront OBJ (one entity per group or material) and the
    ''' Kd colour and map_Kd texture of its mtllib materials.</summary>
    Public Class OBJReader
        Public Shared Function Read(fileName As String, textures As List(Of Texture)) As List(Of Entity)
            Dim dir = Path.GetDirectoryName(Path.GetFullPath(fileName))
            Dim vs As New List(Of Vector), vts As New List(Of Vector2F), res As New List(Of Entity)
            Dim matTex As New Dictionary(Of String, Texture), matCol As New Dictionary(Of String, Color)
            Dim tcs As New Dictionary(Of Entity, List(Of Vector2F)), cur As Entity = Nothing, group = "", mat = ""
            For Each ln In File.ReadAllLines(fileName)
                Dim t = ln.Trim().Split({" "c, ChrW(9)}, StringSplitOptions.RemoveEmptyEntries)
                If t.Length < 2 Then Continue For
                Dim rest = ln.Trim().Substring(t(0).Length).Trim()
                Select Case t(0)
                    Case "v" : vs.Add(New Vector(Dxf.ParseNum(t(1)), Dxf.ParseNum(t(2)), Dxf.ParseNum(t(3))))
                    Case "vt" : vts.Add(New Vector2F With {.X = Dxf.ParseNum(t(1)), .Y = Dxf.ParseNum(t(2))})
                    Case "mtllib" : ReadMtl(Path.Combine(dir, rest), textures, matTex, matCol)
                    Case "o", "g" : group = rest : cur = Nothing
                    Case "usemtl" : mat = rest : cur = Nothing
                    Case "f"
                        If cur Is Nothing Then
                            cur = New PolygonsWithTexture With {.Name = If(group <> "", group, mat)}
                            If matTex.ContainsKey(mat) Then cur.SetTextureID(matTex(mat).ID) : cur.ShowTexture = True
                            If matCol.ContainsKey(mat) Then cur.Color = matCol(mat) : cur.Filled = True
                            res.Add(cur) : tcs(cur) = New List(Of Vector2F)
                        End If
                        For Each c In t.Skip(1)
                            Dim ix = c.Split("/"c)
                            cur.AddVertex(vs(Index(ix(0), vs.Count)).Clone())
                            tcs(cur).Add(If(ix.Length > 1 AndAlso ix(1) <> "", vts(Index(ix(1), vts.Count)), New Vector2F))
                        Next
                        cur.MarkPolygon()
                End Select
            Next
            For Each kv In tcs : kv.Key.TexCoords = kv.Value.ToArray() : Next
            Return res
        End Function

        ''' <summary>OBJ indices count from 1, or back from the end when negative.</summary>
        Private Shared Function Index(s As String, count As Integer) As Integer
            Dim i = Integer.Parse(s)
            Return If(i < 0, count + i, i - 1)
        End Function

        Private Shared Sub ReadMtl(fileName As String, textures As List(Of Texture), matTex As Dictionary(Of String, Texture), matCol As Dictionary(Of String, Color))
            If Not File.Exists(fileName) Then Return
            Dim mat = ""
            For Each ln In File.ReadAllLines(fileName)
                Dim t = ln.Trim().Split({" "c, ChrW(9)}, StringSplitOptions.RemoveEmptyEntries)
                If t.Length < 2 Then Continue For
                Select Case t(0)
                    Case "newmtl" : mat = ln.Trim().Substring(6).Trim()
                    Case "Kd" : matCol(mat) = Color.FromArgb(CInt(255 * Dxf.ParseNum(t(1))), CInt(255 * Dxf.ParseNum(t(2))), CInt(255 * Dxf.ParseNum(t(3))))
                    Case "map_Kd"
                        Dim tex As New Texture With {.Name = mat}
                        tex.LoadTextureFrom(Path.Combine(Path.GetDirectoryName(fileName), t(t.Length - 1)))
                        textures.Add(tex) : matTex(mat) = tex
                End Select
            Next
        End Sub
    End Class

End Namespace

Namespace VTPackage.Algorithm

    Public Class IsoSurface
        ''' <summary>Plain stand-in: no iso-surface is computed; an empty mesh is returned.</summary>
        Public Shared Function CreatefromPoints(points As Vector(), values As Single(), level As Single) As PolyfaceMeshWithContour
            Return New PolyfaceMeshWithContour
        End Function
    End Class

End Namespace
