Imports System.Net
Imports System.Net.Sockets
Imports VisLog

''' <summary>Imports from outside sources: a gINT project, the NovoLAB database, ground elevations.</summary>
Public Class ImportTests

    <Fact>
    Public Sub AGintProjectImportsWithItsOwnValuesWhateverTheScaleOfTheOpenModelAndDrawsItsBoreholes()
        Dim f = NewMainWindow()
        ' A model at vertical scale 2 is opened first, so the import can be checked against an
        ' open model whose scale differs.
        Run(f, "LoadVislogFile", WriteModel("scale two.VLG", "2"))
        Dim gpj = Path.Combine(AppData, "Site.gpj")
        ' Each HOLE line is followed by its LAYER lines (top, bottom, class) and SPT lines (depth,
        ' value). BH-3 leaves its water level and coordinates empty.
        File.WriteAllLines(gpj, {"PROJECT|Riverside Site", "HOLE|BH-1|8|2.5|445000|5028000|61.2", "LAYER|0|1.5|CL", "LAYER|1.5|5|SM",
            "LAYER|5|8|ROCK", "SPT|1|12", "SPT|3|25", "HOLE|BH-2|6|3.1|445030|5028020|62", "LAYER|0|6|SP", "HOLE|BH-3|5||||", "LAYER|0|5|CL"})
        ' Only the file dialog appears; the import asks no further question.
        Dim shown = Answering(Sub() Run(f, "OnImportGintClicked", f.btngINT, EventArgs.Empty), ChooseFile(gpj))
        Assert.Equal(1, shown.Count)
        ' The imported project is written to AppData under its PROJECT title with a ".vislog"
        ' extension.
        Assert.Equal(AppData & "\Riverside Site.vislog", f.lblFilePath.Text)
        Assert.Equal({"BH-1", "BH-2", "BH-3"}, f.tvBoreholes.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Dim a = mdlVisLog.myTestholes(0), c = mdlVisLog.myTestholes(2)
        ' The written file keeps the source values (depth 8, water 2.5, elevation 61.2), with two
        ' zeros after the coordinates, followed by the field tests as depth|value.
        Assert.Contains("BH-1" & vbCrLf & "8" & vbCrLf & "2.5" & vbCrLf & "445000|5028000|61.2|0|0" & vbCrLf & "18190" & vbCrLf & "1|12", File.ReadAllText(mdlVisLog.strSourceFile))
        ' Layers are written as thickness|class. For example, SM from 1.5 to 5 gives 5 - 1.5 =
        ' 3.5.
        Assert.Contains("1.5|CL" & vbCrLf & "3.5|SM", File.ReadAllText(mdlVisLog.strSourceFile))
        ' The drawn borehole applies the open model's scale 2 to the vertical values only: water
        ' 2.5 × 2 = 5 and elevation 61.2 × 2 = 122.4, while X and Y stay as given.
        Assert.Equal({5.0F, 445000.0F, 5028000.0F, 122.4F}, {a.GWL, a.X, a.Y, a.Z})
        Assert.Equal({"CL", "SM", "ROCK"}, a.Layers.Select(Function(l) l.SoilClass))
        Assert.Equal({12.0F, 25.0F}, a.FieldTests.Select(Function(t) t.TestValue))
        ' Empty fields give a water level of -1 and zero coordinates.
        Assert.Equal({-1.0F, 0, 0, 0}, {c.GWL, c.X, c.Y, c.Z})
        ' A project with no boreholes is not confirmed: the open project stays and no file is written.
        Dim empty = Path.Combine(AppData, "Empty.gpj")
        File.WriteAllLines(empty, {"PROJECT|Empty Site"})
        File.Delete(Path.Combine(AppData, ".vislog"))
        ' The project with no boreholes still shows only the file dialog.
        shown = Answering(Sub() Run(f, "OnImportGintClicked", f.btngINT, EventArgs.Empty), ChooseFile(empty))
        Assert.Equal(1, shown.Count)
        Assert.Equal(AppData & "\Riverside Site.vislog", mdlVisLog.strSourceFile)
        ' The three boreholes of the earlier import remain loaded.
        Assert.Equal({"BH-1", "BH-2", "BH-3"}, mdlVisLog.userBH.Select(Function(b) b.Title))
        Assert.False(File.Exists(Path.Combine(AppData, ".vislog")))
    End Sub

    <Fact>
    Public Sub FrenchShowsTheProgramsTextAndNumbersInFrench()
        ' Both cultures are saved and restored in Finally. French formats numbers with a decimal
        ' comma, so later tests on this thread would otherwise read "1.5" differently.
        Dim ui = Threading.Thread.CurrentThread.CurrentUICulture, culture = Threading.Thread.CurrentThread.CurrentCulture
        mdlVisLog.ActiveLanguage = mdlVisLog.myLanguage.French
        Try
            mdlVisLog.LoadLanguageUI()
            Assert.Equal({"fr-FR", "fr-FR"}, {Threading.Thread.CurrentThread.CurrentUICulture.Name, Threading.Thread.CurrentThread.CurrentCulture.Name})
        Finally
            ' The language is reset too, so later tests see English text.
            mdlVisLog.ActiveLanguage = mdlVisLog.myLanguage.English
            Threading.Thread.CurrentThread.CurrentUICulture = ui
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub TheNovoLabDialogReadsTheConfigurationsFromTheRememberedDatabaseAndReportsAFailedConnection()
        ' The dialog's Load reads the server, database name and read flag from the program's
        ' settings section "Data".
        SaveSetting(mdlVisLog.SoftwareName, "Data", "Server", "sqlhost")
        SaveSetting(mdlVisLog.SoftwareName, "Data", "DBname", "SiteLab")
        SaveSetting(mdlVisLog.SoftwareName, "Data", "TORead_SMTP", "true")
        Dim d As New frmNovoLAB
        ' The connection attempt fails, and Load shows exactly one error message.
        Dim shown = Answering(Sub() Run(d, "frmNovoLAB_Load", d, EventArgs.Empty), Reply(DialogResult.OK))
        Assert.Contains("Error while trying to load SMTP configurations.", shown.Single())
        ' The connection string is built from the remembered server and database name, read here
        ' from the dialog's private field.
        Assert.Contains("Data Source=sqlhost;Initial Catalog=SiteLab;", CStr(Field(d, "strDBStringSMTP")))
        ' After the failure the remembered read flag is turned to "false", while the server and
        ' name fields keep their values.
        Assert.Equal({"sqlhost", "SiteLab", "false"}, {d.txtServer.Text, d.txtDBname.Text, GetSetting(mdlVisLog.SoftwareName, "Data", "TORead_SMTP")})
        ' The Test button reports the failed connection and leaves the SMTP load button disabled.
        shown = Answering(Sub() Run(d, "btnTest_Click", d.btnTest, EventArgs.Empty), Reply(DialogResult.OK))
        Assert.Contains("Error: Cannot connect to database.", shown.Single())
        Assert.False(d.btnSMTPload.Enabled)
    End Sub

    ''' <summary>
    ''' The elevation service stand-in answers from a table with the ground at 100 where the
    ''' boreholes are and at 500 where longitude and latitude swapped would point.
    ''' </summary>
    <Fact>
    Public Sub GetElevationsFillsTheZColumnFromTheElevationService()
        Dim f = NewMainWindow()
        Run(f, "LoadVislogFile", WriteModel("elevations.VLG"))
        Dim lat, lon As Double
        ' Converts BH1's X=100, Y=200 in UTM zone 18T into the latitude and longitude the service
        ' will be asked about.
        Extra.getLatLong_UTM(18, "T", 100, 200, lat, lon)
        Dim table = Path.Combine(AppData, "elevations.txt")
        ' BH1's point, with longitude first, answers 100. The same point with the two values
        ' swapped answers 500, so a swapped query would fail the check below.
        File.WriteAllLines(table, {String.Format(Globalization.CultureInfo.InvariantCulture, "{0} {1} 100", lon, lat),
            String.Format(Globalization.CultureInfo.InvariantCulture, "{1} {0} 500", lon, lat)})
        ' Binding to port 0 lets the system pick a free port. The listener is stopped so the
        ' service thread can bind that port itself.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' A background thread, so the service does not keep the test process running after the
        ' tests finish.
        Dim service As New Threading.Thread(Sub() ElevationService.Main({port.ToString(), table, "3"})) With {.IsBackground = True}
        service.Start()
        ' The program reads the service's address from its settings, so pointing that setting at
        ' the local port routes every query there.
        Global.VisLog.My.MySettings.Default.ElevationServiceUrl = "http://127.0.0.1:" & port & "/"
        Dim b As New frmBoreholes
        Run(b, "frmBoreholes_Load", b, EventArgs.Empty)
        ' The second dialog asks for the UTM zone; 18 and T match the conversion above.
        Dim zone = Sub(g As Form)
                       Dim ge = CType(g, frmGoogleEarth)
                       ge.cmbZoneNumber.Text = "18" : ge.cmbZoneLetter.Text = "T"
                       ge.btnRunGE.PerformClick()
                   End Sub
        ' The first dialog, a message, is answered OK, and then the zone form is filled in and
        ' run.
        Dim shown = Answering(Sub() Run(b, "GetElevations", b.lnkGetElevations, Nothing), Reply(DialogResult.OK), zone)
        Assert.Equal(2, shown.Count)
        ' Row 0 of dgBoreholes is the header, so rows 1 to 3 hold the three boreholes, and column
        ' 4 holds Z.
        Assert.Equal({100.0, 100.0, 100.0}, {1, 2, 3}.Select(Function(i) CDbl(b.dgBoreholes.GetData(i, 4))))
        Assert.Equal(100.0F, mdlVisLog.userBH(0).Z)
    End Sub

End Class
