' Stand-in for the VTPackage 3D viewer library (not the real library): entities that hold their values, save, load and write DXF.
Imports VTPackage.Geometry

Namespace VTPackage.Entities

    Public Class EdgeAttribute
        Public Property Color As Color
    End Class

    ''' <summary>Base of every entity: vertices (with an optional value each), marks that close polygons or lines,
    ''' and the numbers of the round shapes (N). Everything round-trips through Save/Load.</summary>
    Public Class Entity
        Public Property Name As String
        Public Property Color As Color
        Public Property Transparency As Integer = 255
        Public Property Visible As Boolean = True
        Public Property Filled As Boolean
        Public Property ShowTexture As Boolean
        Public Property ShowContour As Boolean
        Public Property EdgeOn As Boolean
        Public Property BackFaceCulling As Boolean = True
        Public Property Width As Single = 1
        Public Property Size As Single = 1
        Public Property Style As DashStyle
        Public Property Text As String = ""
        Public Property Font As Font
        Public Property TexCoords As Vector2F()
        Public ReadOnly Property EdgeAttribute As New EdgeAttribute
        Friend RenderMode As ViewerControl.renderingMode
        Friend TexID, RampID As Integer
        Friend V As New List(Of Vector), Values As New List(Of Single), Parts As New List(Of Integer)
        Friend N(3) As Single, Nrm As Vector

        Protected Function P(i As Integer) As Vector
            Return If(i < V.Count, V(i), Nothing)
        End Function

        Protected Sub SetP(i As Integer, value As Vector)
            While V.Count <= i : V.Add(New Vector) : Values.Add(0) : End While
            V(i) = value
        End Sub

        Public ReadOnly Property Vertices As Vector()
            Get
                Return If(V.Count = 0, Nothing, V.ToArray())
            End Get
        End Property

        Public Property Position As Vector
            Get
                Return P(0)
            End Get
            Set(value As Vector)
                SetP(0, value)
            End Set
        End Property

        Public Property Normal As Vector
            Get
                Return If(Nrm, Vector.NormalOf(V))
            End Get
            Set(value As Vector)
                Nrm = value
            End Set
        End Property

        Public Sub AddVertex(v As Vector, Optional value As Single = 0)
            If v Is Nothing Then Return
            Me.V.Add(v) : Values.Add(value)
        End Sub

        Public Sub MarkPolygon()
            Parts.Add(V.Count)
        End Sub

        Public Sub MarkLine()
            Parts.Add(V.Count)
        End Sub

        Public Sub AddPolygon(vs As Vector())
            If Not vs.SequenceEqual(V.Skip(If(Parts.Count = 0, 0, Parts.Last()))) Then
                For Each x In vs : AddVertex(x) : Next
            End If
            MarkPolygon()
        End Sub

        Public Sub Move(dx As Single, dy As Single, dz As Single)
            For i = 0 To V.Count - 1 : V(i) = V(i) + New Vector(dx, dy, dz) : Next
        End Sub

        Public Function GetCenter() As Vector
            Dim c As New Vector
            For Each x In V : c += x / V.Count : Next
            Return c
        End Function

        Public Sub SetRenderingMode(mode As ViewerControl.renderingMode)
            RenderMode = mode
        End Sub

        Public Sub SetTextureID(id As Integer)
            TexID = id
        End Sub

        Public Function GetTextureID() As Integer
            Return TexID
        End Function

        Public Sub SetColorRampID(id As Integer)
            RampID = id
        End Sub

        Public Function Clone() As Entity
            Dim ms As New MemoryStream
            Save(New BinaryWriter(ms))
            ms.Position = 0
            Return Load(New BinaryReader(ms))
        End Function

        Friend Function IsOpen() As Boolean
            Return TypeOf Me Is Line OrElse TypeOf Me Is Lines OrElse TypeOf Me Is Polyline
        End Function

        ''' <summary>The polygons or lines to draw: vertices split at the marks.</summary>
        Friend Overridable Function Runs() As List(Of Vector())
            Dim res As New List(Of Vector()), s = 0
            For Each e In Parts.Concat({V.Count})
                If e > s Then res.Add(V.GetRange(s, e - s).ToArray())
                s = Math.Max(s, e)
            Next
            Return res
        End Function

        Public Sub Save(w As BinaryWriter)
            w.Write(Me.GetType().Name) : w.Write(If(Name, "")) : w.Write(Color.ToArgb()) : w.Write(Transparency)
            w.Write(Visible) : w.Write(Filled) : w.Write(ShowTexture) : w.Write(ShowContour) : w.Write(EdgeOn)
            w.Write(EdgeAttribute.Color.ToArgb()) : w.Write(BackFaceCulling) : w.Write(Width) : w.Write(Size)
            w.Write(CInt(Style)) : w.Write(CInt(RenderMode)) : w.Write(TexID) : w.Write(RampID) : w.Write(If(Text, ""))
            w.Write(If(Font Is Nothing, "", Font.Name))
            If Font IsNot Nothing Then w.Write(Font.Size) : w.Write(CInt(Font.Style)) : w.Write(CInt(Font.Unit))
            w.Write(V.Count)
            For i = 0 To V.Count - 1 : w.Write(V(i).X) : w.Write(V(i).Y) : w.Write(V(i).Z) : w.Write(Values(i)) : Next
            w.Write(Parts.Count)
            For Each x In Parts : w.Write(x) : Next
            For Each x In N : w.Write(x) : Next
            w.Write(Nrm IsNot Nothing)
            If Nrm IsNot Nothing Then w.Write(Nrm.X) : w.Write(Nrm.Y) : w.Write(Nrm.Z)
            Dim tc = If(TexCoords, {})
            w.Write(tc.Length)
            For Each t In tc : w.Write(t.X) : w.Write(t.Y) : Next
        End Sub

        Public Shared Function Load(r As BinaryReader) As Entity
            Dim e = CType(Activator.CreateInstance(System.Type.GetType("VTPackage.Entities." & r.ReadString())), Entity)
            e.Name = r.ReadString() : e.Color = Color.FromArgb(r.ReadInt32()) : e.Transparency = r.ReadInt32()
            e.Visible = r.ReadBoolean() : e.Filled = r.ReadBoolean() : e.ShowTexture = r.ReadBoolean() : e.ShowContour = r.ReadBoolean() : e.EdgeOn = r.ReadBoolean()
            e.EdgeAttribute.Color = Color.FromArgb(r.ReadInt32()) : e.BackFaceCulling = r.ReadBoolean() : e.Width = r.ReadSingle() : e.Size = r.ReadSingle()
            e.Style = CType(r.ReadInt32(), DashStyle) : e.RenderMode = CType(r.ReadInt32(), ViewerControl.renderingMode) : e.TexID = r.ReadInt32() : e.RampID = r.ReadInt32()
            e.Text = r.ReadString()
            Dim fn = r.ReadString()
            If fn <> "" Then e.Font = New Font(fn, r.ReadSingle(), CType(r.ReadInt32(), FontStyle), CType(r.ReadInt32(), GraphicsUnit))
            e.V.Clear() : e.Values.Clear()
            For i = 1 To r.ReadInt32() : e.AddVertex(New Vector(r.ReadSingle(), r.ReadSingle(), r.ReadSingle()), r.ReadSingle()) : Next
            For i = 1 To r.ReadInt32() : e.Parts.Add(r.ReadInt32()) : Next
            For i = 0 To 3 : e.N(i) = r.ReadSingle() : Next
            If r.ReadBoolean() Then e.Nrm = New Vector(r.ReadSingle(), r.ReadSingle(), r.ReadSingle())
            Dim tc(r.ReadInt32() - 1) As Vector2F
            For i = 0 To tc.Length - 1 : tc(i).X = r.ReadSingle() : tc(i).Y = r.ReadSingle() : Next
            If tc.Length > 0 Then e.TexCoords = tc
            Return e
        End Function

        ''' <summary>Writes the entity into the ENTITIES section of an ASCII DXF: TEXT, POINT, LINE, 3DFACE or POLYLINE on layer Name.</summary>
        Public Sub SaveDXF(w As TextWriter)
            Dim layer = System.Text.RegularExpressions.Regex.Replace(If(Name, ""), "[^A-Za-z0-9_$-]", "_")
            If layer = "" Then layer = "0"
            For Each r In Runs()
                If TypeOf Me Is TextEntity Then
                    Dxf.Ent(w, "TEXT", layer, Color) : Dxf.Pt(w, 0, r(0)) : Dxf.Pair(w, 40, Dxf.Num(Size)) : Dxf.Pair(w, 1, Text)
                ElseIf r.Length = 1 Then
                    Dxf.Ent(w, "POINT", layer, Color) : Dxf.Pt(w, 0, r(0))
                ElseIf r.Length = 2 Then
                    Dxf.Ent(w, "LINE", layer, Color) : Dxf.Pt(w, 0, r(0)) : Dxf.Pt(w, 1, r(1))
                ElseIf r.Length <= 4 AndAlso Not IsOpen() Then
                    Dxf.Ent(w, "3DFACE", layer, Color)
                    For i = 0 To 3 : Dxf.Pt(w, i, r(Math.Min(i, r.Length - 1))) : Next
                Else
                    Dxf.Ent(w, "POLYLINE", layer, Color) : Dxf.Pair(w, 66, "1") : Dxf.Pt(w, 0, New Vector) : Dxf.Pair(w, 70, If(IsOpen(), "8", "9"))
                    For Each q In r : Dxf.Ent(w, "VERTEX", layer, Color) : Dxf.Pt(w, 0, q) : Dxf.Pair(w, 70, "32") : Next
                    Dxf.Ent(w, "SEQEND", layer, Color)
                End If
            Next
        End Sub
    End Class

    Public Class Polygon : Inherits Entity : End Class
    Public Class PolygonWithTexture : Inherits Polygon : End Class
    Public Class Polygons : Inherits Entity : End Class
    Public Class PolygonsWithTexture : Inherits Polygons : End Class
    Public Class PolygonsWithContour : Inherits Polygons : End Class
    Public Class PolyfaceMeshWithContour : Inherits PolygonsWithContour : End Class
    Public Class Polyline : Inherits Entity : End Class
    Public Class Lines : Inherits Entity : End Class

    Public Class Line
        Inherits Entity

        Public Sub New()
        End Sub

        Public Sub New(v1 As Vector, v2 As Vector, color As Color)
            Vertex1 = v1 : Vertex2 = v2 : Me.Color = color
        End Sub

        Public Property Vertex1 As Vector
            Get
                Return P(0)
            End Get
            Set(value As Vector)
                SetP(0, value)
            End Set
        End Property

        Public Property Vertex2 As Vector
            Get
                Return P(1)
            End Get
            Set(value As Vector)
                SetP(1, value)
            End Set
        End Property
    End Class

    ''' <summary>A set of points: each vertex is drawn as a dot of Size pixels.</summary>
    Public Class VertexSet
        Inherits Entity

        Friend Overrides Function Runs() As List(Of Vector())
            Return V.Select(Function(x) {x}).ToList()
        End Function
    End Class

    Public Class TextEntity
        Inherits Entity

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            Me.Text = text
        End Sub

        Public Sub New(font As Font, color As Color, text As String)
            Me.Font = font : Me.Color = color : Me.Text = text : Size = font.Size
        End Sub

        Public Property Location As Vector
            Get
                Return P(0)
            End Get
            Set(value As Vector)
                SetP(0, value)
            End Set
        End Property
    End Class

    ''' <summary>Round shapes: centre in V(0) (and V(1)), sizes in N; drawn as rings of quads.</summary>
    Public MustInherit Class RoundEntity
        Inherits Entity

        Public Property Center As Vector
            Get
                Return P(0)
            End Get
            Set(value As Vector)
                SetP(0, value)
            End Set
        End Property

        Protected Shared Function Ring(c As Vector, axis As Vector, r As Single) As Vector()
            Dim n = axis.Unit(), u = n.Cross(If(Math.Abs(n.X) < 0.9, New Vector(1, 0, 0), New Vector(0, 1, 0))).Unit(), w = n.Cross(u)
            Return Enumerable.Range(0, 16).Select(Function(i) c + u * CSng(r * Math.Cos(i * Math.PI / 8)) + w * CSng(r * Math.Sin(i * Math.PI / 8))).ToArray()
        End Function

        Protected Shared Function Band(a As Vector(), b As Vector()) As IEnumerable(Of Vector())
            Return Enumerable.Range(0, a.Length).Select(Function(i) {a(i), a((i + 1) Mod a.Length), b((i + 1) Mod a.Length), b(i)})
        End Function
    End Class

    Public Class Sphere
        Inherits RoundEntity

        Public Sub New()
        End Sub

        Public Sub New(center As Vector, radius As Single)
            Me.Center = center : Me.Radius = radius
        End Sub

        Public Property Radius As Single
            Get
                Return N(0)
            End Get
            Set(value As Single)
                N(0) = value
            End Set
        End Property

        Friend Overrides Function Runs() As List(Of Vector())
            Dim res As New List(Of Vector()), up As New Vector(0, 0, 1)
            If Center Is Nothing Then Return res
            Dim rings = Enumerable.Range(0, 9).Select(Function(j) Ring(Center + up * CSng(Radius * Math.Cos(j * Math.PI / 8)), up, CSng(Radius * Math.Sin(j * Math.PI / 8)))).ToArray()
            For j = 1 To 8 : res.AddRange(Band(rings(j - 1), rings(j))) : Next
            Return res
        End Function
    End Class

    Public Class SphereWithTexture : Inherits Sphere : End Class

    Public Class Cylinder
        Inherits RoundEntity

        Public Property BaseCenter As Vector
            Get
                Return P(0)
            End Get
            Set(value As Vector)
                SetP(0, value)
            End Set
        End Property

        Public Property TopCenter As Vector
            Get
                Return P(1)
            End Get
            Set(value As Vector)
                SetP(1, value)
            End Set
        End Property

        Public Property BaseRadius As Single
            Get
                Return N(0)
            End Get
            Set(value As Single)
                N(0) = value
            End Set
        End Property

        Public Property TopRadius As Single
            Get
                Return N(1)
            End Get
            Set(value As Single)
                N(1) = value
            End Set
        End Property

        Friend Overrides Function Runs() As List(Of Vector())
            If BaseCenter Is Nothing OrElse TopCenter Is Nothing Then Return New List(Of Vector())
            Dim a = TopCenter - BaseCenter
            Return Band(Ring(BaseCenter, a, BaseRadius), Ring(TopCenter, a, TopRadius)).ToList()
        End Function
    End Class

    Public Class CylinderWithTexture : Inherits Cylinder : End Class

    Public Class DiskWithTexture
        Inherits RoundEntity

        Public Sub New()
        End Sub

        Public Sub New(inner As Single, outer As Single, center As Vector, normal As Vector, color As Color)
            Me.Inner = inner : Me.Outer = outer : Me.Center = center : Me.Normal = normal : Me.Color = color
        End Sub

        Public Property Inner As Single
            Get
                Return N(0)
            End Get
            Set(value As Single)
                N(0) = value
            End Set
        End Property

        Public Property Outer As Single
            Get
                Return N(1)
            End Get
            Set(value As Single)
                N(1) = value
            End Set
        End Property

        Friend Overrides Function Runs() As List(Of Vector())
            If Center Is Nothing Then Return New List(Of Vector())
            Dim n = If(Nrm, New Vector(0, 0, 1))
            Return Band(Ring(Center, n, Inner), Ring(Center, n, Outer)).ToList()
        End Function
    End Class

End Namespace
