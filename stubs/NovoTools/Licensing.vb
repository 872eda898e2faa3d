' Stand-in for the maker's licence activation library (Licensing): no licence, activation fails, no trial days left.
Namespace Licensing

    Public Class LicenseActivation

        ' Properties of the installed licence: none.
        Public Shared Function GetLicenseProperties() As SortedList
            Return New SortedList
        End Function

        ' An identifier of this machine: a hash of its name.
        Public Shared Function GetHardwareId(ByVal Option1 As Boolean, ByVal Option2 As Boolean, ByVal Option3 As Boolean, ByVal Option4 As Boolean) As String
            Using md5 = Security.Cryptography.MD5.Create()
                Dim h = md5.ComputeHash(Text.Encoding.UTF8.GetBytes(Environment.MachineName.ToUpperInvariant()))
                Return BitConverter.ToString(h, 0, 8).Replace("-", "")
            End Using
        End Function

        Public Shared Function ActivateSuccessful() As Boolean
            Return False
        End Function

        Public Shared Function GetTrialDaysLeft() As Integer
            Return 0
        End Function

        Public Shared Function GetTrialMaxDays() As Integer
            Return 0
        End Function

    End Class

End Namespace
