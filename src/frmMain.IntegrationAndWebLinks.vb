Imports System.Web

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The integration object is created in InitializeIntegration, and both verification methods
    ''' call through it, so they depend on that method having run first.
    ''' </summary>
    Private _integrationSupport As IntegrationSupportDotNet.IntegrationSupportClass

    'Verify Cetrus Dashboard is a Cetrus Application
    Public Function CetrusDashboardVerification(ByVal VerificationMessage As String, ByVal AppPassPhase As String, ByVal MainWindowHandle As Long, ByVal ThreadId As Long) As Boolean
        ' ProcessId is filled either from the integration object or by GetWindowThreadProcessId,
        ' depending on which of the window handle and the thread id is nonzero.
        Dim ProcessId, RtnVal As Single
        Dim pspcAtom, RtnAtom As Long
        Dim OrigMsgBytes(254) As Byte
        Dim OrigMsgLen, RtnMsgLen As Integer
        Dim TestMsg As String
        Dim RtnMsgBytes(254) As Byte
        Dim dtemp As Long

        Try
            ' With both the handle and the thread id zero there is nothing to identify the caller,
            ' so the result is False at once. When both are nonzero, the thread id is used and the
            ' handle is ignored.
            If (MainWindowHandle = 0 And ThreadId = 0) Then
                CetrusDashboardVerification = False
                Exit Function
            ElseIf (MainWindowHandle = 0 And ThreadId <> 0) Then
                'Verify by using ThreadID
                ProcessId = _integrationSupport.GetProcessIdFromThread(ThreadId)
            ElseIf (MainWindowHandle <> 0 And ThreadId = 0) Then
                'Verify by using MainWindowHandle
                RtnVal = GetWindowThreadProcessId(MainWindowHandle, ProcessId)
            Else
                'Verify by using ThreadID
                ProcessId = _integrationSupport.GetProcessIdFromThread(ThreadId)
            End If

            'Encrypt message 
            TestMsg = VerificationMessage

            ' The encrypted text lands in OrigMsgBytes, a 255-byte buffer that is later reused to
            ' receive the text read back from the returned atom.
            Call _integrationSupport.AesEncryptString(TestMsg, AppPassPhase, OrigMsgBytes)
            OrigMsgLen = Len(VerificationMessage)

            ' The expected encrypted length is (message length + 1) * 2 + 1, so for the
            ' 9-character "VerifyApp" the check expects 21.
            RtnMsgLen = Len(ByteArrayToString(OrigMsgBytes))
            If ((OrigMsgLen + 1) * 2) + 1 <> RtnMsgLen Then CetrusDashboardVerification = False

            'Send Message as Atom
            pspcAtom = GlobalAddAtom(ByteArrayToString(OrigMsgBytes))
            ' The encrypted text travels as a global atom, passed to the dashboard window together
            ' with the process id. The call waits at most 2000 milliseconds, and the reply atom
            ' comes back in RtnAtom. Only a return of -1 counts as no reply.
            If SendMessageTimeout(_integrationSupport.getDashboardWindowHandle, _integrationSupport.getDashboardVerificationMessage, pspcAtom, ProcessId, 1, 2000, RtnAtom) <> -1 Then
                'Capture Message (from returned Atom value)
                dtemp = GlobalGetAtomName(RtnAtom, ByteArrayToString(OrigMsgBytes), 254)
                ' Both atoms are deleted once the reply text has been read, so neither stays in
                ' the global atom table.
                GlobalDeleteAtom(RtnAtom)
                GlobalDeleteAtom(pspcAtom)

                ' The reply is decrypted with the same pass phrase, and verification passes only
                ' when the decrypted text equals the original message exactly.
                Call _integrationSupport.AesDecryptString(ByteArrayToString(OrigMsgBytes), AppPassPhase, RtnMsgBytes)
                'Verify Return Message
                If ByteArrayToString(RtnMsgBytes) = VerificationMessage Then
                    CetrusDashboardVerification = True
                Else
                    CetrusDashboardVerification = False
                End If
            Else
                CetrusDashboardVerification = False
            End If

        Catch ex As Exception
            ' After an exception the function returns its default value, which for a Boolean is
            ' False.
            MessageBox.Show(ex.TargetSite.ToString & vbNewLine & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds a request from identifiers supplied by the integration object, encrypts it, and sends
    ''' it as an HTTP GET. It then decrypts the reply and pulls out the text that follows the
    ''' registration tag.
    ''' </summary>
    Friend Sub RunRemoteVerification()

        Dim bytEncStrQueryEngine(255) As Byte
        Dim bytEncUserName(255) As Byte
        Dim strMsg As String
        Dim strMsgBoxMsg As String

        Dim strEncKey As String
        Dim bytIDCode(255) As Byte
        Dim bytIDValue(255) As Byte
        Dim bytCodedUrl(255) As Byte
        Dim strCodedUrl As String
        Dim strUrlBegin As String
        Dim strFullUrl As String
        Dim strUserName As String
        Dim Request As System.Net.HttpWebRequest
        Dim strResp As String
        Dim Response As System.Net.HttpWebResponse
        Dim rStream As IO.StreamReader
        Dim bytEncResp(256) As Byte

        'Build querystring
        strEncKey = "1A8MLOPM_K4_"
        ' Fills four buffers of up to 255 bytes: the query key name, the id value, the user name
        ' and the base address that the query is appended to.
        _integrationSupport.GetRequestIdentifierValue(bytIDCode, bytIDValue, bytEncUserName, bytEncStrQueryEngine, 255)
        'build querystring message
        strMsg = "ic=0&id=" & ByteArrayToString(bytIDValue)
        'Encode Message
        _integrationSupport.AesBase64EncryptString(strMsg, strEncKey, bytCodedUrl)
        strCodedUrl = ByteArrayToString(bytCodedUrl)
        ' The encrypted text is Base64, which can contain characters with a meaning in URLs, so it
        ' is URL-encoded before being placed in the query string.
        strCodedUrl = HttpUtility.UrlEncode(strCodedUrl)

        strUrlBegin = "?" & ByteArrayToString(bytIDCode) & "="
        ' The final address has the form base + "?" + key + "=" + encoded message.
        strFullUrl = ByteArrayToString(bytEncStrQueryEngine) & strUrlBegin & strCodedUrl.ToString

        Request = DirectCast(System.Net.HttpWebRequest.Create(strFullUrl), System.Net.HttpWebRequest)
        ' GetResponse blocks until the server answers. No Try surrounds it, so network or HTTP
        ' errors reach the caller of this method.
        Response = DirectCast(Request.GetResponse, System.Net.HttpWebResponse)

        rStream = New IO.StreamReader(Response.GetResponseStream)
        strResp = rStream.ReadToEnd

        Call _integrationSupport.AesBase64DecryptString(strResp, strEncKey, bytEncResp)

        strUserName = ""
        Dim TempStr As String
        Dim registrationstart As Integer
        Dim registrationend As Integer

        TempStr = ByteArrayToString(bytEncResp)

        ' InStr returns a 1-based position, or 0 when the tag is absent. In that case the start is
        ' not above 10, and strUserName stays empty.
        registrationstart = InStr(1, TempStr, "<registration>", vbTextCompare)
        registrationend = InStr(1, TempStr, "</registration>", vbTextCompare)

        If registrationstart > 10 Then
            registrationstart = registrationstart + 10
            strUserName = Mid(TempStr, registrationstart, registrationend - registrationstart)
        End If

        strMsgBoxMsg = "The License ID for this instance of " & ByteArrayToString(bytEncUserName) & " is " & strUserName
        ' Val compares only the leading numeric parts. Two strings with no leading number both
        ' give 0 and are treated as equal.
        If Val(ByteArrayToString(bytEncUserName)) = Val(strUserName) Then
            MsgBox(strMsgBoxMsg, vbInformation, "License Information")
        End If

    End Sub

    ''' <summary>
    ''' Creates the integration object and runs its initialization. A result of 0 leads to dashboard
    ''' verification, 1 and 2 get specific messages, and any other code gets a generic one. Every
    ''' failure clears _flagThree, and all of them except an exception also exit the application.
    ''' </summary>
    Private Function InitializeIntegration(ByVal DashboardWinHandle As Long, ByVal ThreadId As Long, ByVal InIDE As Boolean, ByVal HostId As String, ByVal AppVersion As String, ByVal SerialNumber As String, ByVal AppKey As String) As Boolean

        Dim InitError As Integer

        Try
            _integrationSupport = New IntegrationSupportDotNet.IntegrationSupportClass
            ' _flagThree is set before initialization and cleared on each failure path, so it
            ' remains True only when initialization and verification both succeed.
            _flagThree = True
            InitError = _integrationSupport.InitCetrusEx(HostId, AppVersion, SerialNumber, AppKey, 1, DashboardWinHandle, ThreadId, 1, 1)

            ' Verification is called with a zero window handle, so the process id always comes
            ' from the thread id here.
            If InitError = 0 Then
                'Verify Running from Dashboard
                If CetrusDashboardVerification("VerifyApp", "1A8MLOPM_K4_", 0, ThreadId) Then
                    Me.WindowState = FormWindowState.Normal
                Else
                    MsgBox("It appears that you are running outside of Methods Development Workbench. Methods Workbench is required for this version of Methods Workbench to run correctly." & vbLf & vbLf & _
                    "(VerifyApp failed)", MsgBoxStyle.Exclamation, "Application Initialization")
                    'Do not allow to open.
                    _flagThree = False
                    ' Application.Exit closes the forms and returns, so the code after it in this
                    ' method still runs.
                    System.Windows.Forms.Application.Exit()
                End If
            Else
                'Activation Failed 
                If InitError = 1 Then
                    MsgBox("Methods Workbench software is not currently activated. Please re-run the installation package for this software version to activate it." & vbLf & vbLf & _
                           "(Activation Error)", MsgBoxStyle.Exclamation, "Application Initialization")
                ElseIf InitError = 2 Then
                    MsgBox("It appears that you do not have the correct permissions to run Methods Development Workbench. Methods Development Workbench is required for this version of Methods Development Workbench to run correctly." & vbLf & vbLf & _
                           "(Verifying User Permissions Failed)", MsgBoxStyle.Exclamation, "Application Initialization")
                Else
                    MsgBox("Unable to Verify Methods Development Workbench installation." & vbLf & vbLf & _
                    "(Unknown Error)", MsgBoxStyle.Exclamation, "Application Initialization")
                End If

                'Do not allow to open or activate.  
                _flagThree = False
                System.Windows.Forms.Application.Exit()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Application Initialization Error")
            ' On an exception the flag is cleared but Application.Exit is not called, unlike the
            ' other failure paths.
            _flagThree = False
        End Try
    End Function


#Region " Menu Events "

    ''' <summary>
    ''' Each Help menu handler below passes a fixed address to NovoTools.Project.Navigate2, except
    ''' the Apple handler, which starts xdg-open.
    ''' </summary>
    Private Sub OpenProgramHome(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProgramHome.Click
        NovoTools.Project.Navigate2("")
    End Sub

    Private Sub OpenDocumentation(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDocumentation.Click
        NovoTools.Project.Navigate2("http://symmetricresearch.com/uploads/downloads/MNTEE/xxx")
    End Sub

    Private Sub OpenTutorialVideos(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TutorialVideosToolStripMenuItem.Click
        NovoTools.Project.Navigate2("http://BrareNia.com/Videos/VisLog.html")
    End Sub

    Private Sub OpenSupport(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupportContactToolStripMenuItem.Click
        NovoTools.Project.Navigate2("http://symmetricresearch.com/uploads/downloads/MNTEE/xxx")
    End Sub

    Private Sub ShowFeedback(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GiveUsFeedbackToolStripMenuItem.Click
        MsgBox("Hello, thanks for using " & mdlVisLog.SoftwareName & "!" & vbLf & vbLf & _
               "We are striving to delight our customers with the very best products we can- and your input is vital. Please provide your feedback through any of these methods:" & vbLf & vbLf & _
               "• Email us at Feedback@BrareNia.com" & vbLf & _
               "• Visit us online at BrareNia.com" & vbLf & _
               "• Call us toll free: 866.SEE.EASE (866.733.3277) or our office at                       408.834.0759", MsgBoxStyle.Information)
    End Sub

    Private Sub OpenWindowsRequirements(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles WindowsToolStripMenuItem.Click
        ' On Error Resume Next makes any error from the navigation call pass silently, with no
        ' message to the user.
        On Error Resume Next
        NovoTools.Project.Navigate2("http://www.symmetricresearch.com/software/deepview/system-requirements")
    End Sub


    Private Sub OpenWebRequirements(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles WebToolStripMenuItem.Click
        On Error Resume Next
        NovoTools.Project.Navigate2("http://www.symmetricresearch.com/software/deepview/minimum-web-requirements")
    End Sub


    Private Sub OpenAppleRequirements(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles AppleToolStripMenuItem.Click
        On Error Resume Next
        ' Starts xdg-open as a separate process with the address as its argument, and does not
        ' wait for it.
        Process.Start("xdg-open", "http://www.apple.com/systemrequirements")
    End Sub


#End Region

End Class
