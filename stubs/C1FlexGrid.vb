' Stand-in for C1.Win.C1FlexGrid (the ComponentOne FlexGrid control), written from the calls in
' Form15 (three cash-book grids) and Form4 (C1ConfGrid).
' The cells are kept in a list of rows; row 0 is the fixed header row (captions), column 0 the
' fixed column. A DataGridView (virtual mode) shows them: row 0 as its column headers.
' A click on a column header raises BeforeSort, sorts the rows 1.. by that column (numbers as
' numbers, else text; a second click on the same column reverses) and raises AfterSort.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' Keeps the cells in a plain list of object arrays, with row 0 as the captions, and shows them
    ''' through a virtual-mode DataGridView. Each change made through Item, AddItem, Clear or the
    ''' row and column counts calls Anzeigen, which rebuilds the columns and repaints the view.
    ''' Rows, Cols, Column and GridPrinter hold no cells of their own; they read and write that same
    ''' list.
    ''' </summary>
    Public Delegate Sub SortColEventHandler(sender As Object, e As SortColEventArgs)

    ''' <summary>
    ''' Carries no column and no sort order here, unlike the library's event args, so BeforeSort and
    ''' AfterSort handlers cannot tell which column is being sorted or in which direction.
    ''' </summary>
    Public Class SortColEventArgs
        Inherits EventArgs
    End Class

    Public Enum VisualStyle
        Office2007Blue
    End Enum

    Public Enum AllowSortingEnum
        None
        MultiColumn
    End Enum

    Public Enum AllowDraggingEnum
        None
    End Enum

    <Flags>
    Public Enum EditFlags
        None = 0
    End Enum

    Public Enum DropModeEnum
        Manual
    End Enum

    Public Enum KeyActionEnum
        MoveAcross
    End Enum

    <Flags>
    Public Enum ScrollFlags
        AlwaysVisible = 1
    End Enum

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents mAnsicht As New DataGridView
        Friend ReadOnly mZellen As New List(Of Object())
        Friend mSpalten As Integer
        Private mColumnInfo As String
        Private mSortSpalte As Integer = -1
        Private mAbsteigend As Boolean

        Public Event BeforeSort As SortColEventHandler
        Public Event AfterSort As SortColEventHandler

        Public Sub New()
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            mZellen.Add(New Object() {})
            With mAnsicht
                .Dock = DockStyle.Fill
                .VirtualMode = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
            End With
            Controls.Add(mAnsicht)
        End Sub

        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection

        ' The printer of the grid, with the PrintDocument that prints its cells.
        Public ReadOnly Property PrintParameters As GridPrinter
            Get
                ' A new GridPrinter, and with it a new PrintDocument, is built on every read.
                ' Settings made on one PrintDocument are therefore gone at the next read of
                ' PrintParameters, whereas the library hands out the same printer object each
                ' time.
                Return New GridPrinter(Me)
            End Get
        End Property
        Public Property AllowSorting As AllowSortingEnum = AllowSortingEnum.MultiColumn
        ''' <summary>
        ''' AllowDragging, StyleInfo, VisualStyle, EditOptions, DropMode, KeyActionTab and
        ''' ScrollOptions are only stored here. Nothing reads them, so they change neither the look
        ''' nor the behaviour of the grid, unlike the library, which applies them.
        ''' </summary>
        Public Property AllowDragging As AllowDraggingEnum
        Public Property StyleInfo As String
        Public Property VisualStyle As VisualStyle
        Public Property EditOptions As EditFlags
        Public Property DropMode As DropModeEnum
        Public Property KeyActionTab As KeyActionEnum
        Public Property ScrollOptions As ScrollFlags

        ' "Cols,FixedRows,...,DefaultWidth,Columns:..." : the column count and the default width are used.
        Public Property ColumnInfo As String
            Get
                Return mColumnInfo
            End Get
            Set(value As String)
                mColumnInfo = value
                Dim teile As String() = value.Split(","c)
                Cols.Count = CInt(teile(0))
                If teile.Length > 5 Then
                    For Each c As DataGridViewColumn In mAnsicht.Columns
                        c.Width = CInt(teile(5))
                    Next
                End If
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return mAnsicht.ScrollBars
            End Get
            Set(value As ScrollBars)
                mAnsicht.ScrollBars = value
            End Set
        End Property

        Public Property AllowEditing As Boolean
            Get
                Return Not mAnsicht.ReadOnly
            End Get
            Set(value As Boolean)
                mAnsicht.ReadOnly = Not value
            End Set
        End Property

        Public Property ShowCellLabels As Boolean
            Get
                Return mAnsicht.ShowCellToolTips
            End Get
            Set(value As Boolean)
                mAnsicht.ShowCellToolTips = value
            End Set
        End Property

        Public Property ShowSort As Boolean = True

        ' First visible data row; values outside the rows (e.g. -1) go to the nearest row.
        Public Property TopRow As Integer
            Get
                Return Math.Max(mAnsicht.FirstDisplayedScrollingRowIndex, 0) + 1
            End Get
            Set(value As Integer)
                If mAnsicht.RowCount = 0 Then Exit Property
                mAnsicht.FirstDisplayedScrollingRowIndex = Math.Min(Math.Max(value, 1), mAnsicht.RowCount) - 1
            End Set
        End Property

        ' Cell (row, col); row 0 is the caption row.
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return mZellen(row)(col)
            End Get
            Set(value As Object)
                mZellen(row)(col) = value
                Anzeigen()
            End Set
        End Property

        ' Adds a row; item 0 goes to the fixed column, items past Cols.Count are ignored.
        Public Sub AddItem(items As Object())
            Dim z(mSpalten - 1) As Object
            Array.Copy(items, z, Math.Min(items.Length, mSpalten))
            mZellen.Add(z)
            Anzeigen()
        End Sub

        ' Empties every cell (captions too); rows and columns stay.
        Public Sub Clear()
            For Each z As Object() In mZellen
                Array.Clear(z, 0, z.Length)
            Next
            Anzeigen()
        End Sub

        Public Sub AutoSizeCols()
            mAnsicht.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend Sub SetzeZeilen(n As Integer)
            n = Math.Max(n, 1)
            If n < mZellen.Count Then mZellen.RemoveRange(n, mZellen.Count - n)
            Do While mZellen.Count < n
                mZellen.Add(New Object(mSpalten - 1) {})
            Loop
            Anzeigen()
        End Sub

        Friend Sub SetzeSpalten(n As Integer)
            mSpalten = Math.Max(n, 0)
            For i As Integer = 0 To mZellen.Count - 1
                Dim z As Object() = mZellen(i)
                ReDim Preserve z(mSpalten - 1)
                mZellen(i) = z
            Next
            Anzeigen()
        End Sub

        Friend Property Zeilenhoehe As Integer
            Get
                Return mAnsicht.RowTemplate.Height
            End Get
            Set(value As Integer)
                mAnsicht.RowTemplate.Height = value
            End Set
        End Property

        ' Brings the DataGridView in line with the cells.
        Friend Sub Anzeigen()
            Do While mAnsicht.Columns.Count > mSpalten
                mAnsicht.Columns.RemoveAt(mAnsicht.Columns.Count - 1)
            Loop
            Do While mAnsicht.Columns.Count < mSpalten
                Dim c As New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.Programmatic}
                If mAnsicht.Columns.Count = 0 Then
                    c.Frozen = True
                    c.DefaultCellStyle.BackColor = SystemColors.Control
                    c.DefaultCellStyle.SelectionBackColor = SystemColors.Control
                    c.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
                End If
                mAnsicht.Columns.Add(c)
            Loop
            For c As Integer = 0 To mSpalten - 1
                mAnsicht.Columns(c).HeaderText = Convert.ToString(mZellen(0)(c))
            Next
            If mSpalten > 0 Then mAnsicht.RowCount = mZellen.Count - 1
            mAnsicht.Invalidate()
        End Sub

        Private Sub mAnsicht_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles mAnsicht.CellValueNeeded
            If e.RowIndex + 1 < mZellen.Count AndAlso e.ColumnIndex < mSpalten Then e.Value = mZellen(e.RowIndex + 1)(e.ColumnIndex)
        End Sub

        Private Sub mAnsicht_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles mAnsicht.CellValuePushed
            mZellen(e.RowIndex + 1)(e.ColumnIndex) = e.Value
        End Sub

        Private Sub mAnsicht_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles mAnsicht.ColumnHeaderMouseClick
            If AllowSorting = AllowSortingEnum.None OrElse e.Button <> MouseButtons.Left Then Exit Sub
            RaiseEvent BeforeSort(Me, New SortColEventArgs)
            mAbsteigend = (e.ColumnIndex = mSortSpalte) AndAlso Not mAbsteigend
            mSortSpalte = e.ColumnIndex
            Dim daten As List(Of Object()) = mZellen.Skip(1).ToList()
            Dim vergleich As New Comparison(Of Object())(Function(a, b) Vergleiche(a(mSortSpalte), b(mSortSpalte)))
            ' OrderBy keeps equal rows in their order.
            Dim sortiert As List(Of Object()) = If(mAbsteigend,
                daten.OrderByDescending(Function(z) z, Comparer(Of Object()).Create(vergleich)),
                daten.OrderBy(Function(z) z, Comparer(Of Object()).Create(vergleich))).ToList()
            mZellen.RemoveRange(1, daten.Count)
            mZellen.AddRange(sortiert)
            For Each c As DataGridViewColumn In mAnsicht.Columns
                c.HeaderCell.SortGlyphDirection = SortOrder.None
            Next
            If ShowSort Then mAnsicht.Columns(mSortSpalte).HeaderCell.SortGlyphDirection = If(mAbsteigend, SortOrder.Descending, SortOrder.Ascending)
            Anzeigen()
            RaiseEvent AfterSort(Me, New SortColEventArgs)
        End Sub

        Private Shared Function Vergleiche(a As Object, b As Object) As Integer
            Dim ta As String = Convert.ToString(a), tb As String = Convert.ToString(b)
            If IsNumeric(ta) AndAlso IsNumeric(tb) Then Return CDbl(ta).CompareTo(CDbl(tb))
            Return String.Compare(ta, tb, StringComparison.CurrentCultureIgnoreCase)
        End Function

        Private Sub mAnsicht_Click(sender As Object, e As EventArgs) Handles mAnsicht.Click
            OnClick(e)
        End Sub

        Protected Overrides Sub OnContextMenuChanged(e As EventArgs)
            mAnsicht.ContextMenu = ContextMenu
            MyBase.OnContextMenuChanged(e)
        End Sub
    End Class

    Public Class RowCollection
        Private ReadOnly mGrid As C1FlexGrid

        Friend Sub New(grid As C1FlexGrid)
            mGrid = grid
        End Sub

        ' Row count with the fixed row 0; setting it cuts rows off the end or adds empty ones.
        Public Property Count As Integer
            Get
                Return mGrid.mZellen.Count
            End Get
            Set(value As Integer)
                mGrid.SetzeZeilen(value)
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return mGrid.Zeilenhoehe
            End Get
            Set(value As Integer)
                mGrid.Zeilenhoehe = value
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly mGrid As C1FlexGrid

        Friend Sub New(grid As C1FlexGrid)
            mGrid = grid
        End Sub

        Public Property Count As Integer
            Get
                Return mGrid.mSpalten
            End Get
            Set(value As Integer)
                mGrid.SetzeSpalten(value)
            End Set
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return New Column(mGrid, index)
            End Get
        End Property
    End Class

    Public Class Column
        Private ReadOnly mGrid As C1FlexGrid
        Private ReadOnly mIndex As Integer

        Friend Sub New(grid As C1FlexGrid, index As Integer)
            mGrid = grid
            mIndex = index
        End Sub

        ' The text of the column in the fixed row 0.
        Public Property Caption As String
            Get
                Return Convert.ToString(mGrid(0, mIndex))
            End Get
            Set(value As String)
                mGrid(0, mIndex) = value
            End Set
        End Property
    End Class

    ' Prints the grid's cells (row 0 as the header) as a list through its PrintDocument.
    Public Class GridPrinter
        Private ReadOnly mDokument As PrintDocument

        Public Sub New(grid As C1FlexGrid)
            mDokument = New Listendruck(grid.Name, Function() grid.mZellen.Select(Function(z) z.Select(Function(v) Convert.ToString(v)).ToArray()).ToList())
        End Sub

        Public ReadOnly Property PrintDocument As PrintDocument
            Get
                Return mDokument
            End Get
        End Property
    End Class

End Namespace
