' Sets up licensing when the form starts and handles the form's menu and toolbar actions: camera
' views and zoom, movie recording, OBJ, DXF and binary import, binary export, the texture toggle,
' section-tree button state and the new-version link. InitializeLicensing reads the activation
' properties and adjusts SoftwareName. It stores settings and then picks a branch from the edition
' name, which sets IsTrialVersion and blnForceExit before the splash is shown. Most handlers act
' on the shared Viewer and finish with ZoomExtents or Invalidate so the scene redraws. The record
' button's Tag and _movieFileName carry recording state from one click to the next.
Imports VTPackage
Imports VTPackage.Utilities
Imports VTPackage.Entities
Imports VTPackage.IO
Imports Licensing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Path chosen when recording starts; it is used in the completion message and then cleared
    ''' after stopping.
    ''' </summary>
    Private _movieFileName As String
    ''' <summary>
    ''' Read only in the trial branch; when it is False, blnForceExit becomes True and the process
    ''' ends.
    ''' </summary>
    Private _flagThree As Boolean

    ''' <summary>
    ''' SoftwareName is extended and trimmed first, because the saved settings, the subscription
    ''' check and the edition branch all use it as a key or test it. The outer Catch shows any
    ''' remaining error as a message instead of failing the form load.
    ''' </summary>
    Private Sub InitializeLicensing()

        Try

            ' Runs only when activation returned properties; otherwise LicenseHolder and
            ' SoftwareName keep their current values.
            If LicenseActivation.GetLicenseProperties().Count > 0 Then
                Try

                    ' If anything in this block throws, the empty Catch skips every later step
                    ' here, including the subscription check, and startup continues with the
                    ' edition branch.
                    LicenseHolder = LicenseActivation.GetLicenseProperties()("25").ToString


                    If LicenseActivation.GetLicenseProperties().Contains("37") Then
                        SoftwareName &= " " & LicenseActivation.GetLicenseProperties()("37").ToString & ")>"
                    End If

                    If LicenseActivation.GetLicenseProperties().Contains("11") Then
                        SoftwareName &= " " & LicenseActivation.GetLicenseProperties()("11").ToString & ")>"
                    End If

                    ' Non-survey names lose everything from the first "(" onward, with spaces
                    ' trimmed; for example "App (Pro X)>" becomes "App". A name with no "(" is
                    ' only trimmed.
                    If Not SoftwareName.ToLower.Contains("survey") Then
                        SoftwareName = SoftwareName.Split("("c)(0).Trim
                    End If

                    ' A holder name containing "support", in any case, is stored as an empty
                    ' string instead of the name.
                    SaveSetting(SoftwareName, "LicenseData", "LicenseHolder", IIf(LicenseHolder.ToLower.Contains("support"), "", LicenseHolder))

                    ' Sends the hardware id, every property key and value, the edition name and
                    ' the product version.
                    myProject.CheckSubscription(LicenseActivation.GetHardwareId(True, True, False, False), LicenseActivation.GetLicenseProperties().GetKeyList(), LicenseActivation.GetLicenseProperties().Values, SoftwareName, Application.ProductVersion.ToString)

                Catch ex As Exception
                End Try
            End If


            ' These export entries are made visible whatever the licensing outcome.
            mnu3DPDF.Visible = True
            btn3DPDF.Visible = True
            mnu3DPDFsettings.Visible = True

            mnuGoogleEarth.Visible = True
            btnGoogleEarth.Visible = True


            ' The branch is chosen from the name after trimming; "trial" is tested before
            ' "survey", so a name containing both takes the trial route.
            If SoftwareName.ToLower.Contains("trial") Then
                IsTrialVersion = InitializeIntegration(CLng(Me.Handle), AppDomain.GetCurrentThreadId(), False, "VisLog", "RunningArea", My.Application.Info.Version.ToString, "YOUR_VERIFICATION_KEY")
                blnForceExit = Not _flagThree
                ' End stops the process at once, so no later startup code or form events run.
                If blnForceExit Then
                    End
                End If
                lblKey.Image = AssetCatalog.ImageResources.unlock
            ElseIf SoftwareName.ToLower.Contains("survey") Then
                myProject.Security.LicenseRequiresDongle = True
                ' A failed key check sets blnForceExit and also marks the session as a trial.
                blnForceExit = Not myProject.Security._StartupKey(SoftwareName, "", 39744)
                IsTrialVersion = blnForceExit
            Else
                blnForceExit = False
                ' This branch never forces an exit; a failed activation only marks the session as
                ' a trial.
                IsTrialVersion = Not LicenseActivation.ActivateSuccessful()
            End If

            ' The splash shows the trial days left against the maximum for a trial, and the holder
            ' name otherwise.
            myProject.ShowSplash(SoftwareName, My.Application.Info.Description, My.Application.Info.Version.ToString(), IIf(IsTrialVersion, "<- Trial Version ( " & LicenseActivation.GetTrialDaysLeft() & " / " & LicenseActivation.GetTrialMaxDays(), LicenseHolder))

            Try

                ' The hardware id is saved under this setting; a failure shows a message but does
                ' not stop startup.
                SaveSetting(SoftwareName, "LastConfiguration", "LastDependencyPath", LicenseActivation.GetHardwareId(True, True, False, False))

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Error Saving Configuration")
            End Try

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, "Error Loading Form")
        End Try


    End Sub

    Private Sub OnLicenseManagerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLicenseManager.Click

        ShowLicenseManager()

    End Sub

    Private Sub LblLicenseHolder_Click(sender As Object, e As EventArgs) Handles lblLicenseHolder.Click

        ShowLicenseManager()

    End Sub


    ''' <summary>
    ''' Each view handler sets a fixed camera direction and then zooms to extents so the whole scene
    ''' fits the new view.
    ''' </summary>
    Private Sub OnBottomUpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBottomUp.Click, btnBottomUp.Click
        Viewer.ViewBottomUp : Viewer.ZoomExtents()
    End Sub

    Private Sub OnBackFrontClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackFront.Click, btnBackFront.Click
        Viewer.ViewBackFront : Viewer.ZoomExtents()
    End Sub

    Private Sub OnFrontBackClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFrontBack.Click, btnFrontBack.Click
        Viewer.ViewFrontBack : Viewer.ZoomExtents()
    End Sub

    Private Sub OnLeftRightClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLeftRight.Click, btnLeftRight.Click
        Viewer.ViewLeftRight : Viewer.ZoomExtents()
    End Sub

    Private Sub OnRightLeftClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRightLeft.Click, btnRightLeft.Click
        Viewer.ViewRightLeft : Viewer.ZoomExtents()
    End Sub


    ''' <summary>
    ''' mnuZoomIn.Click is also handled by ZoomInToolStripMenuItem_Click, so that menu item both
    ''' fits the extents and narrows the view angle.
    ''' </summary>
    Private Sub OnZoomToFitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomToFit.Click, mnuZoomIn.Click
        Viewer.ZoomExtents()
    End Sub

    ''' <summary>
    ''' mnuZoomOut.Click is also handled by ZoomOutToolStripMenuItem_Click, which widens the view
    ''' angle.
    ''' </summary>
    Private Sub OnZoomOutMenuFitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomOut.Click
        Viewer.ZoomExtents()
    End Sub

    ''' <summary>
    ''' One button toggles recording: an empty Tag means idle, and "1" means recording is in
    ''' progress.
    ''' </summary>
    Private Sub OnRecordMovieClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecord.Click, mnuExportMovie.Click
        On Error GoTo ErrorHandler

        Dim myB As ToolStripButton = btnRecord
        ' The dialog only appears on the starting click; the next click takes the Else branch and
        ' stops the recording.
        If myB.Tag = "" Then

            MsgBox("Please select a filename for your movie, we will add .avi to the end for you", MsgBoxStyle.Information, SoftwareName)

            Dim dlg As New SaveFileDialog
            dlg.Filter = "Video Format (*.avi)|*.avi"
            dlg.Title = "Save record of screen"

            If dlg.ShowDialog() = DialogResult.Cancel Then Exit Sub

            myB.Tag = "1"
            myB.ToolTipText = "Finish Recording"
            myB.Image = AssetCatalog.ImageResources.filePAUSEHS


            _movieFileName = dlg.FileName
            Viewer.StartRecording(dlg.FileName, 24)

        Else
            myB.Tag = ""
            myB.ToolTipText = "Start Recording"
            myB.Image = AssetCatalog.ImageResources.fileRECORDHS

            Viewer.StopRecording()

            MsgBox("Your movie has been completed and can be found in a folder to the right of your filename called timelapse." & _movieFileName, MsgBoxStyle.Information)

            _movieFileName = ""
        End If
        Exit Sub

ErrorHandler:

        ' Every error number is treated the same: its description is shown and Resume Next
        ' continues after the failing line, so the remaining steps still run.
        Select Case Err.Number
            Case Else
                MsgBox(Err.Description)
                Resume Next
        End Select

    End Sub

    Private Sub ImportOBJToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportOBJ.Click

        Try
            Dim dlg As New OpenFileDialog
            dlg.Filter = "Mesh Model Object (*.obj)|*.obj"
            dlg.Title = "Import existing Data"

            If dlg.ShowDialog() = DialogResult.Cancel Then Exit Sub

            Dim tmpTextures As New List(Of Texture)
            Dim objs As New List(Of Entity)
            objs = OBJReader.Read(dlg.FileName, tmpTextures)
            ' The scene is cleared only after the file has been read, so a read that throws leaves
            ' the previous scene in place.
            Viewer.Clear()

            ' Textures are added before the entities that may refer to them.
            For Each tmpText As Texture In tmpTextures
                Viewer.AddTexture(tmpText)
            Next

            For Each obj As Entity In objs
                Viewer.Add(obj)
            Next
            Viewer.ZoomExtents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try


    End Sub

    ''' <summary>
    ''' With Nothing, the whole scene is written through SaveAll; otherwise only the given entity
    ''' saves itself.
    ''' </summary>
    Private Sub ExportBinary(Optional ByVal myEntity As Entity = Nothing)

        Dim w As System.IO.BinaryWriter = Nothing
        Try
            Dim dlg As New SaveFileDialog
            dlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
            dlg.Filter = "Binary File (*.bin)|*.bin"
            dlg.FilterIndex = 1
            dlg.RestoreDirectory = True

            If dlg.ShowDialog() = DialogResult.Cancel Then Exit Sub
            ' Repaints the form where the dialog was closed before the wait cursor is shown.
            Refresh()
            Cursor = Cursors.WaitCursor

            Dim iFle As System.IO.FileStream = System.IO.File.Create(dlg.FileName)        ' Create the writer for data.
            w = New System.IO.BinaryWriter(iFle)


            If myEntity Is Nothing Then
                Viewer.SaveAll(w)
            Else
                myEntity.Save(w)
            End If

            w.Close() : iFle.Close()

            MsgBox("Export Complete of " & dlg.FileName, MsgBoxStyle.Information)

        Catch ex As Exception
            ' Closing the writer also closes the file it writes.
            If w IsNot Nothing Then w.Close()
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try


        ' Reached both on success and after a caught error, so the cursor is always reset; a
        ' cancelled dialog exits before the cursor was changed.
        Cursor = Cursors.Default
    End Sub

    Private Sub BinaryFormatToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BinaryFormatToolStripMenuItem.Click
        ExportBinary(Nothing)
    End Sub

    Private Sub ImportDXFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportDXF.Click

        Try
            Dim myfile As New OpenFileDialog
            myfile.InitialDirectory = "C:\VisLog"
            myfile.Filter = "DXF Autocad Format (*.dxf)|*.dxf"
            myfile.FilterIndex = 1
            myfile.RestoreDirectory = True

            If myfile.ShowDialog() = DialogResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor


            ' DXF entities are added to the existing scene, whereas the OBJ import clears the
            ' scene first.
            Dim myEnts As List(Of Entity) = DXFImporter.Read(myfile.FileName)

            For Each myEnt As Entity In myEnts
                Viewer.Add(myEnt)
            Next
            Cursor = Cursors.Default
            Viewer.ZoomExtents()
            Viewer.Invalidate()
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub ZoomInToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomIn.Click, btnZoomIn.Click
        On Error Resume Next
        ' Narrows the field of view by 10%, for example 45 becomes 40.5; On Error Resume Next
        ' skips any failure and still invalidates.
        Viewer.FieldViewAngle *= 0.9
        Viewer.Invalidate()
    End Sub

    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomOut.Click, btnZoomOut.Click
        On Error Resume Next
        ' Widens the field of view by 10%, for example 45 becomes 49.5.
        Viewer.FieldViewAngle *= 1.1
        Viewer.Invalidate()
    End Sub

    Private Sub OnToggleTexturesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTexture.Click, mnuToggle.Click

        Try
            ' The flipped value is saved under the "VisLog" settings so it persists, and then the
            ' scene is rebuilt so it applies.
            mySceneProps.UseDominantColors = Not mySceneProps.UseDominantColors
            SaveSetting("VisLog", "Settings", "UseDominantColors", mySceneProps.UseDominantColors)
            ReimportWithDefaults()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
        End Try

    End Sub


    ''' <summary>
    ''' Root nodes (level 0) allow no actions, nodes at level 1 and deeper can be deleted, and only
    ''' nodes at level 2 and deeper can move up or down.
    ''' </summary>
    Private Sub TvSections_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs)
        btnDelSections.Enabled = e.Node.Level >= 1
        btnUp.Enabled = e.Node.Level >= 2
        btnDown.Enabled = e.Node.Level >= 2
        mnuSectionDelete.Enabled = e.Node.Level >= 1
        mnuSectionUp.Enabled = e.Node.Level >= 2
        mnuSectionDown.Enabled = e.Node.Level >= 2
    End Sub

    Private Sub OnShowSelectedBorehole(sender As Object, e As EventArgs)

        ShowSelectedBorehole()

    End Sub

    Private Sub mnuImportBinary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportBinary.Click

        Dim r As System.IO.BinaryReader = Nothing
        Try
            Dim myfile As New OpenFileDialog
            myfile.InitialDirectory = "C:\VisLog"
            myfile.Filter = "Binary File (*.bin)|*.bin"
            myfile.FilterIndex = 1
            myfile.RestoreDirectory = True

            If myfile.ShowDialog() = DialogResult.Cancel Then Exit Sub

            Dim iStream As System.IO.FileStream = System.IO.File.OpenRead(myfile.FileName)
            r = New System.IO.BinaryReader(iStream)
            ' The reader is passed to the viewer, which restores its content from the file; on
            ' success the reader and stream are closed before the view is refit.
            Viewer.RestoreAll(r)

            r.Close() : iStream.Close()
            Viewer.ZoomExtents()
            Viewer.Invalidate()
        Catch ex As Exception
            ' Closing the reader also closes the file it reads.
            If r IsNot Nothing Then r.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub


    Private Sub OnRedrawClick(ByVal d As Object, ByVal e As EventArgs) Handles mnuRedraw.Click
        ReimportWithDefaults()
    End Sub


    Private Sub LblNewVersion_LinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkNewVersion.Click
        ' Survey editions always open one page; other editions choose a page by whether
        ' Subscription_DatesLeft is zero or below, and show a note before opening it.
        If SoftwareName.ToLower.Contains("survey") Then
            NovoTools.Project.Navigate2("www.survey-edition.example")
        Else
            If myProject.Subscription_DatesLeft <= 0 Then
                MsgBox("You can however start a new subscription, if required, or you now have free use of the older version.", MsgBoxStyle.Information)
                NovoTools.Project.Navigate2("www.subscriptions.example")
            Else
                NovoTools.Project.Navigate2("www.product-home.example")
            End If
        End If
    End Sub

End Class
