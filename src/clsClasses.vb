''' <summary>
''' Holds a layer's thickness and texture and a field test's depth and value; both start visible.
''' </summary>
Public Class clsLayers

    Public Thickness As Single
    Public Texture As String
    Public Visible As Boolean = True

End Class

Public Class clsFieldTest

    Public Depth As Single
    Public Value As Single
    Public Visible As Boolean = True

End Class
