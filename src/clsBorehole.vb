''' <summary>
''' Layers and field tests sit in fixed arrays of 2001 slots, and MakeBlock treats the first empty
''' slot as the end of each list.
''' </summary>
Public Class clsBorehole
    Public Title As String = ""
    Public Depth As Single
    Public GWL As Single
    Public X, Y, Z As Single
    Public FieldTests(2000) As clsFieldTest
    Public Layers(2000) As clsLayers
    Public Azimuth As Single
    Public Plunge As Single
    Public UserData As New Collection
    Public Visible As Boolean = True

    Public Function AddLayer(ByVal thickness As Single, ByVal texture As String, ByVal index As Integer) As Boolean
        'func adds a new layer to the borehole

        If index = 0 Then
            'case of adding a new blank clay layer at top of array
            For i = 1 To UBound(Layers)
                If Layers(i) Is Nothing Then Exit For
                Layers(i).Texture = ""
                Layers(i).Thickness = 0
            Next i
        End If

        ' An index outside 0 to 2000 raises inside the Try, so the call returns False instead of
        ' throwing. Any layer already at that index is replaced.
        Try
            Layers(index) = New clsLayers
            With Layers(index)
                .Thickness = thickness
                .Texture = texture
            End With
            AddLayer = True
        Catch ex As Exception
            AddLayer = False
        End Try

    End Function

    Public Function AddFieldTest(ByVal testDepth As Single, ByVal testValue As Single, ByVal index As Integer) As Boolean

        If index = 0 Then
            'case of adding a new blank FieldTest at top of array
            For i = 1 To UBound(FieldTests)
                If FieldTests(i) Is Nothing Then Exit For
                FieldTests(i).Depth = 0
                FieldTests(i).Value = 0
            Next i
        End If

        Try
            FieldTests(index) = New clsFieldTest
            With FieldTests(index)
                .Depth = testDepth
                .Value = testValue
            End With
            AddFieldTest = True
        Catch ex As Exception
            AddFieldTest = False
        End Try

    End Function
    Private Function makeCollectionstring(ByVal c As Collection) As String
        Dim str As String = "", o As Object
        For Each o In c
            str = str & "|" & o.ToString
        Next
        ' Drops the leading "|", so items "a","b" give "a|b". An empty collection gives "".
        If str.Length > 1 Then str = str.Substring(1)
        Return str
    End Function
    Public Function MakeBlock() As String
        Dim strBlock As String = Nothing

        Try
            strBlock = StringTable.StringTable.GetString(18166) & vbCrLf

            strBlock = strBlock & Me.Title & vbCrLf
            strBlock = strBlock & Me.Depth & vbCrLf
            ' GWL, Z, test depths and layer thicknesses are divided by Previous_Vert_Scale, while
            ' Depth, X and Y are written as stored, and so is the -1 of a hole with no water level.
            strBlock = strBlock & IIf(Me.GWL = -1, -1, Me.GWL / Previous_Vert_Scale) & vbCrLf
            strBlock = strBlock & Me.X & "|" & Me.Y & "|" & Me.Z / Previous_Vert_Scale & "|" & Me.Azimuth & "|" & Me.Plunge & vbCrLf
            'user data
            If Me.UserData.Count > 0 Then strBlock = strBlock & makeCollectionstring(Me.UserData) & vbCrLf

            'field tests 
            strBlock = strBlock & StringTable.StringTable.GetString(18190) & vbCrLf
            For i = 0 To UBound(Me.FieldTests)
                If FieldTests(i) Is Nothing Then Exit For
                ' A test with zero depth and zero value ends the list. Hidden tests are skipped
                ' without ending it.
                If FieldTests(i).Depth = 0 And FieldTests(i).Value = 0 Then Exit For
                If FieldTests(i).Visible = False Then Continue For
                strBlock = strBlock & FieldTests(i).Depth / Previous_Vert_Scale & "|" & FieldTests(i).Value & vbCrLf
            Next i

            'layers
            strBlock = strBlock & StringTable.StringTable.GetString(18258) & vbCrLf
            For i = 0 To UBound(Me.Layers)
                If Layers(i) Is Nothing Then Exit For
                If Layers(i).Texture.Trim = "" Then Exit For
                If Layers(i).Visible = False Then Continue For
                strBlock = strBlock & Layers(i).Thickness / Previous_Vert_Scale & "|" & Layers(i).Texture & vbCrLf
            Next i
            ' Trim strips the trailing line breaks, so the block ends with one CRLF.
            strBlock = strBlock.Trim & vbCrLf
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "cBorehole.MakeBlock")
        End Try

        'return the block by concatination
        Return strBlock
    End Function

End Class
