Imports C1.Win.C1FlexGrid
Imports System.IO

Public Class frmPDFsettings
    Public cam_Point, cam_LookAt, cam_Up As New VTPackage.Geometry.Vector
    ''' <summary>
    ''' Fields are separated by "|", and WriteRegisterfile reads fields 0 and 1 by position as
    ''' height and width, so reordering the fields changes what goes into the registry.
    ''' </summary>
    Public LegendSize As String = "400|300|400|300"
    Private Sub frmPDFsettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            txtFooter.Text = "Document created on " + Today.Date.ToLongDateString + "."
            ' Tag holds the legend path that WriteRegisterfile stores as ProjectLegendTitle. If
            ' this file is missing, FromFile throws and Tag is cleared, as the legend's delete does.
            picLEGEND.Tag = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData + "\CadLegend.jpg"
            picLEGEND.Image = Image.FromFile(picLEGEND.Tag.Replace("\", IO.Path.DirectorySeparatorChar))
            picLEGEND.SizeMode = PictureBoxSizeMode.StretchImage
        Catch Ex As Exception
            picLEGEND.Tag = ""
            MsgBox(Ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
    End Sub
    Private Sub btnAdvanced_Click(sender As System.Object, e As System.EventArgs) Handles btnAdvanced.Click
        Try
            WriteRegisterfile()
            ShowMsgOnLBL("Run the VTSimLabComposer Application", 0)
            System.Diagnostics.Process.Start(SimLabComposer_Path, "")
            ShowMsgOnLBL("", 0)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub WriteRegisterfile()
        ' Any failing registry write is skipped and the rest still runs (the legend size is unset
        ' until the legend has been drawn); the script is written under On Error GoTo 0 below.
        On Error Resume Next
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "ProjectHeaderTitle", txtHeader.Text)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "ProjectFooterTitle", txtFooter.Text)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "ProjectLegendTitle", picLEGEND.Tag)

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "ProjectLegendHeight", LegendSize.Split("|")(0))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "ProjectLegendWidth", LegendSize.Split("|")(1))

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "ProjectType", "FEM")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "ProjectFramework", "FEM")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "ImageWidth", 768)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "ImageHeight", 1024)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "ProjectIsActiveInternetConnection", "YES")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "ProjectMode", "FEM")

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "TimeStepTimeOut", 60)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "WritePDFTimeOut", 60)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VTSimLabComposer", "WriteSimLabStateTimeOut", 60)

        ' False overwrites an earlier script. The Temp folder must already exist, or this throws to
        ' the caller, which then starts no composer.
        On Error GoTo 0
        Dim scriptFile As New StreamWriter(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData + "\Temp\SimLabStates.cs", False)
        With scriptFile
            .WriteLine("StateScript_Header1")
            .WriteLine("StateScript_Separator")
            .WriteLine("StateScript_Header2")
            .WriteLine("StateScript_Separator")
            .WriteLine("StateScript_Header3")
            .WriteLine("StateScript_Separator")
            .WriteLine("")
            .WriteLine("StateScript_Line01")
            .WriteLine("StateScript_Line02")
            .WriteLine("StateScript_Line03")
            .WriteLine("StateScript_Line04")
            .WriteLine("StateScript_Line05")
            .WriteLine("StateScript_Line06")
            .WriteLine("StateScript_Line07")
            .WriteLine("StateScript_Line08")
            .WriteLine("StateScript_Line09")
            .WriteLine("StateScript_Line10")
            .WriteLine("StateScript_Line11")
            .WriteLine("StateScript_Line12")
            .WriteLine("StateScript_Line13")
            ' Each camera vector goes out as X, Y, Z lines after its marker line, in the order
            ' position, look-at, up. Keep this order together with the markers.
            .WriteLine(cam_Point.X)
            .WriteLine(cam_Point.Y)
            .WriteLine(cam_Point.Z)
            .WriteLine("StateScript_Line14")
            .WriteLine(cam_LookAt.X)
            .WriteLine(cam_LookAt.Y)
            .WriteLine(cam_LookAt.Z)
            .WriteLine("StateScript_Line15")
            .WriteLine(cam_Up.X)
            .WriteLine(cam_Up.Y)
            .WriteLine(cam_Up.Z)
            .WriteLine("StateScript_Line16")
            .WriteLine("StateScript_Line17")
            .Close()
        End With
    End Sub
    ''' <summary>
    ''' The value is the progress step, from 0 to the bar's Maximum of 4. A value of 0 shows the
    ''' label without the bar, and an empty message hides both.
    ''' </summary>
    Private Sub ShowMsgOnLBL(msg As String, value As Short)
        On Error Resume Next
        If msg = "" Then
            lblExport.Visible = False
            prgExport.Visible = False
        Else
            lblExport.Visible = True
            prgExport.Visible = True
            prgExport.Value = value
            prgExport.Visible = (prgExport.Value <> 0)
            lblExport.Text = msg
            ' Repaints the label before the caller starts the next process.
            Application.DoEvents()
        End If
    End Sub
    Private Sub btnBuild_Click(sender As System.Object, e As System.EventArgs) Handles btnBuild.Click
        ShowMsgOnLBL("Create SimLab composer actions files", 1)
        ' The settings must be in the registry and the script file before either composer run
        ' starts.
        Try
            WriteRegisterfile()
        Catch ex As Exception
            ShowMsgOnLBL("", 0)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        Dim stateRunArgs As String

        Dim statesProject As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData + "\temp\SimLabStates.spf"
        Dim MyProjectStates As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData + "\Register.sre"
        Dim SimLabStates As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData + "\Temp\SimLabStates.cs"

        ' The paths are quoted so folders with spaces pass as single arguments.
        stateRunArgs = "-run """ + statesProject + """ -actions """ + MyProjectStates + """"

        Dim pdfRunArgs As String = "-run """ + MyProjectStates + """ -actions """ + SimLabStates + """"


        ShowMsgOnLBL("Creation of state file of the Simlab application", 2)
        ' The second run reads the state file that the first one writes, so it waits for the first to
        ' end; the form closes as soon as the second has started.
        System.Diagnostics.Process.Start(SimLabComposer_Path, stateRunArgs).WaitForExit()
        ShowMsgOnLBL("Creation of the PDF file", 3)
        System.Diagnostics.Process.Start(SimLabComposer_Path, pdfRunArgs)
        ShowMsgOnLBL("", 0)


        Me.Close()
    End Sub
    Private Sub btnLoadLegend_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadLegend.Click
        Try
            Dim file As OpenFileDialog = New OpenFileDialog
            With file
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                .Filter = "JPeg files (*.jpg)|*.jpg|Bitmap files (*.bmp)|*.bmp|PNG files (*.png)|*.png"
                ' FilterIndex is 1-based, so the dialog opens on Bitmap files.
                .FilterIndex = 2
                .FileName = ""
                If (.ShowDialog = Windows.Forms.DialogResult.Cancel) Then Exit Sub

                ' The image is loaded before Tag is set, so a file that fails to load leaves the
                ' old path in place; the old image is then released with its file.
                Dim oldImage As Image = picLEGEND.Image
                picLEGEND.Image = Image.FromFile(.FileName)
                picLEGEND.Tag = .FileName
                If oldImage IsNot Nothing Then oldImage.Dispose()
            End With
        Catch Ex As Exception
            MsgBox(Ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
    End Sub
    Private Sub btnDelLegend_Click(sender As System.Object, e As System.EventArgs) Handles btnDelLegend.Click
        On Error Resume Next
        picLEGEND.Image.Dispose()
        picLEGEND.Image = Nothing
        ' The cleared Tag is what the next WriteRegisterfile stores as ProjectLegendTitle.
        picLEGEND.Tag = ""
    End Sub

End Class
