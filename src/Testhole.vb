' Models an inclined borehole whose collar is at (X, Y, Z) and whose direction comes from Azimuth
' and Plunge. It keeps soil layers and field test readings in arrays that grow by one slot on each
' add. NewVector turns a distance along the hole into a 3D point. AddLayer uses it to set each
' layer's Top and Bottom, and DeleteLayer closes the gap by shifting later layers up.
Imports VTPackage

Public Class Testhole
    Public Title As String
    Public Depth As Single
    Public GWL As Single
    Public ReadOnly Property GWL_Point As Geometry.Vector
        Get
            Return NewVector(GWL)
        End Get
    End Property

    Public X, Y, Z As Single
    Public Azimuth As Single
    Public Plunge As Single
    Public ReadOnly Property TopPoint As Geometry.Vector
        Get
            Dim P As New Geometry.Vector(X, Y, Z)
            Return P
        End Get
    End Property
    Public ReadOnly Property BotPoint As Geometry.Vector
        Get
            ' Takes the last array element, which need not be the deepest layer, because AddLayer
            ' keeps call order rather than sorting.
            Return Layers(Layers.Length - 1).Bottom
        End Get
    End Property
    ''' <summary>
    ''' Starts with one default element, so the first AddLayer fills slot 0 instead of appending.
    ''' </summary>
    Public Layers(0) As Layer
    Public UserData As New Collection
    Public FieldTests(0) As FieldTest
    Private layerCount As Integer
    ''' <summary>
    ''' Does NOT gurantee that layers are added from top to bottom
    ''' </summary>
    ''' <param name="Soil"></param>
    ''' <param name="Z1"></param>
    ''' <param name="Z2"></param>
    ''' <remarks></remarks>
    Public Sub AddLayer(Soil As String, Z1 As Single, Z2 As Single)
        Try
            layerCount += 1
            ' With layerCount at 1 after the first call, ReDim keeps a single slot, so the count
            ' and the array length stay equal from then on.
            ReDim Preserve Layers(layerCount - 1)
            With Layers(UBound(Layers))
                .Z1 = Z1
                .Z2 = Z2
                .SoilClass = Soil
                .Top = NewVector(TopPoint.Z - .Z1)
                .Bottom = NewVector(TopPoint.Z - .Z2)
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, 39682)
        End Try
    End Sub
    Public Sub DeleteLayer(i As Integer)
        Try


            Dim Z1 As Single
            Dim Top As Object
            ' Saves the first layer's Z1 and Top so the layer shifted into slot 0 still starts at
            ' the original top of the hole.
            If i = 0 Then
                Z1 = Layers(0).Z1
                Top = Layers(0).Top
            End If
            For i2 = i To Layers.Length - 2
                Layers(i2) = Layers(i2 + 1)
            Next
            ' For i of 1 or more, the layer now at i is re-pinned to the bottom of the layer above
            ' it.
            If i >= 1 Then
                Layers(i).Z1 = Layers(i - 1).Z2
                Layers(i).Top = Layers(i - 1).Bottom
            Else
                Layers(0).Z1 = Z1
                Layers(0).Top = Top
            End If
            ReDim Preserve Layers(UBound(Layers) - 1)
            If layerCount > 0 Then layerCount -= 1

        Catch ex As Exception
        End Try
    End Sub
    Public Structure FieldTest
        Public Z, TestValue As Single
    End Structure
    Public Structure Layer
        Public Z1, Z2 As Single
        Public SoilClass As String
        Public IsMatched, UsedSADE As Boolean
        Public Middle_Bottom_Point, Middle_Top_Point As Geometry.Vector

        Public Top As Geometry.Vector
        Public Bottom As Geometry.Vector
    End Structure
    Private Function NewVector(ByVal d As Single) As Geometry.Vector
        Try


            ' With Plunge at 0 the offset is (0, 0, -d), straight down; with Plunge 90 and Azimuth
            ' 0 it is horizontal along +Y.
            Return TopPoint + _
                New Geometry.Vector(d * Math.Sin(Plunge * Math.PI / 180) * Math.Sin(Azimuth * Math.PI / 180), _
                                    d * Math.Sin(Plunge * Math.PI / 180) * Math.Cos(Azimuth * Math.PI / 180), _
                                    -d * Math.Cos(Plunge * Math.PI / 180))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, 39702)

        End Try
    End Function
    Private fieldTestCount As Integer
    Public Sub AddFieldTest(ByVal Z As Single, ByVal sngValue As Single)
        Try
            fieldTestCount += 1
            ' Same pattern as AddLayer: the first reading fills the initial slot 0.
            ReDim Preserve FieldTests(fieldTestCount - 1)
            FieldTests(UBound(FieldTests)).Z = Z
            FieldTests(UBound(FieldTests)).TestValue = sngValue
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, 39752)

        End Try
    End Sub
End Class
