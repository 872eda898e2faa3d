' Stand-in for the maker's tools library (NovoTools, also called JaldetiaTools): project information, web links, splash/about, and licence/subscription checks that always refuse.
Namespace NovoTools

    Public Class Project

        Public JobTitle As String = ""
        Public Client As String = ""
        Public JobCode As String = ""
        Public Address As String = ""
        Public Remarks As String = ""

        ' Settings name of the calling program (its SoftwareName, handed to ShowSplash); SQLAccess reads its settings under it.
        Friend Shared SoftwareName As String = "IntelliGEO"

        Public ReadOnly Property Security As New SecurityInfo
        Public ReadOnly Property LatestVersion As String = ""
        Public ReadOnly Property NewerVersionAvailable As Boolean = False
        Public ReadOnly Property Subscription_DatesLeft As Integer = 0
        Public ReadOnly Property ForceLicenseDeactivation As Boolean = False

        Public Sub New(ByVal Flag As Boolean)
        End Sub

        ' Opens the address with the system's opener (xdg-open); an empty address opens nothing.
        Public Shared Sub Navigate2(ByVal Url As String)
            If String.IsNullOrEmpty(Url) Then Return
            Try
                Process.Start(New ProcessStartInfo("xdg-open", """" & Url & """") With {.UseShellExecute = False})
            Catch ex As Exception
            End Try
        End Sub

        ' Plain modal dialog that edits the project information; Cancel keeps the old values.
        Public Sub EditProjectInfo(ByVal Option1 As Boolean, ByVal Option2 As Boolean, ByVal Option3 As Boolean, ByVal Option4 As Boolean, ByVal Option5 As Boolean)
            Using f As New Form
                f.Text = "Project Information"
                f.FormBorderStyle = FormBorderStyle.FixedDialog
                f.StartPosition = FormStartPosition.CenterParent
                f.MinimizeBox = False : f.MaximizeBox = False : f.ShowInTaskbar = False
                f.ClientSize = New Size(420, 290)
                Dim y As Integer = 12
                Dim AddBox = Function(caption As String, value As String, height As Integer) As TextBox
                                 f.Controls.Add(New Label With {.Text = caption, .Location = New Point(12, y + 3), .AutoSize = True})
                                 Dim t As New TextBox With {.Text = value, .Location = New Point(100, y), .Width = 308, .Height = height, .Multiline = height > 25}
                                 If t.Multiline Then t.ScrollBars = ScrollBars.Vertical
                                 f.Controls.Add(t)
                                 y += height + 8
                                 Return t
                             End Function
                Dim txtJobTitle = AddBox("Job title:", JobTitle, 20)
                Dim txtClient = AddBox("Client:", Client, 20)
                Dim txtJobCode = AddBox("Job code:", JobCode, 20)
                Dim txtAddress = AddBox("Address:", Address, 20)
                Dim txtRemarks = AddBox("Remarks:", Remarks.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf), 100)
                Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(252, y)}
                Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(333, y)}
                f.Controls.Add(btnOK) : f.Controls.Add(btnCancel)
                f.AcceptButton = btnOK : f.CancelButton = btnCancel
                If f.ShowDialog() = DialogResult.OK Then
                    JobTitle = txtJobTitle.Text
                    Client = txtClient.Text
                    JobCode = txtJobCode.Text
                    Address = txtAddress.Text
                    Remarks = txtRemarks.Text
                End If
            End Using
        End Sub

        ' A brief, non-blocking splash: a small window with the given texts that closes itself.
        Public Sub ShowSplash(ByVal Name As String, ByVal Description As String, ByVal Version As String, ByVal Status As String)
            SoftwareName = Name
            Dim f As New Form With {.FormBorderStyle = FormBorderStyle.FixedToolWindow, .StartPosition = FormStartPosition.CenterScreen, .ShowInTaskbar = False, .Size = New Size(360, 130), .Text = Name}
            f.Controls.Add(New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Text = Name & vbNewLine & Description & vbNewLine & Version & vbNewLine & Status})
            Dim t As New Timer With {.Interval = 2000}
            AddHandler t.Tick, Sub()
                                   f.Dispose()
                                   t.Dispose()
                               End Sub
            f.Show()
            t.Start()
        End Sub

        Public Sub ShowAbout(ByVal Name As String, ByVal Version As String, ByVal Copyright As String)
            MsgBox(Name & vbNewLine & "Version " & Version & vbNewLine & Copyright, MsgBoxStyle.Information, "About " & Name)
        End Sub

        Public Sub CheckForUpdates(ByVal Name As String, ByVal Version As String)
            MsgBox("No update information is available for " & Name & " " & Version & ".", MsgBoxStyle.Information, Name)
        End Sub

        ' No subscription: nothing to check.
        Public Sub CheckSubscription(ByVal HardwareId As String, ByVal Keys As IList, ByVal Values As ICollection, ByVal Name As String, ByVal Version As String)
        End Sub

        ' The licence manager refuses: no licence is installed.
        Public Sub ShowLicenseManager(ByVal ODBCFile As String, ByVal ConnectionString As String, ByVal Keys As IList, ByVal Values As ICollection, ByVal Message As String, ByVal Name As String, ByVal Version As String)
            MsgBox(Message & vbNewLine & vbNewLine & "No licence is installed.", MsgBoxStyle.Exclamation, Name)
        End Sub

        Public Sub ShowDeactivationConfirmation(ByVal ConnectionString As String, ByVal Name As String)
            MsgBox("No licence is installed, so there is none to deactivate.", MsgBoxStyle.Information)
        End Sub

    End Class

    ' Dongle/startup key check: no key passes.
    Public Class SecurityInfo
        Public Property LicenseRequiresDongle As Boolean

        Public Function _StartupKey(ByVal Name As String, ByVal Key As String, ByVal Code As Integer) As Boolean
            Return False
        End Function
    End Class

    Public Class SQLAccess
        ' OleDb connection string of the project database, built from the server and database names that the import form stores.
        Public Shared Function GetSMTP_PrjDBPath() As String
            Return "Provider=SQLOLEDB;Data Source=" & GetSetting(Project.SoftwareName, "Data", "Server", "(local)") &
                   ";Initial Catalog=" & GetSetting(Project.SoftwareName, "Data", "DBname", "VisLog") & ";Integrated Security=SSPI"
        End Function
    End Class

    ' Licence storage of the tools library: no licence.
    Public Class clsToolsLicensing
        Public Shared ReadOnly LicStorage As New SortedList
        Public Shared ReadOnly LicenseName As String = ""
        Public Shared ReadOnly ODBCFileName As String = ""
        Public Shared ReadOnly LicenseDaysLeft As Integer = 0

        Public Shared Function strLicenseConnectionString(ByVal Option1 As Boolean, ByVal Option2 As Boolean, ByVal Option3 As Boolean, ByVal Option4 As Boolean) As String
            Return ""
        End Function

        Public Shared Function bolIsNovotechLicense() As Boolean
            Return False
        End Function

        Public Shared Function bolIsNovotechPremiumLicense() As Boolean
            Return False
        End Function
    End Class

End Namespace
