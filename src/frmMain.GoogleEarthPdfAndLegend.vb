' Handles the main form's Google Earth and 3D PDF exports, the perspective/orthogonal view switch
' and the drawing of the soil group legend. The Google Earth export shows a settings dialog,
' writes a KML file of testhole points, group colour styles, textured polygons and legend
' overlays, then opens it. Every coordinate goes through FormatCoordinates, which relies on the
' UTM zone that the dialog stored in shared fields. DrawLegend paints the legend, saves it as
' legend.png in the user's application data folder and records its size in picLegend.Tag. The KML
' export copies that file, and the PDF export reads the tag, so the legend should be drawn before
' either export runs.
Imports VisLog.Extra
Imports System.Web
Imports System.Management
Imports VTPackage.Entities
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pixel height of the legend content, set by DrawLegend as 25 per used group plus 30; it also
    ''' sets the height of the captured legend bitmap.
    ''' </summary>
    Private legendHeight As Single

    'Capturing image
    <DllImport("gdi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function BitBlt(ByVal p0 As IntPtr, ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer, ByVal p4 As Integer, ByVal p5 As IntPtr, ByVal p6 As Integer, ByVal p7 As Integer, ByVal p8 As Integer) As Boolean

    End Function

    ''' <summary>
    ''' Returns a device context for the whole window, including title bar and borders, which
    ''' DrawLegend uses as the BitBlt source.
    ''' </summary>
    Declare Function GetWindowDC Lib "user32" (ByVal hwnd As IntPtr) As IntPtr
    'End of capturing image

    'In case of GE-View, convert UTM to LongLat
    Private Sub ExportToGoogleEarth()
        ' Declared outside the Try so the Catch can close the file if writing fails partway.
        Dim sw As IO.StreamWriter = Nothing
        Try

            ' The flag is set before ReimportWithDefaults so that the reimport runs with it, and
            ' DoEvents lets the form repaint before the modal dialog opens.
            mySceneProps.UseDominantColors = True

            ReimportWithDefaults()
            Application.DoEvents()

            If Not IO.Directory.Exists(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & My.Application.Info.Title & "\") Then
                IO.Directory.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & My.Application.Info.Title & "\")
            End If

            ' Drops the last three characters of the model filename and appends "kml", so a name
            ' ending in ".dxf" ends in ".kml", and the result goes through getPureFilename.
            Dim myFilename As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & My.Application.Info.Title & "\" & getPureFilename(strModelFilename.Substring(0, strModelFilename.Length - 3)) & "kml"
            Dim myForm As frmGoogleEarth

            myForm = New frmGoogleEarth()
            With myForm
                .ShowDialog()
                ' When the dialog is cancelled, the method returns before any file is created, and
                ' sw stays Nothing.
                If Not ._blnGoAhead Then Exit Sub

                GE_ZoneLetter = .cmbZoneLetter.Text
                ' Val returns 0 for text that does not start with a number, so an empty zone
                ' number, tilt or altitude field becomes 0.
                GE_ZoneNumber = Val(.cmbZoneNumber.Text)
                GE_Tilt = Val(.txtCam_Tilt.Text)
                GeoAltitude = Val(.txtCam_Alt.Text)
            End With

            ' Passing False overwrites any earlier export of the same model.
            sw = New IO.StreamWriter(myFilename, False)
            ' The header text is copied as is, and the footer written at the end closes Document
            ' and kml, so the header must open both.
            sw.Write(IO.File.ReadAllText(Application.StartupPath & "\resources\File_Start.txt"))
            sw.WriteLine()

            Dim _BBCx, _BBCy As Single
            Dim i As Short
            ' After the loop, i equals myTestholes.Length, so the divisions below give the mean X
            ' and Y. For example, three holes at X 100, 200 and 300 give a centre X of 200.
            For i = 0 To myTestholes.Length - 1
                sw.WriteLine("<Placemark><name>" & myTestholes(i).Title & "</name>")
                sw.WriteLine("<Point><coordinates>" & FormatCoordinates(myTestholes(i).X, myTestholes(i).Y, myTestholes(i).Z) & "</coordinates></Point></Placemark>")
                _BBCx += myTestholes(i).X
                _BBCy += myTestholes(i).Y
            Next
            _BBCx /= i
            _BBCy /= i

            Dim GE_point As String = FormatCoordinates(_BBCx, _BBCy, 0)
            ' FormatCoordinates returns "longitude,latitude,altitude", so parts 0 and 1 of the
            ' split become the camera's longitude and latitude.
            Dim theView As String = "<LookAt><longitude>" & GE_point.Split(",")(0) & "</longitude><latitude>" & GE_point.Split(",")(1) & "</latitude><altitude>0</altitude><roll>0</roll><tilt>" & GE_Tilt & "</tilt><range>" & GeoAltitude & "</range><heading>0</heading></LookAt>"

            sw.WriteLine(theView)

            ' Writes one style per group texture, using the colour string itself as the style id,
            ' so that each polygon can refer to its style as "#" plus the same string.
            For i = 0 To AllGroupTextures.Count - 1
                Dim myTextureColor As String = ColorTranslator.ToHtml(ColorMath.getDominantColor(AllGroupTextures(i).GetBitmap))
                ' Reorders the HTML "#RRGGBB" colour into BBGGRR after the transparency prefix
                ' from the dialog. For example, "#12AB34" becomes _Trans & "34AB12", matching
                ' KML's aabbggrr order.
                myTextureColor = myForm._Trans & myTextureColor.Substring(5, 2) & myTextureColor.Substring(3, 2) & myTextureColor.Substring(1, 2)
                sw.WriteLine("<Style id=""" & myTextureColor & """>")
                sw.WriteLine("<PolyStyle>")
                sw.WriteLine("<color>" & myTextureColor & "</color><fill>1</fill><outline>0</outline>")
                sw.WriteLine("</PolyStyle></Style>")
            Next

            ' Only PolygonWithTexture entities are written, and all other entity types are
            ' skipped.
            For Each ent As Entity In _entities
                If TypeOf ent Is PolygonWithTexture Then
                    Dim myTextureColor As String
                    Try
                        myTextureColor = ColorTranslator.ToHtml(ent.Color)
                        myTextureColor = myForm._Trans & myTextureColor.Substring(5, 2) & myTextureColor.Substring(3, 2) & myTextureColor.Substring(1, 2)
                    Catch ex As Exception
                        ' If the entity colour's HTML form is too short for the Substring calls,
                        ' they throw and this fixed id is used instead.
                        myTextureColor = myForm._Trans & "FF00"
                    End Try

                    sw.WriteLine("<Placemark><name>" & ent.Name & "</name><styleUrl>" & "#" & myTextureColor & "</styleUrl>")
                    sw.WriteLine("<Polygon><tessellate>1</tessellate>")
                    sw.WriteLine("<outerBoundaryIs><LinearRing><coordinates>")
                    For j As Short = 0 To ent.Vertices.Length - 1
                        sw.Write(FormatCoordinates(ent.Vertices(j).X, ent.Vertices(j).Y, ent.Vertices(j).Z) & " ")
                    Next
                    ' Repeats the first vertex, because a KML LinearRing must end where it starts.
                    sw.Write(FormatCoordinates(ent.Vertices(0).X, ent.Vertices(0).Y, ent.Vertices(0).Z)) 'First point so to close the polygons
                    sw.WriteLine("</coordinates></LinearRing></outerBoundaryIs></Polygon></Placemark>")
                End If
            Next

            sw.WriteLine("<GroundOverlay><name>Legend</name><visibility>1</visibility><Icon><href>legend.png</href></Icon><overlayXY x=""0"" y=""1"" xunits=""fraction"" yunits=""fraction""/><screenXY x=""50"" y=""50"" xunits=""pixels"" yunits=""pixels""/><rotationXY x=""0"" y=""0"" xunits=""fraction"" yunits=""fraction""/><size x=""0"" y=""0"" xunits=""fraction"" yunits=""fraction""/></GroundOverlay>")
            ' Runs for headings 0, 60, 120, 180, 240, 300 and 360, which gives seven folders. The
            ' first is named "Legend #1" and the rest "Legend #4", and each holds the start view
            ' with only its heading changed.
            For i = 0 To 360 Step 60
                sw.WriteLine("<Folder><name>Legend #" & IIf(i = 0, 1, 4) & "</name><Placemark><styleUrl>#000000</styleUrl>" & theView.Replace("<heading>0<", "<heading>" & i & "<") & "</Placemark></Folder>")
            Next
            'Make legend

            System.IO.File.Copy(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\legend.png", My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & My.Application.Info.Title & "\" & "legend.png", True)
            AssetCatalog.ImageResources.getLegend().Save((My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & My.Application.Info.Title & "\legend.png").Replace("\"c, IO.Path.DirectorySeparatorChar))

            ' Defines the "000000" icon style that the heading folders above refer to.
            sw.WriteLine("<Style id=""000000"">")
            sw.WriteLine("<IconStyle>")
            sw.WriteLine("<Icon>")
            sw.WriteLine("<href>legend.png</href>")
            sw.WriteLine("</Icon>")
            sw.WriteLine("</IconStyle>")
            sw.WriteLine("</Style>")
            ' In both overlays, overlayXY 0,1 anchors the image's top-left corner 50 pixels from
            ' the screen's lower-left corner, and size 0,0 keeps the image at its own size.
            sw.WriteLine("<ScreenOverlay>")
            sw.WriteLine("<overlayXY x=""0"" y=""1"" xunits=""fraction"" yunits=""fraction""/>")
            sw.WriteLine("<screenXY x=""50"" y=""50"" xunits=""pixels"" yunits=""pixels""/>")
            sw.WriteLine("<rotationXY x=""0"" y=""1"" xunits=""fraction"" yunits=""fraction""/>")
            sw.WriteLine("<size x=""0"" y=""0"" xunits=""fraction"" yunits=""fraction""/>")
            sw.WriteLine("</ScreenOverlay>")

            sw.WriteLine("<ScreenOverlay>")
            sw.WriteLine("<name>Legend</name>")
            sw.WriteLine("<description>" & My.Application.Info.Copyright & "</description>")
            sw.WriteLine("<Icon>")
            sw.WriteLine("<href>legend.png</href>")
            sw.WriteLine("</Icon>")
            sw.WriteLine("<visibility>1</visibility>")
            sw.WriteLine("<open>1</open>")
            sw.WriteLine("<overlayXY x=""0"" y=""1"" xunits=""fraction"" yunits=""fraction""/>")
            sw.WriteLine("<screenXY x=""50"" y=""50"" xunits=""pixels"" yunits=""pixels""/>")
            sw.WriteLine("<rotationXY x=""0"" y=""1"" xunits=""fraction"" yunits=""fraction""/>")
            sw.WriteLine("<size x=""0"" y=""0"" xunits=""fraction"" yunits=""fraction""/>")
            sw.WriteLine("</ScreenOverlay>")

            sw.WriteLine("</Document></kml>")
            ' Close flushes the writer. It must come before Process.Start, so the program
            ' registered for .kml files reads the complete file. Mono does not hand a document to
            ' the system's opener, so xdg-open is started with it.
            sw.Close()

            System.Diagnostics.Process.Start("xdg-open", """" & myFilename.Replace("\", "/") & """")

        Catch ex As Exception
            ' Closes a partly written file so its handle is released before the error message is
            ' shown.
            If sw IsNot Nothing Then sw.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Function FormatCoordinates(ByVal X As Single, ByVal Y As Single, ByVal Z As Single) As String
        Dim _latitude, _longitude As Double
        ' Uses the zone number and letter set from the export dialog, so this must only run after
        ' that dialog has filled them.
        getLatLong_UTM(GE_ZoneNumber, GE_ZoneLetter, X, Y, _latitude, _longitude)

        ' KML wants longitude first. Z is shifted by sngZmin, so a point at the model's minimum Z
        ' gets altitude 0.
        Return _longitude & "," & _latitude & "," & Z - sngZmin
    End Function

    '******************************************************

    Private Sub OnSoilGroupsManagerClick(sender As System.Object, e As System.EventArgs) Handles SoilGroupsManagerToolStripMenuItem.Click
        ' The menu item and the toolbar button both open the same grouping dialog.
        OpenGroupingDialog()
    End Sub

    Private Sub OnGroupManagerButtonClick(sender As System.Object, e As System.EventArgs) Handles btnGroupManager.Click
        OpenGroupingDialog()
    End Sub

    Private Sub OnExportGoogleEarthClick(sender As System.Object, e As System.EventArgs) Handles mnuGoogleEarth.Click
        ExportToGoogleEarth()
    End Sub

    Private Sub OnExportGoogleEarthButtonClick(sender As System.Object, e As System.EventArgs) Handles btnGoogleEarth.Click
        ExportToGoogleEarth()
    End Sub

    '******************************************************
    Private Sub OnPerspectiveViewClick(sender As System.Object, e As System.EventArgs) Handles mnuPerpective.Click
        ' Any failing step is skipped and the remaining ones still run, so the label and menu
        ' checks are updated even if the viewer call fails.
        On Error Resume Next
        Viewer.View = VTPackage.ViewerControl.viewMode.PERSPECTIVE
        lblView.Text = "Perspective View"
        mnuPerpective.Checked = True
        mnuISO.Checked = False
        Viewer.ZoomExtents()
        ' Magnification is reset after ZoomExtents, so each switch starts from an unzoomed view of
        ' the whole model.
        Viewer.Camera.Magnification = 1
    End Sub

    Private Sub OnIsoViewClick(sender As System.Object, e As System.EventArgs) Handles mnuISO.Click
        On Error Resume Next
        Viewer.View = VTPackage.ViewerControl.viewMode.ORTHOGONAL
        lblView.Text = "Orthogonal View"
        mnuPerpective.Checked = False
        mnuISO.Checked = True
        Viewer.ZoomExtents()
        Viewer.Camera.Magnification = 1
    End Sub

    Private Sub OnViewComboChanged(sender As System.Object, e As System.EventArgs) Handles cmbView.SelectedIndexChanged
        ' Index 1 selects perspective, and every other index, including -1 with no selection,
        ' selects orthogonal.
        If cmbView.SelectedIndex = 1 Then OnPerspectiveViewClick(sender, e) Else OnIsoViewClick(sender, e)
    End Sub

    Private Sub OnExportPdfClick(sender As System.Object, e As System.EventArgs) Handles mnu3DPDF.Click, btn3DPDF.Click
        Try
            ' An empty SimLab Composer path stops the export before any DXF is written.
            If mdlVisLog.SimLabComposer_Path = "" Then
                MsgBox("To create 3D PDF file(U3D), you need to first install SimLab Composer professional package on your PC.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            If Not IO.Directory.Exists(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & My.Application.Info.Title) Then
                IO.Directory.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & My.Application.Info.Title)
            End If

            ' The DXF is written before the settings dialog opens, and the dialog is then given
            ' the current camera, so it starts from the view on screen.
            ExportDxf(True)
            Dim myForm As New frmPDFsettings
            With myForm
                .cam_Point = Viewer.Camera.EyePosition
                .cam_LookAt = Viewer.Camera.LookAt
                .cam_Up = Viewer.Camera.Up
                .LegendSize = picLegend.Tag
                .ShowDialog()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    'Make legend
    Private Sub DrawLegend()
        Dim myText As String = "Legend"
        Dim tmpBmp As Bitmap

        ' Draws straight onto the picture box's surface. The pixels are then copied off the
        ' window, because drawing through CreateGraphics leaves no image behind.
        With picLegend.CreateGraphics
            .Clear(Color.White)
            picLegend.BackColor = Color.White
            .DrawString(myText, New Font(GenFont.Name, 10, FontStyle.Bold), New SolidBrush(Color.DarkGray), 5, 5)

            Dim count As Integer
            For i As Integer = 0 To AllGroupTextures.Count - 1
                If UsedGroups.Contains(AllGroupTextures(i).Name) Then
                    count += 1
                    ' Rows follow the count of used groups, not the texture index, so skipped
                    ' groups leave no gap. The first row is at y 30, the second at y 55 and so on,
                    ' below the title at y 5.
                    .FillRectangle(New SolidBrush(ColorMath.getDominantColor(AllGroupTextures(i).GetBitmap)), 5, (count * 25) + 5, 30, 20)
                    ' In textured mode, the texture image covers the dominant-colour swatch drawn
                    ' just before it.
                    If Not mySceneProps.UseDominantColors Then .DrawImage(AllGroupTextures(i).GetBitmap, 5, (count * 25) + 5, 30, 20)
                    .DrawRectangle(New Pen(Brushes.Gray, 1), 5, (count * 25) + 5, 30, 20)
                    .DrawString(AllGroupTextures(i).Name, Me.Font, New SolidBrush(Color.Brown), 40, (count * 25) + 8)
                End If
            Next
            ' With three used groups, this gives 25 × 4 + 5 = 105 pixels.
            legendHeight = (25 * (count + 1)) + 5
            ' Stored as "height|width" for the 3D PDF export, which reads it as LegendSize. It
            ' stays unset until DrawLegend has run.
            picLegend.Tag = legendHeight & "|" & picLegend.Width

            'This is to save legend as an image
            On Error Resume Next
            tmpBmp = New Bitmap(picLegend.Width - 4, CInt(legendHeight), CreateGraphics)
            Dim DestGraph As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(tmpBmp)
            Dim DestDeviceContext As IntPtr = DestGraph.GetHdc
            Dim SourceDeviceContext As IntPtr = GetWindowDC(Handle) ' Handle property of the form
            ' &HCC0020 is the SRCCOPY raster operation, a plain copy of the source pixels. The
            ' source is the form's window DC, which includes the non-client area.
            BitBlt(DestDeviceContext, 0, 0, picLegend.Width - 4, picLegend.Height - 2, _
                SourceDeviceContext, picLegend.Left + 5, picLegend.Top + 30, &HCC0020)
            DestGraph.ReleaseHdc(DestDeviceContext)
            picLegend.Image = tmpBmp
            ' This file in the application data root is the one that ExportToGoogleEarth copies
            ' into its export folder.
            tmpBmp.Save((My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\legend.png").Replace("\"c, IO.Path.DirectorySeparatorChar))
        End With
    End Sub

    Private Sub OnPdfSettingsClick(sender As System.Object, e As System.EventArgs) Handles mnu3DPDFsettings.Click
        Try
            Dim myForm As New frmPDFoptions()
            myForm.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Skips zero bytes and turns every other byte into the character with the same code, so {72,
    ''' 0, 105} gives "Hi". If an error occurs, a message box is shown and the function returns
    ''' Nothing.
    ''' </summary>
    Public Function ByteArrayToString(ByVal ByteArray() As Byte) As String
        Try
            Dim strText As String = ""

            For Each b As Byte In ByteArray
                If b = CType(0, Byte) Then
                    'Do Nothing

                Else
                    strText &= Convert.ToChar(b)
                End If
            Next b
            Return strText

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")

        End Try
    End Function
End Class
