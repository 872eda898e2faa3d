' Stand-in for the VTPackage 3D viewer library (not the real library): 2D widgets drawn over the scene.
Imports VTPackage.Geometry
Imports VTPackage.Utilities

Namespace VTPackage.Widgets

    Public MustInherit Class Widget
        Public Property Name As String
        Public Property Visible As Boolean = True
        ''' <summary>Place in the window as fractions of its width and height.</summary>
        Public Property ExtentRatio As RectangleF
        Friend MustOverride Sub Paint(g As Graphics, v As ViewerControl, w As Integer, h As Integer)
    End Class

    Public Class Legend
        Inherits Widget
        Private ReadOnly _ramps As New List(Of ColorRamp)
        ''' <summary>Top edge in pixels; below zero the top comes from ExtentRatio.</summary>
        Public Property Top As Integer = -1

        Public Sub Clear()
            _ramps.Clear()
        End Sub

        Public Sub Add(ramp As ColorRamp)
            _ramps.Add(ramp)
        End Sub

        Friend Overrides Sub Paint(g As Graphics, v As ViewerControl, w As Integer, h As Integer)
            Dim x = ExtentRatio.X * w + 4, y = If(Top >= 0, Top, ExtentRatio.Y * h)
            For Each r In _ramps
                y += Write(g, v, r.Caption, r.Caption.Text, x, y)
                Dim n = Math.Max(1, r.Intervals)
                For k = n - 1 To 0 Step -1
                    Dim val = r.MinValue + (r.MaxValue - r.MinValue) * (k + 0.5F) / n
                    Dim bh = If(r.Label.Font, v.Font).GetHeight(g)
                    Using b As New SolidBrush(r.ColorOf(val)) : g.FillRectangle(b, x, y, 20, bh) : End Using
                    Write(g, v, r.Label, val.ToString("0.##"), x + 24, y)
                    y += bh
                Next
                y += Write(g, v, r.Footer, r.Footer.Text, x, y)
            Next
        End Sub

        Private Shared Function Write(g As Graphics, v As ViewerControl, t As RampText, s As String, x As Single, y As Single) As Single
            If String.IsNullOrEmpty(s) Then Return 0
            Dim f = If(t.Font, v.Font)
            Using b As New SolidBrush(If(t.Color.A = 0, v.ForeColor, t.Color)) : g.DrawString(s, f, b, x, y) : End Using
            Return f.GetHeight(g)
        End Function
    End Class

    ''' <summary>Axes of the current view (X red, Y green, Z blue), or a north arrow.</summary>
    Public Class Axis
        Inherits Widget
        Public Enum axisType : NorthArrow = 1 : End Enum
        Public Property Type As axisType

        Friend Overrides Sub Paint(g As Graphics, v As ViewerControl, w As Integer, h As Integer)
            Dim cx = (ExtentRatio.X + ExtentRatio.Width / 2) * w, cy = (ExtentRatio.Y + ExtentRatio.Height / 2) * h
            Dim l = Math.Min(ExtentRatio.Width * w, ExtentRatio.Height * h) * 0.4F
            Dim dirs = {New Vector(1, 0, 0), New Vector(0, 1, 0), New Vector(0, 0, 1)}, names = {"X", "Y", "Z"}, cols = {Color.Red, Color.Green, Color.Blue}
            For i = If(Type = axisType.NorthArrow, 1, 0) To If(Type = axisType.NorthArrow, 1, 2)
                Dim d = v.ScreenDir(dirs(i)), p As New PointF(cx + d.X * l, cy + d.Y * l)
                Using pen As New Pen(cols(i), 2) With {.EndCap = LineCap.ArrowAnchor}, b As New SolidBrush(cols(i))
                    g.DrawLine(pen, cx, cy, p.X, p.Y)
                    g.DrawString(If(Type = axisType.NorthArrow, "N", names(i)), v.Font, b, p)
                End Using
            Next
        End Sub
    End Class

    Public Class VTPImage
        Inherits Widget
        Private _img As Image
        Public Property Extent As Rectangle

        Public Sub SetImage(img As Image)
            _img = img
        End Sub

        Friend Overrides Sub Paint(g As Graphics, v As ViewerControl, w As Integer, h As Integer)
            If _img IsNot Nothing Then g.DrawImage(_img, Extent)
        End Sub
    End Class

End Namespace
