' Stand-in for the ComponentOne FlexGrid grid (C1.Win.C1FlexGrid), built on DataGridView; row 0 is the header row.
Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' Maps the grid's indexes onto a DataGridView one row apart, so grid row n is base row n-1.
    ''' Row, Column and the collections are thin views made on demand over the base rows and
    ''' columns. Editing with a ComboList or an Editor goes through a control laid over the cell.
    ''' Edit and current-cell changes are turned into the grid's AfterEdit, AfterAddRow,
    ''' RowColChange and AfterRowColChange events.
    ''' </summary>
    Public Enum AllowMergingEnum
        None
        Free
        FixedOnly
    End Enum
    Public Enum AllowResizingEnum
        None
        Columns
        ColumnsUniform
    End Enum
    Public Enum AllowSortingEnum
        None
        SingleColumn
    End Enum
    Public Enum KeyActionEnum
        None
        MoveDown
        MoveAcross
    End Enum
    <Flags> Public Enum ScrollFlags
        None = 0
        DelayedScroll = 1
    End Enum
    Public Enum SelectionModeEnum
        [Default]
        Cell
        Row
        ListBox
    End Enum
    Public Enum ShowSortPositionEnum
        None
        Both
    End Enum
    Public Enum VisualStyle
        Custom
        Office2007Blue
    End Enum
    Public Enum ImageAlignEnum
        Stretch
        Tile
    End Enum
    <Flags> Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    Public Class CellRange
        Public r1, c1, r2, c2 As Integer
        Public Sub New(ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
        End Sub
        Public ReadOnly Property IsValid As Boolean
            Get
                Return r1 >= 0 AndAlso c1 >= 0
            End Get
        End Property
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class
    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)

    Public Class RangeEventArgs
        Inherits EventArgs
        Public ReadOnly Property OldRange As CellRange
        Public ReadOnly Property NewRange As CellRange
        Public Sub New(ByVal oldRange As CellRange, ByVal newRange As CellRange)
            Me.OldRange = oldRange : Me.NewRange = newRange
        End Sub
    End Class
    Public Delegate Sub RangeEventHandler(ByVal sender As Object, ByVal e As RangeEventArgs)

    Public Class CellStyle
        Public Property BackgroundImageLayout As ImageAlignEnum
    End Class
    Public Class CellStyleCollection
        Public ReadOnly Property Normal As New CellStyle
        Public ReadOnly Property Alternate As New CellStyle
    End Class

    ''' <summary>A grid row by index: row 0 is the header (column captions), data rows from 1.</summary>
    Public Class Row
        Private ReadOnly g As C1FlexGrid
        Public ReadOnly Property Index As Integer
        Public Property AllowMerging As Boolean
        Friend Sub New(ByVal grid As C1FlexGrid, ByVal i As Integer)
            g = grid : Index = i
        End Sub
        ''' <summary>Cell value by column index or column name.</summary>
        Default Public Property Item(ByVal col As Object) As Object
            Get
                Return g.GetData(Index, g.ColIndex(col))
            End Get
            Set(ByVal value As Object)
                g.SetData(Index, g.ColIndex(col), value)
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return If(Index = 0, g.ColumnHeadersVisible, g.BaseRow(Index).Visible)
            End Get
            Set(ByVal value As Boolean)
                If Index = 0 Then g.ColumnHeadersVisible = value Else g.BaseRow(Index).Visible = value
            End Set
        End Property
        Public Property Selected As Boolean
            Get
                Return Index > 0 AndAlso g.BaseRow(Index).Selected
            End Get
            Set(ByVal value As Boolean)
                If Index > 0 Then g.BaseRow(Index).Selected = value
            End Set
        End Property
    End Class

    Public Class RowCollection
        Private ReadOnly g As C1FlexGrid
        Private _def, _min As Integer
        Friend Sub New(ByVal grid As C1FlexGrid)
            g = grid
        End Sub
        ''' <summary>Header row plus data rows (the new-row line is not counted); setting it adds or
        ''' removes data rows at the end.</summary>
        Public Property Count As Integer
            Get
                Return 1 + g.DataRowCount
            End Get
            Set(ByVal value As Integer)
                g.SetDataRowCount(value - 1)
            End Set
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return New Row(g, index)
            End Get
        End Property
        Public Property DefaultSize As Integer
            Get
                Return _def
            End Get
            Set(ByVal value As Integer)
                _def = value : g.RowTemplate.Height = Math.Max(_def, _min)
            End Set
        End Property
        Public Property MinSize As Integer
            Get
                Return _min
            End Get
            Set(ByVal value As Integer)
                _min = value : g.RowTemplate.Height = Math.Max(_def, _min)
            End Set
        End Property
        ''' <summary>Inserts an empty data row at index; the rows from index on move down.</summary>
        Public Sub Insert(ByVal index As Integer)
            g.BaseRows.Insert(index - 1, 1)
        End Sub
        Public Sub Remove(ByVal index As Integer)
            g.BaseRows.RemoveAt(index - 1)
        End Sub
        ''' <summary>Moves a data row to another index; the current cell follows it.</summary>
        Public Sub Move(ByVal indexOld As Integer, ByVal indexNew As Integer)
            Dim r = g.BaseRow(indexOld), c = Math.Max(g.Col, 0), cur = (g.Row = indexOld)
            g.BaseRows.RemoveAt(indexOld - 1)
            g.BaseRows.Insert(indexNew - 1, r)
            If cur Then g.Row = indexNew : g.Col = c
        End Sub
    End Class

    Public Class Column
        Friend ReadOnly C As DataGridViewColumn
        Friend Sub New(ByVal col As DataGridViewColumn)
            C = col
        End Sub
        Public Property Name As String
            Get
                Return C.Name
            End Get
            Set(ByVal value As String)
                C.Name = value
            End Set
        End Property
        Public Property Caption As String
            Get
                Return C.HeaderText
            End Get
            Set(ByVal value As String)
                C.HeaderText = value
            End Set
        End Property
        ''' <summary>"|"-separated choices; when set, the cell edits through a drop-down.</summary>
        Public Property ComboList As String = ""
        ''' <summary>A control shown over the cell instead of the text editor.</summary>
        Public Property Editor As Control
        Public Property Visible As Boolean
            Get
                Return C.Visible
            End Get
            Set(ByVal value As Boolean)
                C.Visible = value
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return C.Width
            End Get
            Set(ByVal value As Integer)
                C.Width = value
            End Set
        End Property
        Public ReadOnly Property Index As Integer
            Get
                Return C.Index
            End Get
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly g As C1FlexGrid
        Friend Sub New(ByVal grid As C1FlexGrid)
            g = grid
        End Sub
        Public Property Count As Integer
            Get
                Return g.ColumnCount
            End Get
            Set(ByVal value As Integer)
                ' Mono gives the new-row line no cell for a column added while the current cell is
                ' on that line, so the current cell leaves it first.
                If g.CurrentCell IsNot Nothing AndAlso g.CurrentCell.RowIndex = g.NewRowIndex Then g.CurrentCell = Nothing
                While g.ColumnCount < value
                    g.Columns.Add("Column" & g.ColumnCount, "")
                End While
                While g.ColumnCount > value
                    g.Columns.RemoveAt(g.ColumnCount - 1)
                End While
            End Set
        End Property
        ''' <summary>Column by index or by name.</summary>
        Default Public ReadOnly Property Item(ByVal key As Object) As Column
            Get
                Dim c = g.Columns(g.ColIndex(key))
                If c.Tag Is Nothing Then c.Tag = New Column(c)
                Return DirectCast(c.Tag, Column)
            End Get
        End Property
    End Class

    Public Class C1FlexGrid
        Inherits DataGridView

        Public Event AfterEdit As RowColEventHandler
        Public Event AfterAddRow As RowColEventHandler
        Public Event RowColChange As EventHandler
        Public Event AfterRowColChange As RangeEventHandler

        Private _selMode As SelectionModeEnum, _border As Util.BaseControls.BorderStyleEnum
        Private _last As New CellRange(-1, -1, -1, -1)
        Private _combo As ComboBox, _shown As Control, _er, _ec As Integer, _adding As Boolean

        Public ReadOnly Property Styles As New CellStyleCollection
        ''' <summary>
        ''' AllowMerging, AutoClipboard, ExtendLastCol, KeyActionEnter and the other settings down
        ''' to VisualStyle are only stored. Unlike C1FlexGrid, this grid merges no cells, copies
        ''' nothing to the clipboard and does not stretch the last column to fill the width.
        ''' </summary>
        Public Property AllowMerging As AllowMergingEnum
        Public Property AllowMergingFixed As AllowMergingEnum
        Public Property AllowResizing As AllowResizingEnum
        Public Property AllowSorting As AllowSortingEnum
        Public Property AutoClipboard As Boolean
        Public Property KeyActionEnter As KeyActionEnum
        Public Property ScrollOptions As ScrollFlags
        Public Property ShowSortPosition As ShowSortPositionEnum
        Public Property ShowCellLabels As Boolean
        Public Property ExtendLastCol As Boolean
        Public Property StyleInfo As String
        Public Property VisualStyle As VisualStyle

        Public Sub New()
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            RowHeadersWidth = 24
            DefaultCellStyle.DataSourceNullValue = Nothing
        End Sub

        Public Shadows ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection

        Friend ReadOnly Property BaseRows As DataGridViewRowCollection
            Get
                Return MyBase.Rows
            End Get
        End Property
        Friend Function BaseRow(ByVal r As Integer) As DataGridViewRow
            Return MyBase.Rows(r - 1)
        End Function
        Friend ReadOnly Property DataRowCount As Integer
            Get
                Return MyBase.Rows.Count - If(NewRowIndex >= 0, 1, 0)
            End Get
        End Property
        Friend Sub SetDataRowCount(ByVal n As Integer)
            If ColumnCount = 0 AndAlso n > 0 Then Cols.Count = 1
            Dim have = DataRowCount
            If n > have Then MyBase.Rows.Add(n - have)
            For i = have - 1 To Math.Max(n, 0) Step -1
                MyBase.Rows.RemoveAt(i)
            Next
        End Sub
        Friend Function ColIndex(ByVal key As Object) As Integer
            If Not TypeOf key Is String Then Return CInt(key)
            Dim c = Columns(CStr(key))
            If c Is Nothing Then Throw New ArgumentException("No column named '" & CStr(key) & "'.")
            Return c.Index
        End Function

        ''' <summary>Columns as "Name=Caption=Width=ComboList" entries separated by ";" (only Name
        ''' is required); setting it replaces all columns. Lets a form's .resx define the columns.</summary>
        Public Property ColumnInfo As String
            Get
                Return String.Join(";", Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name & "=" & c.HeaderText & "=" & c.Width & "=" & Cols(c.Index).ComboList))
            End Get
            Set(ByVal value As String)
                Columns.Clear()
                For Each entry In value.Split(";"c)
                    Dim f = entry.Split("="c)
                    Dim c = Columns(Columns.Add(f(0).Trim, If(f.Length > 1, f(1), f(0).Trim)))
                    If f.Length > 2 AndAlso f(2) <> "" Then c.Width = CInt(f(2))
                    If f.Length > 3 Then Cols(c.Index).ComboList = f(3)
                Next
            End Set
        End Property

        Public Property AllowAddNew As Boolean
            Get
                Return AllowUserToAddRows
            End Get
            Set(ByVal value As Boolean)
                AllowUserToAddRows = value
            End Set
        End Property
        Public Property AllowDelete As Boolean
            Get
                Return AllowUserToDeleteRows
            End Get
            Set(ByVal value As Boolean)
                AllowUserToDeleteRows = value
            End Set
        End Property
        Public Shadows Property SelectionMode As SelectionModeEnum
            Get
                Return _selMode
            End Get
            Set(ByVal value As SelectionModeEnum)
                _selMode = value
                MyBase.SelectionMode = If(value = SelectionModeEnum.Row OrElse value = SelectionModeEnum.ListBox, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
                MultiSelect = (value = SelectionModeEnum.ListBox)
            End Set
        End Property
        Public Shadows Property BorderStyle As Util.BaseControls.BorderStyleEnum
            Get
                Return _border
            End Get
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                _border = value
                MyBase.BorderStyle = If(value = Util.BaseControls.BorderStyleEnum.None, System.Windows.Forms.BorderStyle.None, If(value = Util.BaseControls.BorderStyleEnum.Light3D, System.Windows.Forms.BorderStyle.Fixed3D, System.Windows.Forms.BorderStyle.FixedSingle))
            End Set
        End Property

        ''' <summary>The current row (0 is the header, -1 none).</summary>
        Public Property Row As Integer
            Get
                Return If(CurrentCell Is Nothing, -1, CurrentCell.RowIndex + 1)
            End Get
            Set(ByVal value As Integer)
                If value < 1 OrElse value > MyBase.Rows.Count Then
                    CurrentCell = Nothing
                ElseIf ColumnCount > 0 Then
                    CurrentCell = MyBase.Rows(value - 1).Cells(Math.Max(Col, 0))
                End If
            End Set
        End Property
        Public Property Col As Integer
            Get
                Return If(CurrentCell Is Nothing, -1, CurrentCell.ColumnIndex)
            End Get
            Set(ByVal value As Integer)
                If CurrentCell IsNot Nothing Then CurrentCell = MyBase.Rows(CurrentCell.RowIndex).Cells(value)
            End Set
        End Property
        Public ReadOnly Property Selection As CellRange
            Get
                ' Selection is always just the current cell, so a multi-cell or multi-row
                ' selection is not reported, unlike C1FlexGrid, whose Selection spans the whole
                ' selected range.
                Return New CellRange(Row, Col, Row, Col)
            End Get
        End Property

        Public Function GetData(ByVal row As Integer, ByVal col As Integer) As Object
            If row = 0 Then Return Columns(col).HeaderText
            Return MyBase.Rows(row - 1).Cells(col).Value
        End Function
        Public Sub SetData(ByVal row As Integer, ByVal col As Integer, ByVal value As Object)
            If row = 0 Then Columns(col).HeaderText = Convert.ToString(value) Else MyBase.Rows(row - 1).Cells(col).Value = value
        End Sub
        ''' <summary>Shows an image in a cell (kept in the cell's Tag, drawn by OnCellPainting).</summary>
        Public Sub SetCellImage(ByVal row As Integer, ByVal col As Integer, ByVal img As Image)
            MyBase.Rows(row - 1).Cells(col).Tag = img
            InvalidateCell(col, row - 1)
        End Sub
        ''' <summary>First row from rowStart whose text in col equals (or, without fullMatch, starts
        ''' with) text; with wrap the search goes on from row 1. -1 when none.</summary>
        Public Function FindRow(ByVal text As String, ByVal rowStart As Integer, ByVal col As Integer, ByVal caseSensitive As Boolean, ByVal fullMatch As Boolean, ByVal wrap As Boolean) As Integer
            Dim n = Rows.Count, cmp = If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            For i = Math.Max(rowStart, 1) To If(wrap, Math.Max(rowStart, 1) + n - 2, n - 1)
                Dim r = If(i >= n, i - n + 1, i)
                Dim s = Convert.ToString(GetData(r, col))
                If If(fullMatch, String.Equals(s, text, cmp), s.StartsWith(text, cmp)) Then Return r
            Next
            Return -1
        End Function
        ''' <summary>Sorts the data rows by the text of one column.</summary>
        Public Overloads Sub Sort(ByVal flags As SortFlags, ByVal col As Integer)
            ' Values are compared as text with case ignored, and only the Descending flag is read.
            ' C1FlexGrid's SortFlags can also choose case-sensitive or value-based comparison,
            ' which this grid does not offer.
            Dim sign = If((flags And SortFlags.Descending) <> 0, -1, 1)
            MyBase.Sort(Comparer(Of DataGridViewRow).Create(Function(a, b) sign * String.Compare(Convert.ToString(a.Cells(col).Value), Convert.ToString(b.Cells(col).Value), StringComparison.CurrentCultureIgnoreCase)))
        End Sub
        Public Sub ShowCell(ByVal row As Integer, ByVal col As Integer)
            If row >= 1 AndAlso MyBase.Rows(row - 1).Visible AndAlso Columns(col).Visible Then FirstDisplayedCell = MyBase.Rows(row - 1).Cells(col)
        End Sub

        Protected Overrides Sub OnColumnAdded(ByVal e As DataGridViewColumnEventArgs)
            MyBase.OnColumnAdded(e)
            ' Header clicks never sort here, whatever AllowSorting holds, unlike C1FlexGrid, where
            ' AllowSorting lets a click on a column header sort by that column.
            e.Column.SortMode = DataGridViewColumnSortMode.NotSortable
        End Sub

        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.Handled Then Return
            Dim img = TryCast(MyBase.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, Image)
            If img Is Nothing Then Return
            e.Paint(e.CellBounds, DataGridViewPaintParts.All)
            Dim r = e.CellBounds
            r.Inflate(-2, -2)
            If Styles.Normal.BackgroundImageLayout = ImageAlignEnum.Tile Then
                Using b As New TextureBrush(img)
                    e.Graphics.FillRectangle(b, r)
                End Using
            Else
                e.Graphics.DrawImage(img, r)
            End If
            e.Handled = True
        End Sub

        Protected Overrides Sub OnCellDoubleClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso Not IsCurrentCellInEditMode Then BeginEdit(True)
        End Sub
        ' A column with an Editor or a ComboList edits through that control, shown over the cell.
        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            MyBase.OnCellBeginEdit(e)
            _adding = (e.RowIndex = NewRowIndex)
            Dim c = Cols(e.ColumnIndex), ed = c.Editor
            If ed Is Nothing AndAlso c.ComboList = "" Then
                ' Mono parses what is typed to the type of the value that the cell holds, so the
                ' cell holds its text while it is edited and takes whatever is typed.
                Dim cell = MyBase.Rows(e.RowIndex).Cells(e.ColumnIndex)
                If cell.Value IsNot Nothing Then cell.Value = Convert.ToString(cell.Value)
                Return
            End If
            e.Cancel = True
            If ed Is Nothing Then
                If _combo Is Nothing Then
                    _combo = New ComboBox With {.Visible = False}
                    AddHandler _combo.SelectionChangeCommitted, Sub() CommitCombo()
                    AddHandler _combo.Leave, Sub() CommitCombo()
                    AddHandler _combo.KeyDown, Sub(s, k)
                                                   If k.KeyCode = Keys.Enter Then CommitCombo() Else If k.KeyCode = Keys.Escape Then HideEditor()
                                               End Sub
                End If
                _combo.Items.Clear()
                _combo.Items.AddRange(c.ComboList.Split("|"c))
                _combo.Text = Convert.ToString(GetData(e.RowIndex + 1, e.ColumnIndex))
                ed = _combo
            End If
            _er = e.RowIndex + 1 : _ec = e.ColumnIndex
            ed.Parent = Me
            ed.Bounds = GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
            ed.Visible = True
            ed.BringToFront()
            ed.Focus()
            _shown = ed
        End Sub
        Private Sub CommitCombo()
            If _shown IsNot _combo Then Return
            HideEditor()
            SetData(_er, _ec, _combo.Text)
            RaiseEvent AfterEdit(Me, New RowColEventArgs(_er, _ec))
        End Sub
        Private Sub HideEditor()
            Dim s = _shown
            _shown = Nothing
            If s IsNot Nothing Then s.Visible = False
        End Sub
        Protected Overrides Sub OnScroll(ByVal e As ScrollEventArgs)
            MyBase.OnScroll(e)
            HideEditor()
        End Sub

        ' Mono commits a row typed into the new-row line only after CellEndEdit, so the events for
        ' an edit there wait for it. An edit begun on the new-row line that left a row raises AfterAddRow.
        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            Dim r = e.RowIndex + 1, c = e.ColumnIndex, adding = _adding
            _adding = False
            If e.RowIndex = NewRowIndex AndAlso IsHandleCreated Then BeginInvoke(Sub() EditDone(r, c, adding)) Else EditDone(r, c, adding)
        End Sub
        Private Sub EditDone(ByVal r As Integer, ByVal c As Integer, ByVal adding As Boolean)
            If adding AndAlso r - 1 <> NewRowIndex Then RaiseEvent AfterAddRow(Me, New RowColEventArgs(r, c))
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
        End Sub
        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If _shown IsNot Nothing AndAlso (Row <> _er OrElse Col <> _ec) Then HideEditor()
            Dim cur = Selection
            RaiseEvent RowColChange(Me, EventArgs.Empty)
            RaiseEvent AfterRowColChange(Me, New RangeEventArgs(_last, cur))
            _last = cur
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None
        Flat
        Light3D
        ThinButtonBorder
    End Enum
End Namespace
