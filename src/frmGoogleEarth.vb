''' <summary>
''' Dialog that gathers options for exporting points to Google Earth (transparency, camera altitude
''' and tilt, zone number and letter) and hands the result back through public fields. Load fills
''' the zone lists and restores saved values. The Run and Close buttons set _blnGoAhead to True or
''' False, then close the form. FormClosing turns the slider into the two-digit hex _Trans string
''' and saves the settings.
''' </summary>
Public Class frmGoogleEarth

   Public _ZoneNumber As String
   Public _ZoneLetter As String
   Public _blnGoAhead As Boolean
   Public _blnElevationsWebservice As Boolean
   Public _blnOpenFolder As Boolean
   Public _Trans As String


   Private Sub frmGoogleEarth_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      ' This runs on every close, Cancel included, so _Trans always follows the slider. Two hex
      ' digits: 200 gives "C8" and 15 gives "0F".
      _Trans = Hex(trTransparency.Value).PadLeft(2, "0"c)

      ' Load reads these keys from the section named by Me.Text, so this section name and the form
      ' caption must stay the same for values to come back.
      SaveSetting(AppName:="VisLog", Section:="Export Points to Google Earth", Key:="SaveGETrans", Setting:=trTransparency.Value)
      SaveSetting(AppName:="VisLog", Section:="Export Points to Google Earth", Key:="SaveGECamAlt", Setting:=txtCam_Alt.Text)
      SaveSetting(AppName:="VisLog", Section:="Export Points to Google Earth", Key:="SaveGECamTilt", Setting:=txtCam_Tilt.Text)
      SaveSetting(AppName:="VisLog", Section:="Export Points to Google Earth", Key:="SaveGEZoneLetter", Setting:=cmbZoneLetter.Text)
      SaveSetting(AppName:="VisLog", Section:="Export Points to Google Earth", Key:="SaveGEZoneNumber", Setting:=cmbZoneNumber.Text)

   End Sub

   Private Sub frmGoogleEarth_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
      Dim i As Integer

      GroupBox1.Visible = Not _blnElevationsWebservice

      cmbZoneNumber.Items.Clear()
      For i = 1 To 60
         cmbZoneNumber.Items.Add(i)
      Next
      cmbZoneNumber.SelectedIndex = 0

      cmbZoneLetter.Items.Clear()
      For i = Asc("A") To Asc("Z")
         cmbZoneLetter.Items.Add(Chr(i))
      Next
      cmbZoneLetter.SelectedIndex = 0

      ' A saved value outside the slider's range, or one of the wrong type, raises an error here.
      ' That error skips only that one assignment, so the control keeps its earlier value and the
      ' later lines still run.
      On Error Resume Next
      trTransparency.Value = GetSetting(AppName:="VisLog", Section:=Me.Text, Key:="SaveGETrans", [Default]:=200)

      txtCam_Alt.Text = GetSetting(AppName:="VisLog", Section:=Me.Text, Key:="SaveGECamAlt", [Default]:=100)
      txtCam_Tilt.Text = GetSetting(AppName:="VisLog", Section:=Me.Text, Key:="SaveGECamTilt", [Default]:=40)
      cmbZoneLetter.Text = GetSetting(AppName:="VisLog", Section:=Me.Text, Key:="SaveGEZoneLetter", [Default]:="L")
      cmbZoneNumber.Text = GetSetting(AppName:="VisLog", Section:=Me.Text, Key:="SaveGEZoneNumber", [Default]:=10)

   End Sub

   Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
      ' FormClosing still runs after this, so cancelling also saves the settings and sets _Trans.
      _blnGoAhead = False
      Me.Close()
   End Sub


   Private Sub btnRunGE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRunGE.Click

      On Error Resume Next

      ' This only warns and the run goes ahead. For example, 60/255 is about 0.235 and triggers
      ' the warning, while 64/255 is about 0.251 and does not.
      If trTransparency.Value / 255 < 0.25 Then
         MsgBox("You have set the transparency to a value that may be difficult to see" & vbNewLine & _
                "Try putting this closer to 100%", MsgBoxStyle.Exclamation)

      End If

      _blnGoAhead = True

      ' If Shell fails, On Error Resume Next ignores it and the form still closes with _blnGoAhead
      ' True.
      If _blnElevationsWebservice = False And chkOpenFolder.Checked = True Then
         'Open the Folder to replace the points file if it already exists

         Shell("Explorer.exe " & My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\VisLogCache", AppWinStyle.NormalFocus)
      End If

      Me.Close()
   End Sub

   Private Sub HelpLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles HelpLink.LinkClicked
      On Error Resume Next
      Process.Start("xdg-open", "http://spatialreference.org/ref/epsg/32636/")

   End Sub
End Class
