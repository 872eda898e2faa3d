''' <summary>
''' Holds the display settings for a 3D scene, along with the list of objects placed in it. Most
''' layers have an on/off flag and a Trans byte that defaults to 255. The settings also cover
''' scales, colours, texture names and the path to a grouping file. AddObject, DeleteObject and
''' ClearObjects maintain the Objects collection of SceneObject values, and getTexture builds a
''' texture file path from an ID.
''' </summary>
Public Class SceneProps


    Public GroundSurface As Boolean = True
    Public GroundSurfaceTrans As Byte = 255
    Public WaterSurface As Boolean = True
    Public WaterSurfaceTrans As Byte = 255
    Public BottomSurface As Boolean = True
    Public BottomSurfaceTrans As Byte = 255

    Public Testholes As Boolean = True
    Public TestholesTrans As Byte = 255
    Public TestholeDiameter As Single = 0.5
    Public FieldTests As Boolean = True
    Public FieldTestsTrans As Byte = 255
    Public FieldTestsScale As Single = 0.2
    Public Profiles As Boolean = True
    Public ProfilesTrans As Byte = 255

    Public Legend As Boolean = False
    Public LegendTrans As Byte = 255

    Public Gridlines As Boolean = False
    Public GridlinesTrans As Byte = 255
    Public GIindex As Boolean = False
    Public GIindexTrans As Byte = 255

    Public VerticalScale As Single = 1#
    Public ActiveTextures As Textures
    Public Objects As New Collection

    Public UseDominantColors As Boolean

    Public BackgroundColor As String = "WhiteSmoke"


    Public TestholeNameColor As Color = Color.Yellow
    Public ShowTestholeNamesWhenHiding As Boolean = True
    Public ZoomExtentWhenRotating As Boolean = False
    Public ShowGridlinesBottomAlways As Boolean = True
    Public ShowGridlinesBoundingBox As Boolean = True
    Public ShowBHname As Boolean = True
    Public Gridlines_FaceColor As Color = Color.WhiteSmoke
    Public Gridlines_LinesColor As Color = Color.DarkGray
    ''' <summary>
    ''' Points to VisLog\Groups.xml under the current user's application data folder.
    ''' </summary>
    Public DefaultGroupingLibrary As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\VisLog\Groups.xml"

    Public Sub New()
        ' Textures is a structure, so its string fields start as Nothing; setting each one to ""
        ' lets callers compare or trim them without a null check.
        ActiveTextures.Fill = ""
        ActiveTextures.Clay = ""
        ActiveTextures.Silt = ""
        ActiveTextures.Sand = ""
        ActiveTextures.Gravel = ""
        ActiveTextures.Rock = ""
        ActiveTextures.Water = ""
        ActiveTextures.Terrain = ""
        ActiveTextures.Concrete = ""
        ActiveTextures.BuildingFace = ""
        ActiveTextures.BuildingRoof = ""
    End Sub

    Public Function getInverseBGcolor() As Color
        ' For WhiteSmoke (245,245,245) this gives (10,10,10) with the same alpha. An unknown name
        ' gives an all-zero colour, which inverts to white with alpha 0.
        Dim BC As Color = Color.FromName(Me.BackgroundColor)
        Return Color.FromArgb(BC.A, 255 - BC.R, 255 - BC.G, 255 - BC.B)
    End Function

    Public Sub ClearObjects()
        If Not Me.Objects Is Nothing Then Me.Objects.Clear()
    End Sub
    Public Sub AddObject(ByVal strType As String, ByVal strTitle As String, ByVal StrFilePath As String, Optional ByVal geoObj As Collection = Nothing)
        Dim newObj As New SceneObject
        ' A new structure always has GeometricalObject as Nothing, so Init always runs here; a
        ' supplied geoObj then replaces that empty collection.
        If newObj.GeometricalObject Is Nothing Then newObj.Init()
        newObj.Visible = True
        newObj.Type = strType
        ' An empty title falls back to the type, so every object gets a non-empty label whenever
        ' strType is non-empty.
        newObj.Title = IIf(strTitle = "", newObj.Type, strTitle)
        newObj.ExternalFilePath = StrFilePath
        If Not geoObj Is Nothing Then newObj.GeometricalObject = geoObj
        ' Adding a structure stores a boxed copy, so later changes to newObj do not reach the
        ' stored entry.
        Me.Objects.Add(newObj)
    End Sub
    Public Sub DeleteObject(ByVal Index As Short)
        Try
            ' Collection positions are 1-based; an out-of-range index raises an error, which is
            ' shown in a message box, and nothing is removed.
            Me.Objects.Remove(Index)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "SceneProps.DeleteObject")
        End Try
    End Sub
    Structure SceneObject
        Public Visible As Boolean
        Public Type As String
        Public Title As String
        Public ExternalFilePath As String
        Public GeometricalObject As Collection
        Public Sub Init()
            GeometricalObject = New Collection
        End Sub
    End Structure

    Structure Textures
        Public Fill As String
        Public Clay As String
        Public Silt As String
        Public Sand As String
        Public Gravel As String
        Public Rock As String
        Public Concrete As String
        Public Water As String
        Public Terrain As String
        Public BuildingFace As String
        Public BuildingRoof As String
    End Structure

    Public Function getTexture(ByVal ID As String) As VTPackage.Utilities.Texture
        Dim ret As New VTPackage.Utilities.Texture, path As String
        path = Application.StartupPath & "\Textures\"
        ret.Name = ID
        ' Prefixes are tested in order, so an ID of Sand3 loads Textures\Sand\Sand3.jpg from the
        ' startup folder.
        If ID.StartsWith("Fill") Then
            path = path & "Fill\"
        ElseIf ID.StartsWith("Clay") Then
            path = path & "Clay\"
        ElseIf ID.StartsWith("Silt") Then
            path = path & "Silt\"
        ElseIf ID.StartsWith("Sand") Then
            path = path & "Sand\"
        ElseIf ID.StartsWith("Gravel") Then
            path = path & "Gravel\"
        ElseIf ID.StartsWith("Rock") Then
            path = path & "Rock\"
        ElseIf ID.StartsWith("Water") Then
            path = path & "Water\"
        ElseIf ID.StartsWith("Terrain") Then
            path = path & "Terrain\"
        ElseIf ID.StartsWith("Concrete") Then
            path = path & "Concrete\"
        ElseIf ID.StartsWith("") Then
            path = path & ""
        End If
        ret.LoadTextureFrom(path & ID & ".jpg")
        Return ret
    End Function

End Class
