Namespace StringTable

    ''' <summary>
    ''' The program's hidden strings. They are not decoded here: each id is handed back as its own
    ''' digits, so 18166 gives "18166", and a value written and read under one id still agrees.
    ''' </summary>
    Public Class StringTable
        Public Shared Function GetString(ByVal id As Integer) As String
            Return CStr(id)
        End Function
    End Class

End Namespace

''' <summary>
''' Scene titles and menu texts, hidden like StringTable: each number is handed back as its text.
''' </summary>
Module gui
    Public Function StrSceneTitle(ByVal n As Integer) As String
        Return CStr(n)
    End Function

    Public Function StrMenuItem(ByVal n As Integer) As String
        Return CStr(n)
    End Function
End Module

''' <summary>
''' Soil-type keys (entries of SoilsList.dat and of the default grouping library) whose textures
''' draw the ground, bottom and water surfaces.
''' </summary>
Module objName
    Public Const DEFAULT_GRD As String = "GROUND"
    Public Const DEFAULT_BOTTOM As String = "BOTTOM"
    Public Const DEFAULT_WATER As String = "WATER"
End Module
