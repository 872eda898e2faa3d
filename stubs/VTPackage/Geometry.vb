' Stand-in for the VTPackage 3D viewer library (not the real library): Vector and Vector2F with real arithmetic.
Namespace VTPackage.Geometry

    Public Class Vector
        Public X, Y, Z As Single

        Public Sub New()
        End Sub

        Public Sub New(x As Single, y As Single, z As Single)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub

        Public Function Clone() As Vector
            Return New Vector(X, Y, Z)
        End Function

        Public Shared Operator +(a As Vector, b As Vector) As Vector
            Return New Vector(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator

        Public Shared Operator -(a As Vector, b As Vector) As Vector
            Return New Vector(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator

        Public Shared Operator *(a As Vector, s As Single) As Vector
            Return New Vector(a.X * s, a.Y * s, a.Z * s)
        End Operator

        Public Shared Operator *(s As Single, a As Vector) As Vector
            Return a * s
        End Operator

        Public Shared Operator /(a As Vector, s As Single) As Vector
            Return New Vector(a.X / s, a.Y / s, a.Z / s)
        End Operator

        Public Shared Operator =(a As Vector, b As Vector) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is b
            Return a.X = b.X AndAlso a.Y = b.Y AndAlso a.Z = b.Z
        End Operator

        Public Shared Operator <>(a As Vector, b As Vector) As Boolean
            Return Not a = b
        End Operator

        Friend Function Dot(b As Vector) As Single
            Return X * b.X + Y * b.Y + Z * b.Z
        End Function

        Friend Function Cross(b As Vector) As Vector
            Return New Vector(Y * b.Z - Z * b.Y, Z * b.X - X * b.Z, X * b.Y - Y * b.X)
        End Function

        Friend Function Unit() As Vector
            Dim l = CSng(Math.Sqrt(Dot(Me)))
            Return If(l = 0, Clone(), Me / l)
        End Function

        ' Newell's normal of a polygon.
        Friend Shared Function NormalOf(p As IList(Of Vector)) As Vector
            Dim n As New Vector
            For i = 0 To p.Count - 1
                Dim a = p(i), b = p((i + 1) Mod p.Count)
                n.X += (a.Y - b.Y) * (a.Z + b.Z) : n.Y += (a.Z - b.Z) * (a.X + b.X) : n.Z += (a.X - b.X) * (a.Y + b.Y)
            Next
            Return n.Unit()
        End Function
    End Class

    Public Structure Vector2F
        Public X, Y As Single
    End Structure

End Namespace
