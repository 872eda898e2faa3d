' Handles the main form's commands for dialogs, printing, lighting, help, updates and licensing.
' Dialogs that can change the data are shown modally, and the model is then rebuilt by calling
' ImportVislogFile on strSourceFile again, either directly or through ReimportWithDefaults, with
' _reloadingModel set around the call. Print preview builds a fresh PrintDocument each time and
' attaches OnPrintPageDrawRotatedImages, which turns the Viewer and prints six captures on one
' page. PopulateParameterList rebuilds cmbParam and raises _ignoreControlEvents so that its own
' selection change does not trigger OnParameterSelectionChanged's redraw. Several handlers use On
' Error Resume Next, so any failure inside them is passed over without a message.
Imports System.ComponentModel
Imports VTPackage
Imports System.Runtime.InteropServices
Imports NovoTools.clsToolsLicensing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub OpenBoreholesDialog()
        Try
            ' The form is modal, so blnIsSaved is read only after the user has closed it.
            Dim frmBh As frmBoreholes = New frmBoreholes
            frmBh.ShowDialog()

            ' reimport file after editing
            If frmBh.blnIsSaved Then
                ' The model is rebuilt only when the borehole editor reports a save, so a
                ' cancelled edit does not cost a reload.
                ReimportWithDefaults()
            End If
            frmBh.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub


    Private Sub OnExitClicked(sender As System.Object, e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub OnPrintPreviewClicked(sender As Object, e As EventArgs) Handles btnPrint.Click, mnuPrint.Click
        ' Mono previews a document only once, so each preview gets a new one with the same settings.
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument With {.DefaultPageSettings = Me.PrintDocument.DefaultPageSettings}
        ' The handler must be attached to the new instance, because the one added earlier belongs
        ' to the document that was just replaced.
        AddHandler Me.PrintDocument.PrintPage, AddressOf Me.OnPrintPageDrawRotatedImages
        Dim myPage As New PageSetupDialog()

        myPage.AllowOrientation = False
        myPage.AllowMargins = True

        ' Binding the document makes the page-setup dialog write margin changes straight into its
        ' DefaultPageSettings, which the page handler later reads as MarginBounds.
        myPage.Document = Me.PrintDocument

        myPage.ShowDialog()

        Me.PrintDocument.DocumentName = "Echo Version " & My.Application.Info.Version.ToString

        Dim dlg As New PrintPreviewDialog()
        With dlg
            ' Sizes the preview to the primary screen's working area, so it fills the screen
            ' without covering the taskbar.
            .ClientSize = New Size(Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height)
            .Name = "Preview"
        End With

        dlg.Document = PrintDocument
        Try
            dlg.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Mono leaves the preview's hidden status window open, and the program ends only after all
        ' forms close.
        For Each frm In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().DeclaringType Is GetType(PrintControllerWithStatusDialog)).ToList() : frm.Close() : Next
    End Sub

    'print BH window
    Private Sub OnPrintPageDrawRotatedImages(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' Six slots, indices 0 to 5, one for each rotated view.
        Dim bmp(5) As Bitmap
        Dim iHeight As Integer
        Dim bmp_aspect As Single
        Dim draw_scale As Single
        Dim X As Integer
        Dim y As Single
        Dim i As Integer
        Dim bolFitToPage As Boolean

        bolFitToPage = True
        ' This first capture is used only for measurement; it is disposed at once, and slot 0 is
        ' filled again inside the loop.
        bmp(0) = Viewer.CopyScreen
        bmp_aspect = bmp(0).Width / bmp(0).Height

        draw_scale = e.MarginBounds.Width / bmp(0).Width
        y = e.MarginBounds.Height / bmp(0).Height
        bmp(0).Dispose()
        '   Draw each of the 6 views
        For i = 0 To UBound(bmp)
            'change angles
            Viewer.RotateAroundAxisY(60.0!)

            ' Refresh must come before CopyScreen so the capture shows the new angle. Six
            ' 60-degree turns make 360, so the view ends where it started.
            Viewer.Refresh()
            bmp(i) = Viewer.CopyScreen

            If bolFitToPage Then
                Dim w As Integer
                Dim yTop As Integer

                ' Lays the views out in a 2-column by 3-row grid. With a margin of 700 by 1000, w
                ' = 315 and iHeight = 300; for i = 3, X = Left + 350 and yTop = Top + 300.
                w = e.MarginBounds.Width * 0.45
                iHeight = e.MarginBounds.Height * 0.9 / 3
                ' Even indices go in the left column and odd indices in the right one.
                X = IIf(i Mod 2 = 0, e.MarginBounds.Left, e.MarginBounds.Left + e.MarginBounds.Width * 0.5)
                ' Integer division maps i = 0..5 to rows 0, 0, 1, 1, 2, 2.
                yTop = e.MarginBounds.Top + (i \ 2) * iHeight
                e.Graphics.DrawImage(bmp(i), X, yTop, w, iHeight)
            End If
            ' Each capture is disposed once it is drawn, so only one bitmap is held at a time.
            bmp(i).Dispose()
        Next i
    End Sub

    Private Sub OnBoreholesClicked(sender As System.Object, e As System.EventArgs) Handles btnEditTestholes.Click, TestholesToolStripMenuItem.Click
        OpenBoreholesDialog()
    End Sub

    Private Sub OnImportGintClicked(sender As System.Object, e As EventArgs) Handles btngINT.Click
        Dim dlg As OpenFileDialog = Me.dlgOpen
        ' Clears the shared dialog's last choice so no earlier file is preselected.
        dlg.FileName = ""
        dlg.Filter = "GINT Files | *.gpj"
        dlg.FilterIndex = 1

        ' Cancelling returns before anything is cleared, which leaves the tree and the model as
        ' they were.
        If dlg.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Return

        ' Clears the child nodes under the first root node so the import does not append to stale
        ' sections.
        tvSections.Nodes(0).Nodes.Clear()

        'import gint 
        ImportFromGINT(dlg.FileName)

        'import file
        ImportVislogFile(strSourceFile, False)

        ' Shows strSourceFile as it stands after the GINT import and the reload.
        lblFilePath.Text = strSourceFile

        strModelFilename = "" ' close any 3d model if open


        dlg = Nothing
    End Sub


    Private Sub OnAddObjectsClicked(sender As System.Object, e As EventArgs) Handles mnuObjects.Click
        Try
            ' Uses the project's default instance of the form, so it is shown modally and the code
            ' waits until it closes.
            My.Forms.frmAddObjects.ShowDialog()
            Application.DoEvents()
            ' The scene is redrawn only on Yes; on No, the new objects stay saved but the view is
            ' not updated.
            If MsgBox("Would you like to refresh the model with the new objects?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Application.DoEvents()
                DrawScene(False)
                Viewer.Invalidate()
                DrawScene(False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
        End Try
    End Sub

    Private Sub OnViewTopDownClicked(sender As Object, e As EventArgs) Handles btnTopDown.Click
        Viewer.ViewTopDown()
        ' Zooming after the view change fits the whole model into the top-down view.
        Viewer.ZoomExtents()
    End Sub

    'reload soil params
    Private Sub PopulateParameterList()

        ' Keeps the current choice across the rebuild. When nothing is selected (-1), index 2 is
        ' used, which is the third fixed entry.
        Dim i As Short = IIf(cmbParam.SelectedIndex < 0, 2, cmbParam.SelectedIndex)
        With cmbParam.Items
            Try
                .Clear()
                .Add("Lithology")
                .Add("Water Content (%)")
                .Add("Undrained Shear (kPa)")
                .Add("Uniaxial Compression (kPa)")
                .Add("Colour (Index)")
                .Add("Density")
                .Add("Pore Pressure (kPa)")

                ' User parameters are appended only when a first testhole exists, and their count
                ' comes from that testhole's UserData.
                If Not (myTestholes(0) Is Nothing) Then

                    Dim obj As Object
                    Dim bytCount As Byte
                    For Each obj In myTestholes(0).UserData
                        ' The counter starts at 0 and is incremented before use, so labels are
                        ' numbered from 1. Past 255, the Byte addition overflows, and the Catch
                        ' reports it, leaving the entries added so far.
                        bytCount += 1
                        If UserDataHeaders.Count > 0 Then
                            ' Each header is looked up with the same 1-based count that is used in
                            ' the label.
                            .Add("Param " & bytCount & " - " & UserDataHeaders.Item(bytCount))
                        Else
                            .Add("Param " & bytCount)
                        End If
                    Next
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
            End Try
        End With

        _ignoreControlEvents = True
        ' Clamps the saved index to the new list. A saved 9 with only 7 items selects 6. The flag
        ' stops this change from redrawing the scene.
        cmbParam.SelectedIndex = Math.Min(i, cmbParam.Items.Count - 1)
        _ignoreControlEvents = False
    End Sub


    Private Sub OnParameterSelectionChanged(sender As Object, e As EventArgs) Handles cmbParam.SelectedIndexChanged
        If _ignoreControlEvents Then Return
        DrawScene(False)
    End Sub

    'enable/disable lighting 
    Private Sub SetLightsEnabled(bolEnable As Boolean)
        On Error Resume Next
        ' Toggles lights 1, 2 and 8. Because of Resume Next, a light index that fails is skipped,
        ' and UpdateModel still runs.
        Viewer.Lights.LightEnabled(1) = bolEnable
        Viewer.Lights.LightEnabled(2) = bolEnable
        Viewer.Lights.LightEnabled(8) = bolEnable
        Viewer.UpdateModel()
    End Sub

    'toggle lighting 
    Private Sub OnLightsClicked(sender As Object, e As EventArgs) Handles btnLights.Click, TurnLightToolStripMenuItem.Click
        ' Checked is read late-bound, so every control wired to this handler needs a Checked
        ' property.
        SetLightsEnabled(sender.Checked)
    End Sub

    Private Sub OnProjectWebsiteClicked(sender As System.Object, e As EventArgs) Handles mnuTrial.Click
        NovoTools.Project.Navigate2("Files/BoreholeMapKML.aspx")
    End Sub

    Private Sub OnSnapshotKeyDown(sender As Object, e As KeyEventArgs)
        ' Clears the viewer when Print Screen is pressed.
        If e.KeyCode = Keys.Snapshot Then Viewer.Clear()
    End Sub

    Private Sub OnSnapshotKeyUp(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Snapshot Then
        End If
    End Sub


    'updates 
    Private Sub OnCheckForUpdatesClicked(sender As Object, e As EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        'if not subscribed or subscription expired 

        On Error Resume Next
        ' Blocks the update check once no subscription days remain, including zero or a negative
        ' count.
        If myProject.Subscription_DatesLeft <= 0 Then
            MsgBox("Your current free evaluaiton period has expired and you cannot use this software until you purchase a license. Contact support@vendor.example for pricing info.", MsgBoxStyle.Information)
            NovoTools.Project.Navigate2("http://www.vendor.example/prod_purchase.aspx")
            Return
        End If

        ' Passes the product name and the running version so the update check can compare them.
        myProject.CheckForUpdates(SoftwareName, My.Application.Info.Version.ToString)

    End Sub


    Private Sub OnBriefTipsClicked(sender As Object, e As EventArgs) Handles BriefTipsToolStripMenuItem.Click
        'trial help
        My.Forms.frmTrialHelp.ShowDialog()
    End Sub

    'Help files
    Private Sub OnHelpClicked(sender As Object, e As EventArgs) Handles mnuHelpContents.Click
        On Error Resume Next
        Extra.Show_NovoHelp(Me, "")
    End Sub

    Private Sub OnFormHelpButtonClicked(sender As Object, e As CancelEventArgs)
        Extra.Show_NovoHelp(Me, "")
    End Sub

    Private Sub OnOpenStartupFolderClicked(sender As Object, e As EventArgs) Handles mnuUserManual.Click
        On Error Resume Next
        ' Runs an external program through Shell, passing the startup folder as its argument;
        ' errors are ignored.
        Shell("Burp.exe" & " " & Windows.Forms.Application.StartupPath)
    End Sub

    Private Sub OnContextHelpClicked(sender As Object, e As EventArgs) Handles btnHelp.Click
        Extra.Show_NovoHelp(Me, "")
    End Sub


    Private Sub OpenGroupingDialog()

        'grouping
        On Error Resume Next
        Dim frmGroupForm As New frmGrouping
        frmGroupForm.ShowDialog()
        ' The flag is raised only during the reload. Under Resume Next, the next line still runs
        ' if the import fails, so the flag is always lowered.
        _reloadingModel = True
        ImportVislogFile(strSourceFile, False)
        _reloadingModel = False

    End Sub

    'about 
    Private Sub OnAboutClicked(sender As Object, e As EventArgs)
        On Error Resume Next
        myProject.ShowAbout(strSoftwareName, My.Application.Info.Version.ToString, My.Application.Info.Copyright)
    End Sub

    'run the editor 
    Private Sub OnEditProjectInfoClicked(sender As Object, e As EventArgs) Handles mnuJobInformation.Click
        myProject.EditProjectInfo(False, False, True, False, True)
    End Sub


    'refresh view
    Private Sub OnRefreshLinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRefresh.LinkClicked
        ReimportWithDefaults()
    End Sub

    ''' <summary>
    ''' Val reads the leading numeric part of the text and gives 0 for non-numeric text. So "abc",
    ''' "0" and "-2" are reset to 1, while "0.5" is kept.
    ''' </summary>
    Sub ReimportWithDefaults()
        'validate scale properties greater than 0
        If Val(txtFieldTestsScale.Text) <= 0 Then txtFieldTestsScale.Text = 1
        If Val(txtTestholeDia.Text) <= 0 Then txtTestholeDia.Text = 1
        If Val(txtVerScale.Text) <= 0 Then txtVerScale.Text = 1

        _reloadingModel = True
        ImportVislogFile(strSourceFile, False)
        _reloadingModel = False

        'zoom to extents
        Viewer.ZoomExtents()
    End Sub


    Private Sub OnSkinClicked(sender As System.Object, e As EventArgs) Handles mnuSkin.Click

    End Sub

    'Licensing 
    Private Sub ShowLicenseManager()
        ' to open the tools license manager
        On Error Resume Next

        ' Errors anywhere in this method are ignored under On Error Resume Next, so a failed
        ' license call ends silently.
        Dim objTools As New NovoTools.Project(False)
        Dim strConnectionString As String

        strConnectionString = strLicenseConnectionString(True, True, False, False)
        ' Starts from the trial message. A licensed install replaces it, and a premium license
        ' adds the days left.
        Dim strMessage As String = "trial of " & My.Application.Info.Title & " Upgrade to a full version to receive premium services"
        If bolIsNovotechLicense() Then
            strMessage = "Your license has expiredRenew your software licence to receive premium services, contact us any trial version features are disabled until renewed"
            If bolIsNovotechPremiumLicense() Then
                strMessage &= "  your PREMIUM " & LicenseDaysLeft & " DAYS TO GO. RENEW NOW GET A 10% DISCOUNT"

            End If
        End If

        objTools.ShowLicenseManager(ODBCFileName, strConnectionString, LicStorage.GetKeyList, LicStorage.Values, strMessage, SoftwareName, Application.ProductVersion.ToString)
        ' A deactivation confirmation is shown only when the license manager set
        ' ForceLicenseDeactivation during its session.
        If objTools.ForceLicenseDeactivation Then
            objTools.ShowDeactivationConfirmation(strConnectionString, LicenseName)
        End If
    End Sub

End Class
