' Keeps the selected borehole's field tests in step with the dgSPT grid and applies site-wide
' changes to the borehole grid. LoadFieldTests rebuilds the FieldTests array from dgSPT and runs
' after each test row is inserted or deleted. The elevation, shift and scale actions walk
' dgBoreholes from row 1 and skip rows whose column 1 is empty. They change columns 2 to 4 in
' place, then call LoadBoreholeFromGrid(i - 1) so each borehole object matches its grid row.
' Elevations come from a web service, queried once per row after converting the UTM x and y to
' latitude and longitude.
Imports System.IO
Imports Microsoft.VisualBasic.ControlChars
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Drawing2D
Imports vb = Microsoft.VisualBasic
Imports System.Xml

Partial Public Class frmBoreholes
    Inherits System.Windows.Forms.Form

    Private Sub LoadFieldTests()
        Dim i As Short
        Dim objBH As clsBorehole

        ' Grid row r maps to userBH(r - 1), and nothing is changed when the selected row has no
        ' borehole object.
        If Not userBH(dgBoreholes.Row - 1) Is Nothing Then
            objBH = userBH(dgBoreholes.Row - 1)
            ' Clears every slot before refilling them from the grid.
            Array.Clear(objBH.FieldTests, 0, objBH.FieldTests.Length)
            ' Column 0 is multiplied by Previous_Vert_Scale and column 1 is read with CSng, which
            ' throws when column 0 is filled but column 1 is empty or not numeric.
            For i = 1 To dgSPT.Rows.Count - 1
                ' Rows with an empty first column are skipped. Slot i - 1 stays in step with grid
                ' row i, and a hidden row's test stays hidden.
                If Not dgSPT.Rows(i)(0) Is Nothing Then objBH.AddFieldTest(Val(dgSPT.Rows(i)(0)) * Previous_Vert_Scale, CSng(dgSPT.Rows(i)(1)), i - 1)
                If objBH.FieldTests(i - 1) IsNot Nothing Then objBH.FieldTests(i - 1).Visible = dgSPT.Rows(i).Visible
            Next i
            objBH = Nothing
        End If

    End Sub

    Private Sub AddSptRow(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertTest.Click
        ' A failing step is skipped rather than raised, so LoadFieldTests still runs afterwards.
        On Error Resume Next

        dgSPT.Rows.Insert(dgSPT.Row)
        ' The new row at Row - 1 gets 0 in column 0 and copies column 1 from the row at dgSPT.Row.
        dgSPT.SetData(dgSPT.Row - 1, 0, 0)
        dgSPT.SetData(dgSPT.Row - 1, 1, dgSPT.GetData(dgSPT.Row, 1))

        LoadFieldTests()

    End Sub

    Private Sub RemoveSptRow(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelTest.Click
        Try

            Dim bhName As String
            ' The prompt names the selected borehole from column 0 of dgBoreholes, not the test
            ' row being removed.
            bhName = CStr(dgBoreholes.GetData(dgBoreholes.Row, 0))
            If MsgBox("Are you sure to delete the test " & bhName & "?", vb.MsgBoxStyle.Question Or vb.MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
            dgSPT.Rows.Remove(dgSPT.Row)
            LoadFieldTests()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub GetElevations(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkGetElevations.LinkClicked
        Try
            Dim i As Short
            Dim lon As Single, lat As Single
            Dim iAns As MsgBoxResult = MsgBox("Are you sure to get the ground elevation at each setup?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel)
            If iAns = MsgBoxResult.Cancel Then Exit Sub
            Dim _x As Single, _y As Single

            ' The dialog is modal. Only when it sets _blnGoAhead does the loop run, and its zone
            ' letter and number are used as the UTM zone for every row.
            Dim objForm As New frmGoogleEarth
            With objForm
                ._blnElevationsWebservice = True

                .ShowDialog()

                If ._blnGoAhead = False Then
                    Exit Sub
                End If
                GE_ZoneLetter = .cmbZoneLetter.Text
                GE_ZoneNumber = Val(.cmbZoneNumber.Text)
            End With
            Dim xmlDoc As New XmlDocument()
            Me.Cursor = Cursors.WaitCursor

            For i = 1 To dgBoreholes.Rows.Count - 1
                If dgBoreholes.GetData(i, 1) Is Nothing = True Then GoTo nextone
                _x = CSng((dgBoreholes.GetData(i, 2)).ToString)
                _y = CSng((dgBoreholes.GetData(i, 3)).ToString)
                getLatLong_UTM(GE_ZoneNumber, GE_ZoneLetter, _x, _y, lat, lon)

                Dim xmlSettings As New XmlReaderSettings()
                xmlSettings.DtdProcessing = DtdProcessing.Ignore
                ' Longitude is sent as x and latitude as y. One XmlDocument is reused for every
                ' row, and each Load replaces its content.
                Using xmlReader As XmlReader = XmlReader.Create(My.Settings.ElevationServiceUrl & "?x=" & lon & "&y=" & lat & "&units=meters&output=xml", xmlSettings)
                    xmlDoc.Load(xmlReader)
                End Using

                ' The first Elevation element's text, rounded to three decimals, becomes column 4.
                ' For example, 123.45678 is stored as 123.457.
                dgBoreholes.SetData(i, 4, Math.Round(Val(xmlDoc.GetElementsByTagName("Elevation").Item(0).InnerText), 3))
                LoadBoreholeFromGrid(i - 1)

                ' Each request blocks, so DoEvents lets the form repaint between rows.
                System.Windows.Forms.Application.DoEvents()

nextone:
            Next i

        Catch ex As Exception
            ' Any failure, such as a bad coordinate, a network error or a missing Elevation
            ' element, ends the loop, and rows already done keep their new elevations.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try

        ' This runs after the Try block, so the cursor is reset on both success and failure.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ShiftBoreholes(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTransform.LinkClicked
        Dim i As Short
        If MsgBox("Are you sure to translate the entire site?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub

        For i = 1 To dgBoreholes.Rows.Count - 1
            If dgBoreholes.GetData(i, 1) Is Nothing = True Then GoTo nextone
            ' Val reads a blank offset box as 0. For example, x 1000 with dx 25 becomes 1025.
            dgBoreholes.SetData(i, 2, Val(dgBoreholes.GetData(i, 2)) + Val(txt_dx.Text))
            dgBoreholes.SetData(i, 3, Val(dgBoreholes.GetData(i, 3)) + Val(txt_dy.Text))
            dgBoreholes.SetData(i, 4, Val(dgBoreholes.GetData(i, 4)) + Val(txt_dZ.Text))

            LoadBoreholeFromGrid(i - 1)
            dgBoreholes.Refresh()
nextone:
        Next i
        ' The offsets are reset to 0, so clicking again does not repeat the same shift.
        txt_dx.Text = 0
        txt_dy.Text = 0
        txt_dZ.Text = 0

    End Sub

    Private Sub ScaleBoreholes(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkScale.LinkClicked
        Dim i As Short

        If MsgBox("Are you sure to transform the entire site?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
        ' A blank box counts as 1, so that axis is unchanged.
        If txt_Alpha.Text.Trim = "" Then txt_Alpha.Text = 1
        If txt_Beta.Text.Trim = "" Then txt_Beta.Text = 1
        If txt_Gamma.Text.Trim = "" Then txt_Gamma.Text = 1

        For i = 1 To dgBoreholes.Rows.Count - 1
            If dgBoreholes.GetData(i, 1) Is Nothing = True Then GoTo nextone
            ' Scaling is about the origin. For example, x 200 with Alpha 1.5 gives 300.
            dgBoreholes.SetData(i, 2, Val(dgBoreholes.GetData(i, 2)) * Val(txt_Alpha.Text))
            dgBoreholes.SetData(i, 3, Val(dgBoreholes.GetData(i, 3)) * Val(txt_Beta.Text))
            dgBoreholes.SetData(i, 4, Val(dgBoreholes.GetData(i, 4)) * Val(txt_Gamma.Text))
            LoadBoreholeFromGrid(i - 1)
            dgBoreholes.Refresh()
nextone:
        Next i
        ' The factors are reset to 1, so a later click leaves the site unchanged unless new values
        ' are typed.
        txt_Alpha.Text = 1
        txt_Beta.Text = 1
        txt_Gamma.Text = 1

    End Sub

End Class
