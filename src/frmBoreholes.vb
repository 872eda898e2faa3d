' Edits boreholes in three grids: dgBoreholes holds the borehole rows, and dgSoilLayers and dgSPT
' hold the layers and field tests of the selected borehole, with chSPT plotting test values
' against depth. On load the myTestholes array is copied into userBH and the grids are filled from
' it, while text files can replace the borehole rows, the layers or the tests. Loading layers
' rebuilds the selected borehole's userBH entry from the grids, and saving takes every row back
' into userBH, writes the vislog file and closes with blnIsSaved set. Depths are shown divided by
' Previous_Vert_Scale and multiplied back on the way into userBH. Row 0 of each grid is the
' header, so grid row n maps to index n - 1.
Partial Public Class frmBoreholes
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised while LoadBoreholesFile fills dgBoreholes from a file.
    ''' </summary>
    Private blnLoadingFile As Boolean
    ''' <summary>
    ''' True only when the form is closed through the save button after the export, and False after
    ''' cancel; it is public, so it can be read from outside the form.
    ''' </summary>
    Public blnIsSaved As Boolean

    'Een lijn trekken die de SPT waarden volgt
    Private Sub FillChartFromGrid()
        Try
            ' Only the first chart group is used, and its series list is rebuilt on each call so
            ' repeated redraws never stack old lines.
            Dim grp As C1.Win.C1Chart.ChartGroup = Me.chSPT.ChartGroups(0)
            grp.ChartData.SeriesList.Clear()
            grp.ChartData.SeriesList.AddNewSeries()
            Me.chSPT.ChartArea.AxisY.TickLabels = _
                C1.Win.C1Chart.TickLabelsEnum.NextToAxis
            With grp.ChartData.SeriesList(0)
                .LineStyle.Color = Color.Orange
                .LineStyle.Thickness = 1
                .SymbolStyle.Color = Color.DarkOrange
                .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Diamond
                .SymbolStyle.Size = 1
            End With

            ' Starts at 1 to skip the header row, and only visible rows with a non-blank depth are
            ' plotted, with depth on Y and value on X so the line runs down the depth axis. Val
            ' reads the leading number, so "2.5" gives 2.5 and "12,5" gives 12, while non-numeric
            ' text gives 0.
            For intIndex As Integer = 1 To Me.dgSPT.Rows.Count - 1
                If Not Me.dgSPT.Rows.Item(intIndex).Item(0) Is Nothing AndAlso _
                       (Not Me.dgSPT.Rows.Item(intIndex).Item(0).ToString.Trim = "" And Me.dgSPT.Rows.Item(intIndex).Visible) Then
                    grp.ChartData(0).Y.Add(Val(Me.dgSPT.Rows.Item(intIndex).Item(0)))
                    grp.ChartData(0).X.Add(Val(Me.dgSPT.Rows.Item(intIndex).Item(1)))
                End If
            Next
        Catch ex As Exception
            ' A failure is reported here instead of being raised, so the chart keeps whatever
            ' points were added before it.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    'De datagrids legen
    Private Sub ResetGridRows()
        ' Setting the count to 1 keeps only the header row of each grid.
        Me.dgSPT.Rows.Count = 1
        Me.dgSoilLayers.Rows.Count = 1
    End Sub

    ''' <summary>
    ''' The export runs before the flag is set and the form closes, so userBH and the file are
    ''' written first.
    ''' </summary>
    Private Sub OnSaveAndCloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        ExportVisLogFile()

        'Direct laden   
        Me.blnIsSaved = True

        Me.Close()
    End Sub

    Private Sub OnCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.blnIsSaved = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Replaces the rows of dgSPT with two fields per line, depth then value, redraws the chart and
    ''' then calls LoadFieldTests.
    ''' </summary>
    Private Sub LoadSptFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadTests.Click
        Dim Input As IO.StreamReader = Nothing
        Dim line As String = ""
        Dim Delim As String
        Dim lngIndex As Integer = 1

        Try
            If Me.dlgOpen.ShowDialog = DialogResult.Cancel Then Exit Sub
            If Me.dlgOpen.FileName = "" Then Exit Sub

            Input = New IO.StreamReader(Me.dlgOpen.FileName)
            line = ""

            Delim = ";"
            ' Drops every test row but the header before reading.
            Me.dgSPT.Rows.Count = 1
            'Inlezen van de boorgatinformatie
            Do While Input.EndOfStream = False
                line = Input.ReadLine.Trim()
                If line = "" Then Continue Do

                ' Each check overrides the ones before it, so a line with several separators
                ' splits on comma first, then space, tab, semicolon and finally the double quote,
                ' and quotes around values are stripped unless the line splits on them.
                ' A line with none of them keeps the separator chosen for the previous line.
                If line.Contains(ControlChars.Quote) Then Delim = ControlChars.Quote
                If line.Contains(";") Then Delim = ";"
                If line.Contains(ControlChars.Tab) Then Delim = ControlChars.Tab
                If line.Contains(" ") Then Delim = " "
                If line.Contains(",") Then Delim = ","
                If Delim <> ControlChars.Quote Then line = line.Replace(ControlChars.Quote, "")

                ' lngIndex starts at 1, so each data line grows the grid by one and fills its new
                ' last row: the third data line makes lngIndex 4 and fills row 3.
                lngIndex += 1
                Me.dgSPT.Rows.Count = lngIndex

                ' Split takes the first character of Delim, and a line with only one field raises
                ' an index error, which the catch reports while the rows read so far stay in the
                ' grid.
                Me.dgSPT.Rows(lngIndex - 1)(0) = line.Split(Delim)(0)
                Me.dgSPT.Rows(lngIndex - 1)(1) = line.Split(Delim)(1)
            Loop
            FillChartFromGrid()
            LoadFieldTests()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Runs even when the user cancels inside the Try, which is why the reader starts as
            ' Nothing.
            If Input IsNot Nothing Then Input.Close()
        End Try
    End Sub

#Region "De lagen informeren"

    ''' <summary>
    ''' Reads thickness and texture pairs into dgSoilLayers, adding each texture's image and group
    ''' title from SoilTypes, and then stores the result for the selected borehole.
    ''' </summary>
    Private Sub LoadSoilLayersFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadLayers.Click
        Dim Input As IO.StreamReader
        Dim line As String = ""
        Dim Delim As String
        Dim lngIndex As Integer = 1

        If Me.dlgOpen.ShowDialog = DialogResult.Cancel Then
            Exit Sub
        End If
        If Me.dlgOpen.FileName = "" Then Exit Sub

        Input = New IO.StreamReader(Me.dlgOpen.FileName)
        Try
            line = ""

            Delim = ";"
            Me.dgSoilLayers.Rows.Count = 1
            'Inlezen van de boorgatinformatie
            Do While Input.EndOfStream = False
                line = Input.ReadLine.Trim()
                If line = "" Then Continue Do

                ' As for field tests: quotes around values are stripped unless the line splits on them.
                If line.Contains(ControlChars.Quote) Then Delim = ControlChars.Quote
                If line.Contains(";") Then Delim = ";"
                If line.Contains(ControlChars.Tab) Then Delim = ControlChars.Tab
                If line.Contains(" ") Then Delim = " "
                If line.Contains(",") Then Delim = ","
                If Delim <> ControlChars.Quote Then line = line.Replace(ControlChars.Quote, "")

                lngIndex += 1
                Me.dgSoilLayers.Rows.Count = lngIndex

                With Me.dgSoilLayers.Rows(lngIndex - 1)
                    .Item(0) = line.Split(Delim)(0)
                    .Item(1) = line.Split(Delim)(1)
                    'checken of bestand bestaat. Als ja, als cell zetten
                    If System.IO.File.Exists(Application.StartupPath & "" & mdlVisLog.SoilTypes(line.Split(Delim)(1)).Grouping.TextureFilePath) Then
                        Me.dgSoilLayers.SetCellImage(lngIndex - 1, 2, _
                                Image.FromFile(Application.StartupPath & "" & mdlVisLog.SoilTypes(line.Split(Delim)(1)).Grouping.TextureFilePath))
                    End If
                    ' If the SoilTypes lookup fails, the catch below reports it and the remaining
                    ' lines are not read.
                    .Item(3) = mdlVisLog.SoilTypes(line.Split(Delim)(1)).Grouping.Title
                End With
            Loop
            ' Rebuilds the selected borehole in userBH from all three grids so the loaded layers
            ' take effect.
            Me.ReadBoreholeFromGrid()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            Input.Close()
        End Try
    End Sub

#End Region

#Region "De boorgatinfo wegschrijven"
    'Het geselecteerde boorgat wegschrijven
    Private Sub ReadBoreholeFromGrid()
        Dim intCol, intLayerRow As Short
        Dim Id As Integer, intTestRow As Short
        Dim UserDataTemp As String

        ' The current grid row selects the borehole: row 3 replaces userBH(2).
        Id = Me.dgBoreholes.Row
        ' A fresh clsBorehole replaces the entry, so only what the grids hold survives.
        mdlVisLog.userBH(Id - 1) = New clsBorehole
        With mdlVisLog.userBH(Id - 1)
            .Title = Me.dgBoreholes.Rows.Item(Id).Item(0)    'Titel
            .Depth = Val(Me.dgBoreholes.Rows.Item(Id).Item(1))   'Diepte
            .X = Val(Me.dgBoreholes.Rows.Item(Id).Item(2))        'X-ordinaat
            .Y = Val(Me.dgBoreholes.Rows.Item(Id).Item(3))        'Y-ordinaat
            .Z = Val(Me.dgBoreholes.Rows.Item(Id).Item(4))        'Z-ordinaat

            'Grondwaterstand inlezen
            If Trim(Me.dgBoreholes.Rows.Item(Id).Item(5)) = "" Then
                .GWL = -1
            Else
                .GWL = Val(Me.dgBoreholes.Rows.Item(Id).Item(5))      'Grondwaterstand
            End If

            .Azimuth = Val(Me.dgBoreholes.Rows.Item(Id).Item(6))   'Azimuth
            .Plunge = Val(Me.dgBoreholes.Rows.Item(Id).Item(7))   'Plunge

            ' Columns from 8 on are user fields, appended in column order, with empty cells kept
            ' as "" and others converted with Val.
            For intCol = 8 To Me.dgBoreholes.Cols.Count - 1
                UserDataTemp = IIf(Me.dgBoreholes.Rows.Item(Id).Item(intCol) Is Nothing, "", _
                                Val(Me.dgBoreholes.Rows.Item(Id).Item(intCol)))

                .UserData.Add(UserDataTemp)
            Next

            'De rij selecteren
            Me.dgBoreholes.Rows.Item(Id).Selected = True
            ' Makes this borehole the one whose layers and tests RefreshBoreholeGrids shows.
            intActiveBH = Id - 1

            ' Lets pending window messages run, so the selection repaints before the layers are
            ' read.
            System.Windows.Forms.Application.DoEvents()
            'Bodemlagen lezen
            For intLayerRow = 1 To Me.dgSoilLayers.Rows.Count - 1
                If Not Me.dgSoilLayers.Rows.Item(intLayerRow).Item(0) Is Nothing And _
                    Not Me.dgSoilLayers.Rows.Item(intLayerRow).Item(0) Is Nothing Then
                    ' The layer index is the grid row minus the header, so row 1 becomes layer 0.
                    ' Thicknesses and test depths are stored at the vertical scale, as the grids
                    ' show them divided by it.
                    .AddLayer(Me.dgSoilLayers.Rows.Item(intLayerRow).Item(0) * Previous_Vert_Scale, _
                        Me.dgSoilLayers.Rows(intLayerRow).Item(1), intLayerRow - 1)
                End If
            Next

            'De veld tests
            For intTestRow = 1 To Me.dgSPT.Rows.Count - 1
                ' Test depths are scaled like layer thicknesses, each test index is the row minus
                ' the header, and the row's visibility is copied so hidden tests stay hidden.
                If Not Me.dgSPT.Rows.Item(intTestRow).Item(0) Is Nothing And _
                       Not Me.dgSPT.Rows.Item(intTestRow).Item(0) Is Nothing Then
                    .AddFieldTest(Me.dgSPT.Rows.Item(intTestRow).Item(0) * Previous_Vert_Scale, _
                            Me.dgSPT.Rows.Item(intTestRow).Item(1), intTestRow - 1)
                    .FieldTests(intTestRow - 1).Visible = Me.dgSPT.Rows.Item(intTestRow).Visible
                End If
            Next

            UpdateTotalDepth()
        End With
    End Sub
#End Region

#Region "Van TKP naar boring"
    ''' <summary>
    ''' Builds userBH from myTestholes and fills the grids as the form opens.
    ''' </summary>
    Private Sub frmBoreholes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ConvertFromTestholesArray()
    End Sub

    ''' <summary>
    ''' Fills the grids from userBH: every borehole when blnBoreholes is set, and the layers and
    ''' field tests of the active borehole. Rows typed in below the last borehole get a new entry
    ''' in userBH first. Hidden layers and tests keep their rows hidden unless blnShowHidden is set.
    ''' </summary>
    Private Sub RefreshBoreholeGrids(ByVal blnShowHidden As Boolean, ByVal blnBoreholes As Boolean)
        ' Grows userBH so every borehole row below the header has an entry: a header plus three
        ' rows gives an upper bound of at least 2.
        If userBH Is Nothing Then ReDim userBH(0)
        If UBound(userBH) < dgBoreholes.Rows.Count - 2 Then ReDim Preserve userBH(dgBoreholes.Rows.Count - 2)
        For i As Integer = 0 To UBound(userBH)
            ' Fills empty entries, only those that match a grid row unless the borehole rows are
            ' being rebuilt, in which case every one.
            If userBH(i) Is Nothing And (i < dgBoreholes.Rows.Count - 1 Or blnBoreholes) Then userBH(i) = New clsBorehole
        Next
        bFillingGrids = True
        Me.Tag = StringTable.StringTable.GetString(6158)
        If blnBoreholes Then
            dgBoreholes.Rows.Count = 1
            For i As Integer = 0 To UBound(userBH)
                With userBH(i)
                    ' Widens the grid to the eight fixed columns plus this borehole's user fields.
                    If .UserData.Count + 8 > dgBoreholes.Cols.Count Then dgBoreholes.Cols.Count = .UserData.Count + 8
                    dgBoreholes.Rows.Count += 1
                    dgBoreholes.Rows(i + 1)(0) = .Title
                    dgBoreholes.Rows(i + 1)(1) = .Depth
                    dgBoreholes.Rows(i + 1)(2) = .X
                    dgBoreholes.Rows(i + 1)(3) = .Y
                    ' Only Z and the groundwater level are divided by the vertical scale, and -1
                    ' becomes a blank groundwater cell.
                    dgBoreholes.Rows(i + 1)(4) = .Z / Previous_Vert_Scale
                    dgBoreholes.Rows(i + 1)(5) = IIf(.GWL = -1, "", .GWL / Previous_Vert_Scale)
                    dgBoreholes.Rows(i + 1)(6) = .Azimuth
                    dgBoreholes.Rows(i + 1)(7) = .Plunge
                    For j As Integer = 1 To .UserData.Count
                        dgBoreholes.Rows(i + 1)(7 + j) = .UserData(j)
                    Next
                    dgBoreholes.Rows(i + 1).Visible = .Visible
                End With
            Next
            For j As Integer = 8 To dgBoreholes.Cols.Count - 1
                If UserDataHeaders.Count > j - 8 Then dgBoreholes.Cols(j).Caption = UserDataHeaders(j - 7)
            Next
        End If
        ResetGridRows()
        ' The layer and test grids stay empty when the active index is past the array or its entry
        ' is Nothing.
        If intActiveBH <= UBound(userBH) AndAlso userBH(intActiveBH) IsNot Nothing Then
            With userBH(intActiveBH)
                For i As Integer = 0 To UBound(.Layers)
                    ' The arrays can be longer than their content, so the first Nothing ends the
                    ' list.
                    If .Layers(i) Is Nothing Then Exit For
                    dgSoilLayers.Rows.Count += 1
                    dgSoilLayers.Rows(i + 1)(0) = .Layers(i).Thickness / Previous_Vert_Scale
                    dgSoilLayers.Rows(i + 1)(1) = .Layers(i).Texture
                    dgSoilLayers.Rows(i + 1).Visible = .Layers(i).Visible Or blnShowHidden
                    ' Column 3 gets the group's dominant colour only when the texture is known to
                    ' SoilTypes.
                    If SoilTypes.Contains(.Layers(i).Texture) Then dgSoilLayers.Rows(i + 1)(3) = SoilTypes(.Layers(i).Texture).Grouping.DominantColor
                Next
                For i As Integer = 0 To UBound(.FieldTests)
                    If .FieldTests(i) Is Nothing Then Exit For
                    dgSPT.Rows.Count += 1
                    dgSPT.Rows(i + 1)(0) = .FieldTests(i).Depth / Previous_Vert_Scale
                    dgSPT.Rows(i + 1)(1) = .FieldTests(i).Value
                    dgSPT.Rows(i + 1).Visible = .FieldTests(i).Visible Or blnShowHidden
                Next
            End With
        End If
        Me.Tag = ""
        bFillingGrids = False
        FillChartFromGrid()
        UpdateTotalDepth()
    End Sub

    ''' <summary>
    ''' Takes every borehole row into userBH, drops entries past the last row (left by a loaded
    ''' boreholes file with fewer rows) and writes them to strSourceFile, which the main
    ''' window then reimports. With no source file yet, the file is named after the job title in
    ''' the user's application data folder.
    ''' </summary>
    Private Sub ExportVisLogFile()
        ' Refills the layer and test grids of the active borehole from userBH without rebuilding
        ' the borehole rows.
        RefreshBoreholeGrids(False, False)
        ' Truncates userBH to one entry per grid row: three data rows give an upper bound of 2.
        ReDim Preserve userBH(dgBoreholes.Rows.Count - 2)
        For i As Integer = 0 To dgBoreholes.Rows.Count - 2
            LoadBoreholeFromGrid(i)
        Next
        ' Only the first save without a source file picks this default path.
        If strSourceFile = "" Then strSourceFile = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & myProject.JobTitle & ".vislog"
        WriteVisLogFile(strSourceFile, myProject.JobTitle)
    End Sub
    ''' <summary>
    ''' Copies each testhole into a new clsBorehole in userBH and then refills every grid.
    ''' </summary>
    Public Sub ConvertFromTestholesArray()
        ReDim userBH(UBound(myTestholes))
        For i As Short = 0 To UBound(myTestholes)
            ' The first Nothing entry ends the copy, and later entries of userBH stay Nothing.
            If myTestholes(i) Is Nothing Then Exit Sub

            userBH(i) = New clsBorehole
            With userBH(i)
                .Title = myTestholes(i).Title
                .Depth = myTestholes(i).Depth
                .GWL = myTestholes(i).GWL
                .X = myTestholes(i).X
                .Y = myTestholes(i).Y
                .Z = myTestholes(i).Z
                .Azimuth = myTestholes(i).Azimuth
                .Plunge = myTestholes(i).Plunge
                .UserData = myTestholes(i).UserData
                'Lagen invullen
                For j As Short = 0 To myTestholes(i).Layers.Length - 1
                    ' Thickness is the top minus the bottom of the layer, so Z1 10 and Z2 7.5 give
                    ' 2.5, with no vertical scaling here, unlike the grid reads.
                    .AddLayer(myTestholes(i).Layers(j).Z1 - myTestholes(i).Layers(j).Z2, myTestholes(i).Layers(j).SoilClass, j)
                Next

                'Veldtests
                For k As Short = 0 To myTestholes(i).FieldTests.Length - 1
                    .AddFieldTest(myTestholes(i).FieldTests(k).Z, myTestholes(i).FieldTests(k).TestValue, k)
                Next
            End With
        Next

        RefreshBoreholeGrids(False, True)
    End Sub
#End Region

#Region "Lagen aanpassen"
    ''' <summary>
    ''' Replaces the borehole rows with a delimited file in which the lines with a numeric second
    ''' field are boreholes and another line holds the column titles.
    ''' </summary>
    Private Sub LoadBoreholesFile(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles btnLoadBoreholes.Click
        Dim Input As IO.StreamReader
        Dim strLine As String
        Dim intCol As Integer
        Dim Delim As Object
        Dim TitleRow() As String = Nothing

        If Me.dlgOpen.ShowDialog = DialogResult.Cancel Then Exit Sub
        If Me.dlgOpen.FileName = "" Then Exit Sub

        'Clear all boreholes
        For i As Integer = 0 To UBound(userBH)
            If Not userBH(i) Is Nothing Then
                ' Array.Clear sets the elements to Nothing but keeps the lengths, so the loops
                ' that stop at the first Nothing see no layers or tests.
                Array.Clear(userBH(i).Layers, 0, userBH(i).Layers.Length)
                Array.Clear(userBH(i).FieldTests, 0, userBH(i).FieldTests.Length)
            End If
        Next

        Input = New IO.StreamReader(Me.dlgOpen.FileName)

        Me.dgBoreholes.Rows.Count = 1

        Me.blnLoadingFile = True
        'Inlezen van de boorgatinformatie
        Do While Input.EndOfStream = False
            strLine = Input.ReadLine.Trim()
            ' The delimiter is chosen for each line in the order comma, semicolon, space, with
            ' quotes stripped, and it falls back to the double quote; tabs are not checked here.
            If strLine.Contains(",") Then
                Delim = ","
                strLine = strLine.Replace(ControlChars.Quote, "")
            ElseIf strLine.Contains(";") Then
                Delim = ";"
                strLine = strLine.Replace(ControlChars.Quote, "")
            ElseIf strLine.Contains(" ") Then
                Delim = " "
                strLine = strLine.Replace(ControlChars.Quote, "")
            Else
                Delim = ControlChars.Quote
            End If

            ' A line with fewer than two fields, such as an empty line, is skipped. A numeric second
            ' field marks a data row. Any other line is treated as the title row, and the last such
            ' line wins.
            If strLine.Split(Delim).Length < 2 Then Continue Do
            If IsNumeric(strLine.Split(Delim)(1)) Then
                If strLine.Split(Delim).Length > Me.dgBoreholes.Cols.Count Then
                    ' Adds a column for each field past the last one, named after its user field.
                    For i As Integer = Me.dgBoreholes.Cols.Count To strLine.Split(Delim).Length - 1
                        Me.dgBoreholes.Cols.Count += 1
                        ' Extra columns are named after their user field index, so column 8
                        ' becomes User_1.
                        Me.dgBoreholes.Cols.Item(Me.dgBoreholes.Cols.Count - 1).Name = "User_" & (i - 7)
                        Me.dgBoreholes.Cols.Item(Me.dgBoreholes.Cols.Count - 1).Caption = Me.dgBoreholes.Cols.Item(Me.dgBoreholes.Cols.Count - 1).Name
                    Next
                End If

                Me.dgBoreholes.Rows.Count += 1
                For lngItem As Integer = 0 To UBound(strLine.Split(Delim))
                    ' Fields are copied as text, and ReadBoreholeFromGrid converts them later.
                    Me.dgBoreholes.Rows.Item(Me.dgBoreholes.Rows.Count - 1).Item(lngItem) = strLine.Split(Delim)(lngItem)
                Next
            Else
                TitleRow = strLine.Split(Delim)
            End If
        Loop: If Not TitleRow Is Nothing Then
            'De mgr met eigen velden leegmaken
            UserDataHeaders.Clear()
            ' Title fields from column 8 on become the captions and replace UserDataHeaders in
            ' order.
            For intCol = 8 To UBound(TitleRow)
                Me.dgBoreholes.Cols.Item(intCol).Caption = TitleRow(intCol)
                UserDataHeaders.Add(TitleRow(intCol))
            Next
        Else
            ' With no title row, the reader is closed and the method returns here.
            Input.Close()
            Exit Sub
        End If
        Input.Close()
        Me.blnLoadingFile = False
    End Sub
#End Region

End Class
