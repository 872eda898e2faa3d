' Stand-in for the maker's dashboard integration library (IntegrationSupportDotNet): no dashboard, activation fails.
Namespace IntegrationSupportDotNet

    Public Class IntegrationSupportClass

        ' 1 = activation failed.
        Public Function InitCetrusEx(ByVal HostId As String, ByVal AppVersion As String, ByVal SerialNumber As String, ByVal AppKey As String, ByVal Option1 As Integer, ByVal DashboardWinHandle As Long, ByVal ThreadId As Long, ByVal Option2 As Integer, ByVal Option3 As Integer) As Integer
            Return 1
        End Function

        Public Function GetProcessIdFromThread(ByVal ThreadId As Long) As Integer
            Return 0
        End Function

        Public Function getDashboardWindowHandle() As Integer
            Return 0
        End Function

        Public Function getDashboardVerificationMessage() As Integer
            Return 0
        End Function

        ' With no dashboard there is nothing to encrypt with: the output arrays are left as they are.
        Public Sub AesEncryptString(ByVal Message As String, ByVal PassPhrase As String, ByVal Output() As Byte)
        End Sub

        Public Sub AesDecryptString(ByVal Message As String, ByVal PassPhrase As String, ByVal Output() As Byte)
        End Sub

        Public Sub AesBase64EncryptString(ByVal Message As String, ByVal PassPhrase As String, ByVal Output() As Byte)
        End Sub

        Public Sub AesBase64DecryptString(ByVal Message As String, ByVal PassPhrase As String, ByVal Output() As Byte)
        End Sub

        Public Sub GetRequestIdentifierValue(ByVal IdCode() As Byte, ByVal IdValue() As Byte, ByVal UserName() As Byte, ByVal QueryEngine() As Byte, ByVal Length As Integer)
        End Sub

    End Class

End Namespace
