' Edits the borehole form's three grids (boreholes, soil layers and field tests) and copies each
' edit back into the userBH records. Row 0 of each grid is a header, so grid row n maps to index n
' - 1 in userBH, in a borehole's Layers and in its FieldTests. AfterEdit handlers save single
' cells or rows. Changes to the layer grid's structure (clear, insert, remove, move) then call
' RebuildSoilLayers, which re-lays the selected borehole's Layers array from the grid.
' Shift+Delete and the borehole delete button hide the row and mark its record invisible, which
' keeps every later index aligned with its grid row.
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid

Partial Public Class frmBoreholes
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' While True, SelectBorehole and SaveSoilLayer return at once without touching intActiveBH or
    ''' any record.
    ''' </summary>
    Dim bFillingGrids As Boolean

    ''' <summary>
    ''' Takes a zero-based borehole index and stores it in intActiveBH. It refreshes the layer and
    ''' test grids, then puts the borehole's name into the two captions. The captions stay unchanged
    ''' when the name cell is Nothing or empty.
    ''' </summary>
    Private Sub SelectBorehole(ByVal i As Integer)

        If bFillingGrids Then Exit Sub

        intActiveBH = i
        RefreshBoreholeGrids(False, False)

        ' The record index is shifted by one past the header, so clicking grid row 3 gives i = 2
        ' and reads row 3 back here.
        If dgBoreholes.Rows(intActiveBH + 1)(0) Is Nothing Then Exit Sub
        Dim bhName As String

        bhName = dgBoreholes.Rows(intActiveBH + 1)(0).ToString
        If bhName = "" Then Exit Sub

        lblSoilLayers.Text = bhName & StringTable.StringTable.GetString(6204) '"Layers
        lblFieldTests.Text = bhName & StringTable.StringTable.GetString(6234) '"Field Tests"

    End Sub

    ''' <summary>
    ''' Copies grid row i + 1 into userBH(i). It does nothing when i is past the array or the slot
    ''' is Nothing, so a grid row without a record is not saved. Columns 0 to 7 hold, in order,
    ''' title, depth, X, Y, Z, water level, azimuth and plunge. Val turns non-numeric text into 0.
    ''' </summary>
    Private Sub LoadBoreholeFromGrid(ByVal i As Integer)

        Try
            If i > UBound(userBH) Then Exit Sub
            If userBH(i) Is Nothing Then Exit Sub

            With userBH(i)
                .Title = dgBoreholes.Rows(i + 1)(0)
                .Depth = Val(dgBoreholes.Rows(i + 1)(1))
                .X = Val(dgBoreholes.Rows(i + 1)(2))
                .Y = Val(dgBoreholes.Rows(i + 1)(3))
                ' Z and the water level are stored multiplied by Previous_Vert_Scale, so a typed Z
                ' of 10 with a scale of 2 is kept as 20.
                .Z = Val(dgBoreholes.Rows(i + 1)(4)) * Previous_Vert_Scale
                ' A missing or blank water-level cell stores -1. A blank cell is also reset to ""
                ' in the grid.
                If dgBoreholes.Rows(i + 1)(5) IsNot Nothing Then
                    If dgBoreholes.Rows(i + 1)(5).ToString.Trim <> "" Then
                        .GWL = Val(dgBoreholes.Rows(i + 1)(5)) * Previous_Vert_Scale
                    Else
                        .GWL = -1
                        dgBoreholes.Rows(i + 1)(5) = ""
                    End If
                Else
                    .GWL = -1
                End If
                .Azimuth = Val(dgBoreholes.Rows(i + 1)(6))
                .Plunge = Val(dgBoreholes.Rows(i + 1)(7))
                ' The user fields are the cells from column 8 on; empty cells are left out.
                .UserData = New Collection
                For j As Integer = 8 To dgBoreholes.Cols.Count - 1
                    If dgBoreholes.Rows(i + 1)(j) IsNot Nothing Then .UserData.Add(dgBoreholes.Rows(i + 1)(j))
                Next
            End With

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, StringTable.StringTable.GetString(6264)) '"Error updating borehole data"
        End Try

    End Sub

#Region "Buttons"

    ''' <summary>
    ''' Asks first, then empties each borehole's layer and test arrays and shrinks userBH to one
    ''' slot. On Error Resume Next skips any failing statement, such as one on a Nothing slot, and
    ''' the loop carries on.
    ''' </summary>
    Private Sub ClearAllBoreholes(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutBoreholes.Click

        On Error Resume Next
        If MsgBox(StringTable.StringTable.GetString(6308), vbQuestion Or vbYesNo) = vbNo Then Exit Sub '"Are you sure you want to remove all boreholes?"

        Dim i As Integer
        For i = 0 To UBound(userBH)
            Array.Clear(userBH(i).Layers, 0, userBH(i).Layers.Length)
            Array.Clear(userBH(i).FieldTests, 0, userBH(i).FieldTests.Length)
        Next

        ' ReDim without Preserve leaves one fresh empty slot, not an empty array. The grid keeps
        ' only its header row.
        ReDim userBH(0)
        dgBoreholes.Rows.Count = 1

    End Sub

    ''' <summary>
    ''' With only the header left, RebuildSoilLayers finds no rows and so leaves the selected
    ''' borehole's Layers array all cleared.
    ''' </summary>
    Private Sub ClearSoilLayersGrid(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutLayers.Click

        dgSoilLayers.Rows.Count = 1
        RebuildSoilLayers()

    End Sub

    Private Sub ClearSptGrid(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutTests.Click

        dgSPT.Rows.Count = 1
        LoadFieldTests()

    End Sub

#End Region

    Private Sub ShowHelp(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Extra.Show_NovoHelp(Me, StringTable.StringTable.GetString(6404)) '"nv-boreholes&soillayers&fieldtests")
    End Sub

#Region "Boreholes"

    ''' <summary>
    ''' The header row (0) is ignored, and grid row n selects borehole n - 1.
    ''' </summary>
    Private Sub OnBoreholeRowChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgBoreholes.RowColChange

        If dgBoreholes.Row <= 0 Then Exit Sub
        SelectBorehole(dgBoreholes.Row - 1)

    End Sub

    '''''
    ''''' USER ADDED A BOREHOLE RECORD (!!!)
    '''''
    Private Sub dgBoreholes_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles dgBoreholes.AfterEdit

        ' Any cell edit saves the whole row back through LoadBoreholeFromGrid.
        LoadBoreholeFromGrid(e.Row - 1)

    End Sub

#End Region

#Region "Layers"

    Private Sub dgBoreholes_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles dgBoreholes.AfterRowColChange

        If userBH Is Nothing Then Exit Sub
        ' The total uses userBH.Length, so hidden boreholes and empty slots are counted.
        lblBH.Text = StringTable.StringTable.GetString(6414) & userBH.Length & StringTable.StringTable.GetString(6430) '"Boreholes: "" ("" total)"

    End Sub

    ''' <summary>
    ''' Writes the edited layer row into the selected borehole's Layers at index Row - 1, and uses
    ''' AddLayer when that slot is empty. Thickness is stored times mySceneProps.VerticalScale: 2
    ''' typed with a scale of 3 is kept as 6. Errors, such as a row past the end of Layers, appear
    ''' in a message box.
    ''' </summary>
    Private Sub SaveSoilLayer(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles dgSoilLayers.AfterEdit

        Try
            If bFillingGrids Then Exit Sub
            If userBH(dgBoreholes.Row - 1) Is Nothing Then Exit Sub

            Dim Row As Integer
            Row = dgSoilLayers.Row

            Dim dThick As Single = Val(dgSoilLayers.Rows(Row)(0))
            Dim sText As String = ""
            If dgSoilLayers.Rows(Row)(1) IsNot Nothing Then sText = dgSoilLayers.Rows(Row)(1)

            With userBH(dgBoreholes.Row - 1)

                If .Layers(Row - 1) Is Nothing Then
                    ' ADD NEW LAYER
                    Call .AddLayer(dThick * mySceneProps.VerticalScale, sText, Row - 1)
                Else
                    ' UPDATE LAYER
                    .Layers(Row - 1).Thickness = dThick * mySceneProps.VerticalScale
                    .Layers(Row - 1).Texture = sText
                End If

                ' Refreshes this row's texture picture and colour cell from the layer's texture
                ' name.
                UpdateSoilImage(Row)

            End With

            UpdateTotalDepth()

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, StringTable.StringTable.GetString(6454)) '"Error updating layer data"
        End Try

    End Sub

    ''' <summary>
    ''' Finds the thickness column by a name from the string table, not by its index.
    ''' </summary>
    Private Sub UpdateTotalDepth()

        Dim dTotalDepth As Single
        Dim i As Integer
        For i = 1 To dgSoilLayers.Rows.Count - 1
            ' Sums the thickness column of the shown rows as typed, before vertical scaling. For
            ' example, 1.5, 2 and 0.5 show "Depth: 4".
            If dgSoilLayers.Rows(i)(StringTable.StringTable.GetString(6502)) IsNot Nothing And dgSoilLayers.Rows(i).Visible Then dTotalDepth += Val(dgSoilLayers.Rows(i)(StringTable.StringTable.GetString(6502)))
        Next
        lblTotalDepth.Text = StringTable.StringTable.GetString(6510) & dTotalDepth '"Depth: "

    End Sub

#End Region

#Region "SPT"

    ''' <summary>
    ''' Saves the edited field-test row into FieldTests at index Row - 1. It returns when the
    ''' borehole grid has no valid selection or when the form's Tag equals string-table entry 6158.
    ''' A missing test is first created with zero depth and value, then both fields are overwritten.
    ''' Depth is scaled by Previous_Vert_Scale, the value is stored as typed, and the chart is
    ''' redrawn from the grid.
    ''' </summary>
    Private Sub SaveFieldTest(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles dgSPT.AfterEdit

        Try
            Dim Row As Integer = dgSPT.Row

            If Not dgBoreholes.Selection.IsValid Or Me.Tag = StringTable.StringTable.GetString(6158) Then Exit Sub '"setting"
            If userBH(dgBoreholes.Row - 1) Is Nothing Then Exit Sub

            With userBH(dgBoreholes.Row - 1)
                If .FieldTests(Row - 1) Is Nothing Then
                    ' ADD NEW TEST
                    Call .AddFieldTest(0, 0, Row - 1)
                End If

                .FieldTests(Row - 1).Depth = Val(dgSPT.Rows(Row)(0)) * Previous_Vert_Scale
                .FieldTests(Row - 1).Value = Val(dgSPT.Rows(Row)(1))
            End With

            FillChartFromGrid()

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, StringTable.StringTable.GetString(6542)) '"Error updating Field Tests data"
        End Try

    End Sub

#End Region

#Region "Grouping"

    ''' <summary>
    ''' Any error from opening the grouping dialog is skipped by On Error Resume Next.
    ''' </summary>
    Private Sub ShowGroupingDialog(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnGroupManager.LinkClicked

        On Error Resume Next
        frmGrouping.ShowDialog()

    End Sub

#End Region

#Region "Image Add"

    ''' <summary>
    ''' Looks up the row's texture text in SoilTypes and reads, by late binding, the property named
    ''' by string-table entry 6104. From that it uses TextureFilePath and DominantColor. The picture
    ''' goes into column 2 only when the file exists under the startup folder. The colour goes into
    ''' column 3 either way. Any error appears in a critical message box.
    ''' </summary>
    Private Sub UpdateSoilImage(ByVal Row As Integer)

        Try
            If dgSoilLayers.Rows(Row)(1) Is Nothing Then Exit Sub

            Dim LayerText As String = dgSoilLayers.Rows(Row)(1).ToString

            If System.IO.File.Exists(Application.StartupPath & "\" & CallByName(SoilTypes(LayerText), StringTable.StringTable.GetString(6104), CallType.Get).TextureFilePath) Then
                dgSoilLayers.SetCellImage(Row, 2, Image.FromFile(Application.StartupPath & "\" & CallByName(SoilTypes(LayerText), StringTable.StringTable.GetString(6104), CallType.Get).TextureFilePath))
            End If

            dgSoilLayers.Rows(Row)(3) = CallByName(SoilTypes(LayerText), StringTable.StringTable.GetString(6104), CallType.Get).DominantColor

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try

    End Sub

#End Region

#Region "User Edit Layers"

    ''' <summary>
    ''' Shift+Delete hides the current layer row and marks the layer invisible without removing it,
    ''' so the later layers keep their Row - 1 indexes.
    ''' </summary>
    Private Sub dgSoilLayers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgSoilLayers.KeyDown

        If Not (e.KeyCode = Keys.Delete And e.Shift) Then Exit Sub
        If MsgBox(StringTable.StringTable.GetString(6576), vbQuestion Or vbYesNo) = vbNo Then Exit Sub '"Are you sure you want to remove the selected layer?"

        dgSoilLayers.Rows(dgSoilLayers.Row).Visible = False
        userBH(dgBoreholes.Row - 1).Layers(dgSoilLayers.Row - 1).Visible = False

    End Sub

    ''' <summary>
    ''' Hides the current test row and its record the same way, which leaves every FieldTests index
    ''' in place.
    ''' </summary>
    Private Sub HideFieldTest(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgSPT.KeyDown

        If Not (e.KeyCode = Keys.Delete And e.Shift) Then Exit Sub
        If MsgBox(StringTable.StringTable.GetString(6666), vbQuestion Or vbYesNo) = vbNo Then Exit Sub '"Are you sure you want to remove the selected point?"

        dgSPT.Rows(dgSPT.Row).Visible = False
        userBH(dgBoreholes.Row - 1).FieldTests(dgSPT.Row - 1).Visible = False

    End Sub

    ''' <summary>
    ''' Hides the borehole row and marks its record invisible. The slot stays, so later rows still
    ''' map to their records. Any error is swallowed without a message.
    ''' </summary>
    Private Sub DeleteBorehole(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelBH.Click

        Try
            Dim bhName As String = CStr(dgBoreholes.GetData(dgBoreholes.Row, 0))
            If MsgBox(StringTable.StringTable.GetString(6780) & bhName & StringTable.StringTable.GetString(6866), vbQuestion Or vbYesNo) = vbNo Then Exit Sub '"Are you sure you want to remove the selected borehole ('"') ?"
            dgBoreholes.Rows(dgBoreholes.Row).Visible = False
            userBH(dgBoreholes.Row - 1).Visible = False
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This really removes the grid row, and the rebuild then moves each later layer up one index.
    ''' Removing row 2 of 4 turns the old rows 3 and 4 into indexes 1 and 2. The prompt names the
    ''' borehole, not the layer.
    ''' </summary>
    Private Sub DeleteSoilLayer(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelLayer.Click

        Try
            Dim bhName As String = CStr(dgBoreholes.GetData(dgBoreholes.Row, 0))
            If MsgBox(StringTable.StringTable.GetString(6874) & bhName & StringTable.StringTable.GetString(6866), vbQuestion Or vbYesNo) = vbNo Then Exit Sub '"Are you sure you want to remove the selected layer ('"') ?"
            dgSoilLayers.Rows.Remove(dgSoilLayers.Row)
            RebuildSoilLayers()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a row at the cursor. The code then treats the new row as Row - 1 and the row it
    ''' pushed down as Row. The new layer gets thickness 1 and copies the texture of the row below
    ''' it. On Error Resume Next skips failing steps.
    ''' </summary>
    Private Sub InsertSoilLayer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertLayer.Click

        On Error Resume Next
        dgSoilLayers.Rows.Insert(dgSoilLayers.Row)
        dgSoilLayers.SetData(dgSoilLayers.Row - 1, 0, 1)
        dgSoilLayers.SetData(dgSoilLayers.Row - 1, 1, dgSoilLayers.GetData(dgSoilLayers.Row, 1))
        RebuildSoilLayers()

    End Sub

    ''' <summary>
    ''' Row 1 is the first data row, so a layer there cannot move up.
    ''' </summary>
    Private Sub MoveSoilLayerUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLayerUp.Click

        If dgSoilLayers.Row <= 1 Then
            MsgBox(StringTable.StringTable.GetString(6950), vbExclamation) '"Error: Cannot move selected layer up, layer is already at the top!"
            Exit Sub
        End If

        dgSoilLayers.Rows.Move(dgSoilLayers.Row, dgSoilLayers.Row - 1)
        RebuildSoilLayers()

    End Sub

    ''' <summary>
    ''' The last grid row cannot move down. After either move, the rebuild swaps the two layers'
    ''' array indexes to match.
    ''' </summary>
    Private Sub MoveSoilLayerDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLayerDown.Click

        If dgSoilLayers.Row >= dgSoilLayers.Rows.Count - 1 Then
            MsgBox(StringTable.StringTable.GetString(7016), vbExclamation) '"Error: Cannot move selected layer down, layer is already at the bottom!"
            Exit Sub
        End If

        dgSoilLayers.Rows.Move(dgSoilLayers.Row, dgSoilLayers.Row + 1)
        RebuildSoilLayers()

    End Sub

#End Region

#Region "Reset"

    ''' <summary>
    ''' Adds a blank, selected grid row without creating a userBH slot for it, so
    ''' LoadBoreholeFromGrid skips its edits until a record exists at that index.
    ''' </summary>
    Private Sub AddBorehole(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewBH.Click

        dgBoreholes.Rows.Count += 1
        dgBoreholes.Row = dgBoreholes.Rows.Count - 1
        ResetGridRows()

    End Sub

    ''' <summary>
    ''' Does nothing when the selected borehole's slot is Nothing.
    ''' </summary>
    Private Sub RebuildSoilLayers()

        Dim i As Short
        If userBH(dgBoreholes.Row - 1) Is Nothing Then Exit Sub

        With userBH(dgBoreholes.Row - 1)
            ' Clears every slot, then re-adds each row with a thickness at index row - 1, so the
            ' array follows the grid order after a move, insert, delete or clear. Rows with no
            ' thickness leave their slot Nothing, and a hidden row's layer stays hidden.
            Array.Clear(.Layers, 0, .Layers.Length)

            For i = 1 To dgSoilLayers.Rows.Count - 1
                If dgSoilLayers.Rows(i)(0) IsNot Nothing Then
                    ' Thickness is scaled as in SaveSoilLayer, so 1.5 with a vertical scale of 2
                    ' becomes 3, and non-numeric text becomes 0.
                    .AddLayer(Val(dgSoilLayers.Rows(i)(0)) * mySceneProps.VerticalScale, dgSoilLayers.Rows(i)(1), i - 1)
                    .Layers(i - 1).Visible = dgSoilLayers.Rows(i).Visible
                End If
            Next

        End With

    End Sub

#End Region

End Class
