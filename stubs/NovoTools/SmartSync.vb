' Stand-in for the maker's gINT import library (JaldetiaTech_SmartSync, also called NovoTech_/Gallara_/GallaRa_SmartSync).
' A gINT project is an Access database, which is not read here; instead the file is read as a plain text export, one record a line:
'   PROJECT|title
'   HOLE|title|depth|groundwater level|x|y|z     (an empty field is missing)
'   LAYER|from depth|to depth|symbol             (belongs to the last HOLE)
'   SPT|depth|N60                                (belongs to the last HOLE)
Namespace JaldetiaTech_SmartSync

    Public Class SmartSync

        Public Enum enDepthUnits
            meter
        End Enum

        Public Enum enDatabaseType
            gINT
        End Enum

        Public Class stGWT
            Public Exists As Boolean
            Public Level As Single
        End Class

        Public Class stCoords
            Public X, Y, Z As String
        End Class

        Public Class stData_SPT
            Public Depth As Single
            Public N60 As Single
        End Class

        Public Class stData_SoilLayer
            Public FromDepth As Single
            Public ToDepth As Single
            Public Symbol As String
        End Class

        Public Class stData_Borehole
            Public Title As String
            Public TotalDepth As Single
            Public GWT As New stGWT
            Public Coords As New stCoords
            Public SPT As New List(Of stData_SPT)
            Public SoilLayers As New List(Of stData_SoilLayer)
        End Class

        Public Class stData
            Public ProjectTitle As String
            Public Boreholes As New List(Of stData_Borehole)
        End Class

        Public blnConfirmed As Boolean
        Public Data As New stData

        ' Reads the file (as the plain text form above); blnConfirmed is True when at least one hole was read.
        Public Sub Import_SmartSync(ByVal Units As enDepthUnits, ByVal FileName As String, ByVal Option1 As Boolean, ByVal DatabaseType As enDatabaseType)
            Data = New stData
            blnConfirmed = False
            Dim bh As stData_Borehole = Nothing
            Try
                For Each line As String In IO.File.ReadAllLines(FileName)
                    Dim f() As String = line.Split("|"c)
                    For i As Integer = 0 To f.Length - 1
                        f(i) = f(i).Trim
                    Next
                    Select Case f(0).ToUpperInvariant
                        Case "PROJECT"
                            If f.Length > 1 Then Data.ProjectTitle = f(1)
                        Case "HOLE"
                            ReDim Preserve f(6)
                            bh = New stData_Borehole With {.Title = f(1), .TotalDepth = CSng(Val(f(2)))}
                            bh.GWT.Exists = Not String.IsNullOrEmpty(f(3))
                            If bh.GWT.Exists Then bh.GWT.Level = CSng(Val(f(3)))
                            bh.Coords.X = If(String.IsNullOrEmpty(f(4)), Nothing, f(4))
                            bh.Coords.Y = If(String.IsNullOrEmpty(f(5)), Nothing, f(5))
                            bh.Coords.Z = If(String.IsNullOrEmpty(f(6)), Nothing, f(6))
                            Data.Boreholes.Add(bh)
                        Case "LAYER"
                            ReDim Preserve f(3)
                            If bh IsNot Nothing Then bh.SoilLayers.Add(New stData_SoilLayer With {.FromDepth = CSng(Val(f(1))), .ToDepth = CSng(Val(f(2))), .Symbol = If(f(3), "")})
                        Case "SPT"
                            ReDim Preserve f(2)
                            If bh IsNot Nothing Then bh.SPT.Add(New stData_SPT With {.Depth = CSng(Val(f(1))), .N60 = CSng(Val(f(2)))})
                    End Select
                Next
            Catch ex As Exception
            End Try
            blnConfirmed = Data.Boreholes.Count > 0
        End Sub

    End Class

End Namespace
