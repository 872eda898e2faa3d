' Stand-in for the VTPackage 3D viewer library (not the real library): textures and colour ramps.
Namespace VTPackage.Utilities

    Public Class Texture
        Private Shared _lastID As Integer
        Private _bmp As Bitmap
        Public ReadOnly Property ID As Integer
        Public Property Name As String

        Public Sub New()
            _lastID += 1
            ID = _lastID
        End Sub

        ''' <summary>Loads the image; backslashes become the platform's separator, since GDI+ on Mono does not take them.</summary>
        Public Sub LoadTextureFrom(path As String)
            Using b As New Bitmap(path.Replace("\"c, System.IO.Path.DirectorySeparatorChar))
                _bmp = New Bitmap(b)
            End Using
        End Sub

        Public Function GetBitmap() As Bitmap
            Return _bmp
        End Function
    End Class

    Public Class RampText
        Public Property Font As Font
        Public Property Color As Color
        Public Property Text As String = ""
    End Class

    Public Class ColorRamp
        Private Shared _lastID As Integer
        Public ReadOnly Property ID As Integer
        Public Property Intervals As Integer = 10
        Public Property AboveColor As Color = Color.White
        Public Property BelowColor As Color = Color.Black
        Public Property AutoUpdated As Boolean
        Public ReadOnly Property Label As New RampText
        Public ReadOnly Property Caption As New RampText
        Public ReadOnly Property Footer As New RampText
        Friend MaxValue As Single = 1, MinValue As Single

        Public Sub New()
            _lastID += 1
            ID = _lastID
        End Sub

        Public Sub SetMaxMinValue(max As Single, min As Single)
            MaxValue = max : MinValue = min
        End Sub

        Public Sub Update(viewer As ViewerControl)
            viewer.Invalidate()
        End Sub

        ''' <summary>Colour of a value: blue to red in Intervals steps, BelowColor/AboveColor outside the range.</summary>
        Friend Function ColorOf(v As Single) As Color
            Dim lo = Math.Min(MinValue, MaxValue), hi = Math.Max(MinValue, MaxValue)
            If v < lo Then Return BelowColor
            If v > hi Then Return AboveColor
            Dim n = Math.Max(1, Intervals), t = If(hi = lo, 0, Math.Min(n - 1, Math.Floor((v - lo) / (hi - lo) * n)) / Math.Max(1, n - 1))
            Dim stops = {Color.Blue, Color.Cyan, Color.Lime, Color.Yellow, Color.Red}
            Dim i = Math.Min(3, CInt(Math.Floor(t * 4))), u = t * 4 - i, a = stops(i), b = stops(i + 1)
            Return Color.FromArgb(CInt(a.R + (CInt(b.R) - a.R) * u), CInt(a.G + (CInt(b.G) - a.G) * u), CInt(a.B + (CInt(b.B) - a.B) * u))
        End Function
    End Class

End Namespace
