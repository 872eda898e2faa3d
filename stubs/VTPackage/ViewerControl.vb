' Stand-in for the VTPackage 3D viewer library (not the real library): a plain control that keeps the scene and paints a wireframe of it.
Imports System.Drawing.Imaging
Imports VTPackage.Entities
Imports VTPackage.Geometry
Imports VTPackage.Utilities
Imports VTPackage.Widgets

Namespace VTPackage

    Public Class Camera
        Friend Owner As ViewerControl
        Public Property Magnification As Single = 1
        Public Property FovAngle As Single = 30

        Public ReadOnly Property LookAt As Vector
            Get
                Return Owner.Center.Clone()
            End Get
        End Property

        Public ReadOnly Property Up As Vector
            Get
                Return Owner.Axes(1).Clone()
            End Get
        End Property

        Public ReadOnly Property EyePosition As Vector
            Get
                Return LookAt + Owner.Axes(2) * CSng(Owner.Radius / Math.Tan(FovAngle * Math.PI / 360))
            End Get
        End Property
    End Class

    Public Class Lights
        Private ReadOnly _on(15) As Boolean

        Public Property LightEnabled(index As Integer) As Boolean
            Get
                Return _on(index)
            End Get
            Set(value As Boolean)
                _on(index) = value
            End Set
        End Property

        Friend ReadOnly Property AnyOn As Boolean
            Get
                Return _on.Contains(True)
            End Get
        End Property
    End Class

    ''' <summary>Keeps every entity, texture, colour ramp and widget added, the camera and view state, and paints
    ''' the entities projected with the current view (no renderer).</summary>
    Public Class ViewerControl
        Inherits UserControl

        Public Enum viewMode : ORTHOGONAL : PERSPECTIVE : TOP : view3d : End Enum
        Public Enum renderingMode : view3d : Solid : HiddenLineBackFace : TriangleWithEdges : End Enum
        Public Enum backgroundType : SolidColor : PICTURE_GRADIENT_SOLID : SatImage : End Enum
        Public Enum actionType : NONE : End Enum
        Public Enum keyAndButton : KEY_NOTHING : KEY_CTRL : KEY_ALT : KEY_ALT_SHIFT : KEY_SHIFT : KEY_R : KEY_F : KEY_SPACE : KEY_SHIFT_SPACE : KEY_R_BUTTON : KEY_F_BUTTON : KEY_ON_ONE_BUTTON : SHIFT_RIGHT : SHIFT_MIDDLE : SHIFT_ALT_MIDDLE : SHIFT_F_BUTTON : SHIFT_R_BUTTON : LeftButton : RightButton : End Enum
        Public Enum order : Ascending : DecendingZorder : End Enum
        Public Enum shadowType : SHADOW_NONE : End Enum

        ' Settings the program sets; kept as they are.
        Public Action As actionType, Shadow As shadowType, SortingOrder As order, UseDefinedAccelerator As Boolean
        Public FineZoom, Pan, Query2PDistance, Query3PPlane, QueryGeneral, ReSelectByPick, ReSelectByWindow, ReSelectVisibleByPick,
            ReSelectVisibleByWindow, ResetRotationCenter, Rotate, SelectByPick, SelectByWindow, SelectVisibleByPick,
            SelectVisibleByWindow, SelectWidget2D, WindowZoom As keyAndButton
        Public PickedColor As Color, Slices, Stacks, TransparencyAmountForShadow As Integer, Viewport As RectangleF
        Public ViewAltitude, ViewAzimuth, ViewMagnification, ViewRotateAngle, ZFarOrtho, ZFarPerspective, ZNearOrtho, ZNearPerspective As Single
        Public BackgroudMode As backgroundType
        Public BackgroundTopColor As Color = Color.LightBlue, BackgroundMiddleColor As Color = Color.White,
            BackgroundBottomColor As Color = Color.White, BackgroundSolidColor As Color = Color.White

        Public ReadOnly Property Camera As New Camera With {.Owner = Me}
        Public ReadOnly Property Lights As New Lights

        Private ReadOnly _ents As New List(Of Entity), _widgets As New List(Of Widget), _ramps As New List(Of ColorRamp)
        Private ReadOnly _tex As New Dictionary(Of Integer, Texture)
        Friend Axes As Vector() = {New Vector(1, 0, 0), New Vector(0, 1, 0), New Vector(0, 0, 1)}  ' view right, up, toward viewer
        Friend Center As New Vector, Radius As Single = 1
        Private _fit As Single, _persp As Boolean, _view As viewMode, _mode As renderingMode, _rotAxis As New Vector(0, 0, 1)
        Private WithEvents _recTimer As New Timer
        Private _recDir As String, _frame As Integer

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

#Region "Scene content"
        Public Sub Add(e As Entity)
            _ents.Add(e)
            Invalidate()
        End Sub

        Public Sub Add(w As Widget)
            _widgets.Add(w)
            Invalidate()
        End Sub

        ''' <summary>Adds the entities that a scene object holds in its GeometricalObject collection.</summary>
        Public Sub Add_Objects_By_ShapeFile(obj As Object)
            Dim geo As Object = obj.GeometricalObject
            If geo Is Nothing Then Return
            For Each e As Entity In geo : Add(e) : Next
        End Sub

        Public Sub AddTexture(t As Texture)
            _tex(t.ID) = t
        End Sub

        Public Sub AddColorRamp(r As ColorRamp)
            _ramps.Add(r)
        End Sub

        ''' <summary>Removes entities, widgets and colour ramps; textures stay loaded.</summary>
        Public Sub Clear()
            _ents.Clear() : _widgets.Clear() : _ramps.Clear()
            Invalidate()
        End Sub

        Public Function GetEntityArray() As Entity()
            Return _ents.ToArray()
        End Function

        Public Sub SaveAll(w As BinaryWriter)
            For Each e In _ents : e.Save(w) : Next
        End Sub

        Public Sub RestoreAll(r As BinaryReader)
            While r.BaseStream.Position < r.BaseStream.Length
                Add(Entity.Load(r))
            End While
        End Sub

        Public Sub LoadBackgroundImage(img As Image)
            BackgroundImage = img
        End Sub

        Public Sub SetRenderingMode(mode As renderingMode)
            _mode = mode
            Invalidate()
        End Sub

        Public Sub UpdateModel()
            Invalidate()
        End Sub
#End Region

#Region "View"
        Public Property View As viewMode
            Get
                Return _view
            End Get
            Set(value As viewMode)
                _view = value
                Select Case value
                    Case viewMode.ORTHOGONAL : _persp = False
                    Case viewMode.PERSPECTIVE : _persp = True
                    Case viewMode.TOP : ViewTopDown()
                    Case Else : LookFrom(New Vector(-1, -1, 1), New Vector(0, 0, 1))
                End Select
                Invalidate()
            End Set
        End Property

        Public Property FieldViewAngle As Single
            Get
                Return Camera.FovAngle
            End Get
            Set(value As Single)
                Camera.FovAngle = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Sets the view axes so that the eye looks along -e, with upRef pointing up on the screen.</summary>
        Private Sub LookFrom(e As Vector, upRef As Vector)
            Dim z = e.Unit(), x = upRef.Cross(z).Unit()
            Axes = {x, z.Cross(x), z}
            Invalidate()
        End Sub

        Public Sub ViewTopDown()
            LookFrom(New Vector(0, 0, 1), New Vector(0, 1, 0))
        End Sub

        Public Sub ViewBottomUp()
            LookFrom(New Vector(0, 0, -1), New Vector(0, 1, 0))
        End Sub

        Public Sub ViewFrontBack()
            LookFrom(New Vector(0, -1, 0), New Vector(0, 0, 1))
        End Sub

        Public Sub ViewBackFront()
            LookFrom(New Vector(0, 1, 0), New Vector(0, 0, 1))
        End Sub

        Public Sub ViewLeftRight()
            LookFrom(New Vector(-1, 0, 0), New Vector(0, 0, 1))
        End Sub

        Public Sub ViewRightLeft()
            LookFrom(New Vector(1, 0, 0), New Vector(0, 0, 1))
        End Sub

        Public Sub SetViewRotateAxis(axis As Vector)
            _rotAxis = axis
        End Sub

        ''' <summary>Turns the view about the screen's horizontal axis by deg degrees.</summary>
        Public Sub RotateAroundAxisX(deg As Single)
            Turn(1, 2, deg)
        End Sub

        ''' <summary>Turns the view about the screen's vertical axis by deg degrees.</summary>
        Public Sub RotateAroundAxisY(deg As Single)
            Turn(2, 0, deg)
        End Sub

        Private Sub Turn(i As Integer, j As Integer, deg As Single)
            Dim c = CSng(Math.Cos(deg * Math.PI / 180)), s = CSng(Math.Sin(deg * Math.PI / 180)), a = Axes(i), b = Axes(j)
            Axes = CType(Axes.Clone(), Vector())
            Axes(i) = a * c + b * s : Axes(j) = b * c - a * s
            Invalidate()
        End Sub

        Public Sub ZoomExtents()
            Fit()
            Invalidate()
        End Sub

        ''' <summary>Centres the view on the visible entities and scales them to fill the window.</summary>
        Private Sub Fit()
            Dim pts = _ents.Where(Function(e) e.Visible).SelectMany(Function(e) e.Runs().SelectMany(Function(r) r)).ToList()
            If pts.Count = 0 Then Return
            Dim lo As New Vector(pts.Min(Function(p) p.X), pts.Min(Function(p) p.Y), pts.Min(Function(p) p.Z))
            Dim hi As New Vector(pts.Max(Function(p) p.X), pts.Max(Function(p) p.Y), pts.Max(Function(p) p.Z))
            Center = (lo + hi) / 2
            Radius = Math.Max(CSng(Math.Sqrt((hi - lo).Dot(hi - lo)) / 2), 0.001F)
            Dim ext = pts.Max(Function(p) Math.Max(Math.Abs((p - Center).Dot(Axes(0))), Math.Abs((p - Center).Dot(Axes(1)))))
            _fit = 0.45F / Math.Max(ext, 0.001F) * CSng(Math.Tan(FieldViewAngle * Math.PI / 360) / Math.Tan(Math.PI / 12))
        End Sub

        Private Function Project(p As Vector, w As Integer, h As Integer, ByRef depth As Single) As PointF
            Dim d = p - Center, f = _fit * Math.Min(w, h) * Camera.Magnification * CSng(Math.Tan(Math.PI / 12) / Math.Tan(FieldViewAngle * Math.PI / 360))
            depth = d.Dot(Axes(2))
            If _persp Then f *= 3 * Radius / Math.Max(3 * Radius - depth, 0.1F * Radius)
            Return New PointF(w / 2.0F + d.Dot(Axes(0)) * f, h / 2.0F - d.Dot(Axes(1)) * f)
        End Function

        ''' <summary>Screen direction (x right, y down) of a world direction.</summary>
        Friend Function ScreenDir(v As Vector) As PointF
            Return New PointF(v.Dot(Axes(0)), -v.Dot(Axes(1)))
        End Function
#End Region

#Region "Painting"
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Render(e.Graphics, Math.Max(1, ClientSize.Width), Math.Max(1, ClientSize.Height))
        End Sub

        Public Function CopyScreen() As Bitmap
            Dim b As New Bitmap(Math.Max(1, ClientSize.Width), Math.Max(1, ClientSize.Height))
            Using g = Graphics.FromImage(b)
                Render(g, b.Width, b.Height)
            End Using
            Return b
        End Function

        Private Sub Render(g As Graphics, w As Integer, h As Integer)
            Dim rc As New Rectangle(0, 0, w, h)
            If BackgroudMode = backgroundType.PICTURE_GRADIENT_SOLID Then
                Using b As New LinearGradientBrush(rc, BackgroundTopColor, BackgroundBottomColor, 90.0F)
                    b.InterpolationColors = New ColorBlend With {.Colors = {BackgroundTopColor, BackgroundMiddleColor, BackgroundBottomColor}, .Positions = {0, 0.5F, 1}}
                    g.FillRectangle(b, rc)
                End Using
            Else
                g.Clear(BackgroundSolidColor)
                If BackgroudMode = backgroundType.SatImage AndAlso BackgroundImage IsNot Nothing Then
                    If BackgroundImageLayout = ImageLayout.Tile Then
                        Using b As New TextureBrush(BackgroundImage) : g.FillRectangle(b, rc) : End Using
                    Else
                        g.DrawImage(BackgroundImage, rc)
                    End If
                End If
            End If
            g.SmoothingMode = SmoothingMode.AntiAlias
            If _fit = 0 Then Fit()
            ' Painter's order: every polygon or line of every visible entity, farthest first.
            Dim items As New List(Of Tuple(Of Single, Entity, PointF(), Vector()))
            For Each e In _ents.Where(Function(x) x.Visible)
                For Each r In e.Runs()
                    Dim pts(r.Length - 1) As PointF, z, d As Single
                    For i = 0 To r.Length - 1 : pts(i) = Project(r(i), w, h, d) : z += d / r.Length : Next
                    items.Add(Tuple.Create(z, e, pts, r))
                Next
            Next
            For Each it In items.OrderBy(Function(x) If(TypeOf x.Item2 Is TextEntity, Single.MaxValue, x.Item1))  ' labels on top
                Try
                    DrawRun(g, it.Item2, it.Item3, it.Item4)
                Catch ex As Exception   ' a point GDI+ cannot draw (NaN, overflow) is left out
                End Try
            Next
            For Each wd In _widgets.Where(Function(x) x.Visible)
                Try
                    wd.Paint(g, Me, w, h)
                Catch ex As Exception   ' likewise for a widget with values GDI+ cannot draw
                End Try
            Next
        End Sub

        Private Sub DrawRun(g As Graphics, e As Entity, pts As PointF(), r As Vector())
            Dim c = If(e.Color.A = 0, ForeColor, e.Color)
            c = Color.FromArgb(Math.Max(0, Math.Min(255, e.Transparency)), c)
            If TypeOf e Is TextEntity Then
                Using b As New SolidBrush(c) : g.DrawString(e.Text, If(e.Font, Font), b, pts(0)) : End Using
                Return
            End If
            If pts.Length = 1 Then
                Dim s = Math.Max(2, e.Size)
                Using b As New SolidBrush(c) : g.FillRectangle(b, pts(0).X - s / 2, pts(0).Y - s / 2, s, s) : End Using
                Return
            End If
            Using pen As New Pen(If(e.EdgeOn AndAlso e.EdgeAttribute.Color.A > 0, Color.FromArgb(c.A, e.EdgeAttribute.Color), c), e.Width) With {.DashStyle = e.Style}
                If e.IsOpen() OrElse pts.Length < 3 Then
                    g.DrawLines(pen, pts)
                    Return
                End If
                Dim ramp = _ramps.FirstOrDefault(Function(x) x IsNot Nothing AndAlso x.ID = e.RampID)
                If e.ShowTexture AndAlso _tex.ContainsKey(e.TexID) AndAlso _tex(e.TexID).GetBitmap() IsNot Nothing Then
                    Using b As New TextureBrush(_tex(e.TexID).GetBitmap()) : g.FillPolygon(b, pts) : End Using
                ElseIf e.ShowContour AndAlso ramp IsNot Nothing Then
                    Dim fc = ramp.ColorOf(r.Average(Function(p) e.Values(Math.Max(0, e.V.IndexOf(p)))))
                    Using b As New SolidBrush(Color.FromArgb(c.A, fc)) : g.FillPolygon(b, pts) : End Using
                ElseIf e.Filled Then
                    If Lights.AnyOn Then   ' lit faces: brightness follows how squarely the face looks at the viewer
                        Dim k = 0.55F + 0.45F * Math.Abs(Vector.NormalOf(r).Dot(Axes(2)))
                        c = Color.FromArgb(c.A, CInt(c.R * k), CInt(c.G * k), CInt(c.B * k))
                    End If
                    Using b As New SolidBrush(c) : g.FillPolygon(b, pts) : End Using
                End If
                g.DrawPolygon(pen, pts)
            End Using
        End Sub
#End Region

#Region "Recording"
        ''' <summary>Saves a PNG frame fps times a second into the folder &lt;file without extension&gt;_timelapse.</summary>
        Public Sub StartRecording(file As String, fps As Integer)
            file = Path.GetFullPath(file.Replace("\"c, Path.DirectorySeparatorChar))
            _recDir = Path.Combine(Path.GetDirectoryName(file), Path.GetFileNameWithoutExtension(file) & "_timelapse")
            Directory.CreateDirectory(_recDir)
            _frame = 0
            _recTimer.Interval = Math.Max(1, 1000 \ Math.Max(1, fps))
            _recTimer.Start()
        End Sub

        Public Sub StopRecording()
            _recTimer.Stop()
        End Sub

        Private Sub OnRecordTick(sender As Object, e As EventArgs) Handles _recTimer.Tick
            _frame += 1
            Using b = CopyScreen()
                b.Save(Path.Combine(_recDir, "frame" & _frame.ToString("00000") & ".png"), ImageFormat.Png)
            End Using
        End Sub
#End Region

    End Class

End Namespace
