' Stand-in for the DelaunayTriangulator library: 2D Delaunay triangulation (Bowyer-Watson) on X/Y.
Namespace DelaunayTriangulator

    Public Class Point
        Public Property X As Double
        Public Property Y As Double
        Public Property Z As Double
        Public Property Tag As Object

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
    End Class

    Public Class Triangle
        Public Property Vertex1 As Point
        Public Property Vertex2 As Point
        Public Property Vertex3 As Point

        Public Sub New(ByVal v1 As Point, ByVal v2 As Point, ByVal v3 As Point)
            Vertex1 = v1 : Vertex2 = v2 : Vertex3 = v3
        End Sub
    End Class

    Public Class DelaunayTriangulation2d

        ' A working triangle: vertex indices into the coordinate arrays and its circumcircle.
        Private Class Tri
            Public A, B, C As Integer
            Public Cx, Cy, R2 As Double
        End Class

        Private xs(), ys() As Double

        ''' <summary>Triangulates the points on X and Y; each triangle's vertices are the input Point
        ''' objects, counter-clockwise. Points repeating an earlier X/Y are left out; fewer than three
        ''' distinct points, or points all on one line, give no triangles.</summary>
        Public Function Triangulate(ByVal points As List(Of Point)) As List(Of Triangle)
            Dim result As New List(Of Triangle)
            If points Is Nothing OrElse points.Count < 3 Then Return result
            Dim n As Integer = points.Count
            ' Coordinates are taken relative to the bounding box corner to keep precision.
            Dim minX = Double.MaxValue, minY = Double.MaxValue, maxX = Double.MinValue, maxY = Double.MinValue
            For Each p In points
                minX = Math.Min(minX, p.X) : minY = Math.Min(minY, p.Y)
                maxX = Math.Max(maxX, p.X) : maxY = Math.Max(maxY, p.Y)
            Next
            ReDim xs(n + 2) : ReDim ys(n + 2)
            For i = 0 To n - 1
                xs(i) = points(i).X - minX : ys(i) = points(i).Y - minY
            Next
            Dim d As Double = Math.Max(maxX - minX, maxY - minY)
            If d <= 0 Then d = 1
            Dim mx As Double = (maxX - minX) / 2, my As Double = (maxY - minY) / 2
            ' Super triangle holding every point well inside.
            xs(n) = mx - 1000 * d : ys(n) = my - 1000 * d
            xs(n + 1) = mx : ys(n + 1) = my + 1000 * d
            xs(n + 2) = mx + 1000 * d : ys(n + 2) = my - 1000 * d
            Dim tris As New List(Of Tri) From {MakeTri(n, n + 1, n + 2)}
            Dim seen As New HashSet(Of String)

            For i = 0 To n - 1
                If Not seen.Add(points(i).X.ToString("R") & ";" & points(i).Y.ToString("R")) Then Continue For
                Dim bad As New List(Of Tri)
                For Each t In tris
                    Dim dx = xs(i) - t.Cx, dy = ys(i) - t.Cy
                    If dx * dx + dy * dy < t.R2 Then bad.Add(t)
                Next
                ' The cavity's boundary: edges of bad triangles that no other bad triangle shares.
                Dim edges As New Dictionary(Of Long, Integer())
                For Each t In bad
                    For Each e In {New Integer() {t.A, t.B}, New Integer() {t.B, t.C}, New Integer() {t.C, t.A}}
                        Dim key As Long = CLng(Math.Min(e(0), e(1))) * (n + 3) + Math.Max(e(0), e(1))
                        If edges.ContainsKey(key) Then edges(key) = Nothing Else edges.Add(key, e)
                    Next
                    tris.Remove(t)
                Next
                For Each e In edges.Values
                    If e IsNot Nothing Then tris.Add(MakeTri(e(0), e(1), i))
                Next
            Next

            For Each t In tris
                If t.A < n AndAlso t.B < n AndAlso t.C < n Then
                    result.Add(New Triangle(points(t.A), points(t.B), points(t.C)))
                End If
            Next
            Return result
        End Function

        ' Builds a triangle in counter-clockwise order with its circumcircle.
        Private Function MakeTri(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer) As Tri
            Dim cross = (xs(b) - xs(a)) * (ys(c) - ys(a)) - (ys(b) - ys(a)) * (xs(c) - xs(a))
            If cross < 0 Then
                Dim s = b : b = c : c = s
            End If
            Dim t As New Tri With {.A = a, .B = b, .C = c}
            Dim bx = xs(b) - xs(a), by = ys(b) - ys(a), cx = xs(c) - xs(a), cy = ys(c) - ys(a)
            Dim det = 2 * (bx * cy - by * cx)
            If det = 0 Then
                ' Collinear corners: no finite circle, so every later point counts as inside.
                t.R2 = Double.PositiveInfinity
                Return t
            End If
            Dim b2 = bx * bx + by * by, c2 = cx * cx + cy * cy
            Dim ux = (cy * b2 - by * c2) / det, uy = (bx * c2 - cx * b2) / det
            t.Cx = xs(a) + ux : t.Cy = ys(a) + uy : t.R2 = ux * ux + uy * uy
            Return t
        End Function
    End Class

End Namespace
