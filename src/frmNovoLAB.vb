' Lets the user point at a SQL Server database over OLE DB, pick one row of its SMTP_Config table
' and turn it into project settings written to an XML file under the user's application data
' folder. A successful test stores its connection string in strDBStringSMTP, which LoadSMTP then
' uses to fill the combo box. Server, database name and a reload flag are kept with SaveSetting
' and read back on Load.
Imports System.Data.OleDb
Public Class frmNovoLAB

    Public strSourceFile As String = ""
    ''' <summary>
    ''' Starts from the project path and is replaced by whichever connection string passes the test.
    ''' </summary>
    Dim strDBStringSMTP As String = NovoTools.SQLAccess.GetSMTP_PrjDBPath()
    Private Sub optServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optLocal.CheckedChanged, optNet.CheckedChanged
        If optLocal.Checked = True Then
            txtServer.Text = "(local)"
            txtServer.Enabled = False
        Else
            txtServer.Enabled = True
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The count only proves the table is readable with Windows authentication; its value
            ' is ignored.
            Dim ODadp As New OleDbDataAdapter("SELECT Count(*) FROM SMTP_Config", _
        "Provider=SQLOLEDB;Data Source=" & txtServer.Text & ";Initial Catalog=" & txtDBname.Text & ";Integrated Security=SSPI")
            Dim ODds As New DataSet()
            ODadp.Fill(ODds)
            ' Saving the tested string here makes LoadSMTP read from the server the user just
            ' checked.
            strDBStringSMTP = ODadp.SelectCommand.Connection.ConnectionString
            MsgBox("Connected.", MsgBoxStyle.Information)
            btnSMTPload.Enabled = True
            LoadSMTP()
        Catch ex As System.Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error: Cannot connect to database." & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            btnSMTPload.Enabled = False

        End Try
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub btnSMTPload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSMTPload.Click

        SaveSetting(SoftwareName, "Data", "DBname", txtDBname.Text)
        SaveSetting(SoftwareName, "Data", "Server", txtServer.Text)
        SaveSetting(SoftwareName, "Data", "TORead_SMTP", "true")
        BuildFromSMTP(CLng(cmbSMTP.SelectedValue))
        ' A selected ProjectCode of 12 gives "-12".
        strProjectCode = "-" & cmbSMTP.SelectedValue
        ' A Config text of "Main" gives ...\VisLog\Main.ProjectSettings_VisLog.xml.
        strSourceFile = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\VisLog\" & cmbSMTP.Text & ".ProjectSettings_VisLog.xml"

        WriteVisLogFile(strSourceFile, cmbSMTP.Text)
        Me.Close()
    End Sub

    Private Sub frmNovoLAB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs before the text boxes are filled, so it reads from the startup connection string.
        If GetSetting(SoftwareName, "Data", "TORead_SMTP", "false") <> "false" Then
            LoadSMTP()
        End If
        txtDBname.Text = GetSetting(SoftwareName, "Data", "DBname", "VisLog")
        txtServer.Text = GetSetting(SoftwareName, "Data", "Server", "(local)")
        ' This overrides the enabling done in LoadSMTP, so the load button waits for a successful
        ' test.
        btnSMTPload.Enabled = False
    End Sub

    Private Sub LoadSMTP()
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        btnSMTPload.Enabled = True
        Try
            ' Clears the old binding before the members change; DataSource is set last so they
            ' apply.
            cmbSMTP.DataSource = Nothing
            Dim ODadp As New OleDbDataAdapter("SELECT * FROM SMTP_Config ORDER BY Config", strDBStringSMTP)
            Dim ODds As New DataSet()
            ODadp.Fill(ODds)
            cmbSMTP.DisplayMember = "Config"
            cmbSMTP.ValueMember = "ProjectCode"
            cmbSMTP.DataSource = ODds.Tables(0)
        Catch ex As System.Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error while trying to load SMTP configurations." & vbNewLine & ex.Message)
            ' Clearing the flag stops the next Load from retrying a source that failed.
            SaveSetting(SoftwareName, "Data", "TORead_SMTP", "false")
            btnSMTPload.Enabled = False
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub lnkAbout_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAbout.LinkClicked
        On Error Resume Next
        Call NovoTools.Project.Navigate2("http://www.software-vendor.example")
        Exit Sub
    End Sub

End Class
