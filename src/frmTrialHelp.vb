''' <summary>
''' Help dialog that opens the bundled guide, manual and help files from the Other folder under the
''' startup path, and keeps the registry setting VisLog/Help/ShowOnStart as the inverse of the
''' DoNotShowAgain checkbox.
''' </summary>
Public Class frmTrialHelp

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        ' The flag is stored as the text of a Boolean, such as "False" when the box is ticked, so
        ' that the Load handler can read it back with CBool.
        SaveSetting("VisLog", "Help", "ShowOnStart", CStr(Not DoNotShowAgain.Checked))
        Me.Close()
    End Sub

    Private Sub GuideLink_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles GuideLink.LinkClicked
        On Error Resume Next
        ' The quotes keep spaces in the startup path intact, and explorer opens the file in its
        ' associated viewer.
        Shell("explorer.exe """ + Application.StartupPath + "\Other\PrirucajBeta.pdf""", AppWinStyle.NormalFocus, False, -1)
    End Sub

    Private Sub ManualLink_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ManualLink.LinkClicked
        On Error Resume Next
        Shell("explorer.exe """ + Application.StartupPath + "\Other\VisLogBeta.pdf""", AppWinStyle.NormalFocus, False, -1)
    End Sub

    Private Sub HelpLink_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles HelpLink.LinkClicked
        On Error Resume Next
        Shell("explorer.exe """ + Application.StartupPath + "\Other\VisLogHelp.chm""", AppWinStyle.NormalFocus, False, -1)
    End Sub

    Private Sub frmTrialHelp_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' The default of True leaves the box unchecked on first run; a stored value that CBool
        ' cannot parse is skipped, leaving the designer state.
        DoNotShowAgain.Checked = Not CBool(GetSetting("VisLog", "Help", "ShowOnStart", CStr(True)))
    End Sub
End Class
