' Stand-in for the ComponentOne TrueDBGrid (namespace C1.Win.C1TrueDBGrid), written from the
' program's calls only. The grid is a Windows Forms DataGridView bound to a DataView of the
' DataSet table named by DataMember; a second DataGridView above it carries the column headers
' and the filter bar, a third below it the column footers. Printing: C1TrueDBGrid.Druck.vb.
Imports System.ComponentModel

Namespace C1.Win.C1TrueDBGrid

    Public Enum AlignHorzEnum
        General
        Near
        Center
        Far
        Justify
    End Enum

    Public Enum RowSelectorEnum
        AllRows = 0
    End Enum

    ''' <summary>
    ''' The SplitEventArgs of this stub carries no data. In TrueDBGrid, the split events hand over a
    ''' SplitIndex that names the split concerned.
    ''' </summary>
    Public Class SplitEventArgs
        Inherits EventArgs
    End Class

    Public Class C1TrueDBGrid
        Inherits Control
        Implements ISupportInitialize

        Public Event FilterChange As EventHandler
        Public Event FirstRowChange(sender As Object, e As SplitEventArgs)

        Friend ReadOnly Raster As New DataGridView
        Friend ReadOnly Kopf As New DataGridView      ' Spaltenkoepfe + Filterzeile
        Friend ReadOnly Fuss As New DataGridView      ' Spaltenfuesse
        Friend Ansicht As DataView
        Private mTabelle As DataTable
        Private mQuelle As Object
        Private mMember As String = ""
        Private mFilterBar As Boolean
        Private mFooters As Boolean
        Private mErsteZeile As Integer
        Private bBenutzer As Boolean

        Public ReadOnly Property Columns As New C1DataColumnCollection
        Public ReadOnly Property Splits As SplitCollection
        Public ReadOnly Property SelectedRows As New Auswahlliste(Of Integer)(Me)
        Public ReadOnly Property SelectedCols As New Auswahlliste(Of C1DataColumn)(Me)
        Public ReadOnly Property PrintInfo As PrintInfo
        Public ReadOnly Property PreviewInfo As New PreviewInfo
        Public ReadOnly Property Images As New List(Of Image)
        Public Property PropBag As String
        Public Property GroupByCaption As String
        Public Property AllowUpdateOnBlur As Boolean
        Public Property FilterActive As Boolean

        Public Sub New()
            Splits = New SplitCollection(Me)
            PrintInfo = New PrintInfo(Me)
            For Each g In {Raster, Kopf, Fuss}
                g.AutoGenerateColumns = False
                g.AllowUserToAddRows = False
                g.AllowUserToDeleteRows = False
                g.AllowUserToResizeRows = False
                g.RowHeadersWidth = 24
            Next
            Raster.Dock = DockStyle.Fill
            Raster.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            Kopf.Dock = DockStyle.Top
            Kopf.ScrollBars = ScrollBars.None
            Kopf.EditMode = DataGridViewEditMode.EditOnEnter
            Kopf.Visible = False
            Fuss.Dock = DockStyle.Bottom
            Fuss.ScrollBars = ScrollBars.None
            Fuss.ReadOnly = True
            Fuss.ColumnHeadersVisible = False
            Fuss.Visible = False
            Controls.Add(Raster)
            Controls.Add(Kopf)
            Controls.Add(Fuss)
            AddHandler Raster.CellFormatting, AddressOf Raster_CellFormatting
            AddHandler Raster.MouseUp, AddressOf Raster_Auswahl
            AddHandler Raster.KeyUp, AddressOf Raster_Auswahl
            AddHandler Raster.Scroll, AddressOf Raster_Scroll
            AddHandler Raster.ColumnWidthChanged, AddressOf Breite_Geaendert
            AddHandler Kopf.ColumnWidthChanged, AddressOf Breite_Geaendert
            AddHandler Raster.Click, Sub(s, e) OnClick(e)
            ' Mono markiert beim Binden die aktuelle Zelle; ausgewaehlt wird nur durch den Benutzer.
            AddHandler Raster.MouseDown, Sub(s, e) bBenutzer = True
            AddHandler Raster.KeyDown, Sub(s, e) bBenutzer = True
            AddHandler Raster.SelectionChanged, Sub(s, e) If Not bBenutzer AndAlso Raster.SelectedCells.Count > 0 Then Raster.ClearSelection()
            AddHandler Fuss.SelectionChanged, Sub(s, e) Fuss.ClearSelection()
            AddHandler Kopf.EditingControlShowing, AddressOf Kopf_EditingControlShowing
            AddHandler Kopf.CellValueChanged, Sub(s, e) FilterAnwenden()
        End Sub

        Public Property DataSource As Object
            Get
                Return mQuelle
            End Get
            Set(value As Object)
                mQuelle = value
                Binden()
            End Set
        End Property

        Public Property DataMember As String
            Get
                Return mMember
            End Get
            Set(value As String)
                mMember = value
                Binden()
            End Set
        End Property

        Public Property AllowAddNew As Boolean
            Get
                Return Raster.AllowUserToAddRows
            End Get
            Set(value As Boolean)
                Raster.AllowUserToAddRows = value
            End Set
        End Property

        Public Property AllowDelete As Boolean
            Get
                Return Raster.AllowUserToDeleteRows
            End Get
            Set(value As Boolean)
                Raster.AllowUserToDeleteRows = value
            End Set
        End Property

        Public Property AllowUpdate As Boolean
            Get
                Return Not Raster.ReadOnly
            End Get
            Set(value As Boolean)
                Raster.ReadOnly = Not value
            End Set
        End Property

        Public Property AlternatingRows As Boolean
            Get
                Return Not Raster.AlternatingRowsDefaultCellStyle.BackColor.IsEmpty
            End Get
            Set(value As Boolean)
                Raster.AlternatingRowsDefaultCellStyle.BackColor = If(value, Color.AliceBlue, Color.Empty)
            End Set
        End Property

        Public Property FilterBar As Boolean
            Get
                Return mFilterBar
            End Get
            Set(value As Boolean)
                mFilterBar = value
                Kopf.Visible = value
                Raster.ColumnHeadersVisible = Not value
                KopfHoeheSetzen()
            End Set
        End Property

        Public Property ColumnFooters As Boolean
            Get
                Return mFooters
            End Get
            Set(value As Boolean)
                mFooters = value
                Fuss.Visible = value
                FussAuffrischen()
            End Set
        End Property

        ' Zugriffe der List-&-Label-Drucke (spaet gebunden): Zeilenzahl der Ansicht,
        ' aktuelle Zeile und Zellwert (Zeile, Spalte).
        Public ReadOnly Property RowCount As Integer
            Get
                Return Splits(0).Rows.Count
            End Get
        End Property

        Public Property Row As Integer
            Get
                Return If(Raster.CurrentCell Is Nothing, 0, Raster.CurrentCell.RowIndex)
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < Raster.Rows.Count AndAlso Raster.Columns.Count > 0 Then Raster.CurrentCell = Raster.Rows(value).Cells(0)
            End Set
        End Property

        Default Public ReadOnly Property Item(iZeile As Integer, iSpalte As Integer) As Object
            Get
                Return Columns(iSpalte).CellValue(iZeile)
            End Get
        End Property

        ' Nimmt alle Spalten und die Bindung weg.
        Public Sub ClearFields()
            ZeilenLeeren()
            mTabelle = Nothing
            Columns.Liste.Clear()
            For Each g In {Raster, Kopf, Fuss}
                g.CurrentCell = Nothing
                g.Rows.Clear()
                g.Columns.Clear()
            Next
            SelectedRows.Liste.Clear()
            SelectedCols.Liste.Clear()
        End Sub

        ' Mono: ohne aktuelle Zelle, sonst greift das Raster beim Entbinden auf eine verschwundene Zeile zu.
        Friend Sub ZeilenLeeren()
            Raster.CurrentCell = Nothing
            Raster.DataSource = Nothing
            Ansicht = Nothing
        End Sub

        ''' <summary>
        ''' The row selector is not read. Every row of the current filtered view is written, in view
        ''' order. In TrueDBGrid, the selector decides which rows are exported.
        ''' </summary>
        Public Sub ExportToDelimitedFile(strDatei As String, Auswahl As RowSelectorEnum, strTrenner As String,
                                         strVor As String, strNach As String, bKoepfe As Boolean)
            Using w As New IO.StreamWriter(strDatei, False, System.Text.Encoding.Default)
                If bKoepfe Then w.WriteLine(String.Join(strTrenner, Columns.Liste.Select(Function(c) strVor & c.Caption & strNach)))
                For i = 0 To Splits(0).Rows.Count - 1
                    Dim z = i
                    w.WriteLine(String.Join(strTrenner, Columns.Liste.Select(Function(c) strVor & c.CellText(z) & strNach)))
                Next
            End Using
        End Sub

        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub

        Protected Overrides Sub OnContextMenuChanged(e As EventArgs)
            MyBase.OnContextMenuChanged(e)
            For Each g In {Raster, Kopf, Fuss}
                g.ContextMenu = Me.ContextMenu
            Next
        End Sub

        ' Bindet an DataSource.Tables(DataMember) (oder eine DataTable); die Spalten werden nur neu
        ' angelegt, wenn die Tabelle eine andere ist, so bleiben gesetzte Captions erhalten.
        Private Sub Binden()
            Dim t As DataTable = Nothing
            If TypeOf mQuelle Is DataTable Then
                t = DirectCast(mQuelle, DataTable)
            ElseIf TypeOf mQuelle Is DataSet Then
                Dim ds = DirectCast(mQuelle, DataSet)
                If mMember <> "" AndAlso ds.Tables.Contains(mMember) Then
                    t = ds.Tables(mMember)
                ElseIf mMember = "" AndAlso ds.Tables.Count > 0 Then
                    t = ds.Tables(0)
                End If
            End If
            If t Is Nothing Then Return
            Dim bNeu = t IsNot mTabelle OrElse Columns.Count <> t.Columns.Count
            If bNeu Then ClearFields()
            mTabelle = t
            Raster.CurrentCell = Nothing
            Ansicht = New DataView(t)
            If bNeu Then
                For Each dc As DataColumn In t.Columns
                    Dim c As New C1DataColumn(Me, dc.ColumnName)
                    Columns.Liste.Add(c)
                    For Each g In {Raster, Kopf, Fuss}
                        Dim gc As New DataGridViewTextBoxColumn With {.Name = dc.ColumnName, .HeaderText = dc.ColumnName,
                            .SortMode = DataGridViewColumnSortMode.NotSortable}
                        If g Is Raster Then gc.DataPropertyName = dc.ColumnName
                        g.Columns.Add(gc)
                    Next
                Next
                If Columns.Count > 0 Then
                    Kopf.Rows.Add()
                    Fuss.Rows.Add()
                End If
                KopfHoeheSetzen()
            ElseIf Kopf.Rows.Count > 0 Then
                For Each z As DataGridViewCell In Kopf.Rows(0).Cells
                    z.Value = Nothing
                Next
            End If
            Raster.DataSource = Ansicht
            SelectedRows.Liste.Clear()
            SelectedCols.Liste.Clear()
            FussAuffrischen()
        End Sub

        Friend Sub SpalteAuffrischen(c As C1DataColumn)
            Dim i = Columns.Liste.IndexOf(c)
            If i < 0 Then Return
            Raster.Columns(i).HeaderText = c.Caption
            Kopf.Columns(i).HeaderText = c.Caption
            Dim d = c.Anzeige
            Raster.Columns(i).DefaultCellStyle.Alignment = Ausrichtung(d.Style.HorizontalAlignment)
            Raster.Columns(i).HeaderCell.Style.Alignment = Ausrichtung(d.HeadingStyle.HorizontalAlignment)
            Kopf.Columns(i).HeaderCell.Style.Alignment = Ausrichtung(d.HeadingStyle.HorizontalAlignment)
            Fuss.Columns(i).DefaultCellStyle.Alignment = Ausrichtung(d.FooterStyle.HorizontalAlignment)
            Fuss.Columns(i).DefaultCellStyle.WrapMode = If(d.FooterStyle.WrapText, DataGridViewTriState.True, DataGridViewTriState.False)
            Raster.InvalidateColumn(i)
            FussAuffrischen()
        End Sub

        Private Shared Function Ausrichtung(a As AlignHorzEnum) As DataGridViewContentAlignment
            Select Case a
                Case AlignHorzEnum.Near : Return DataGridViewContentAlignment.MiddleLeft
                Case AlignHorzEnum.Center : Return DataGridViewContentAlignment.MiddleCenter
                Case AlignHorzEnum.Far : Return DataGridViewContentAlignment.MiddleRight
                Case Else : Return DataGridViewContentAlignment.NotSet
            End Select
        End Function

        Friend Sub SpalteAutoSize(c As C1DataColumn)
            Dim i = Columns.Liste.IndexOf(c)
            If i < 0 Then Return
            Dim w = Math.Max(TextRenderer.MeasureText(c.Caption, Font).Width, TextRenderer.MeasureText(c.FooterText, Font).Width)
            For z = 0 To Splits(0).Rows.Count - 1
                w = Math.Max(w, TextRenderer.MeasureText(c.CellText(z), Font).Width)
            Next
            Raster.Columns(i).Width = w + 12
        End Sub

        Friend Sub FussAuffrischen()
            If Fuss.Rows.Count = 0 Then Return
            For i = 0 To Columns.Count - 1
                Fuss.Rows(0).Cells(i).Value = Columns(i).FooterText
            Next
            Fuss.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
            Fuss.Height = Fuss.Rows(0).Height + 3
        End Sub

        Private Sub KopfHoeheSetzen()
            Kopf.ColumnHeadersVisible = True
            Kopf.Height = Kopf.ColumnHeadersHeight + If(Kopf.Rows.Count > 0, Kopf.Rows(0).Height, 0) + 3
        End Sub

        Private Sub Raster_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex >= Columns.Count OrElse Ansicht Is Nothing OrElse e.RowIndex >= Ansicht.Count Then Return
            e.Value = Columns(e.ColumnIndex).CellText(e.RowIndex)
            e.FormattingApplied = True
        End Sub

        ' Die Auswahl des Benutzers (Maus oder Tasten; Zellen oder ganze Zeilen) fuellt SelectedRows
        ' und SelectedCols.
        Private Sub Raster_Auswahl(sender As Object, e As EventArgs)
            SelectedRows.Liste.Clear()
            SelectedCols.Liste.Clear()
            Dim zeilen As New SortedSet(Of Integer)
            Dim spalten As New SortedSet(Of Integer)
            For Each z As DataGridViewCell In Raster.SelectedCells
                If z.RowIndex >= 0 AndAlso z.RowIndex < Splits(0).Rows.Count Then
                    zeilen.Add(z.RowIndex)
                    spalten.Add(z.ColumnIndex)
                End If
            Next
            SelectedRows.Liste.AddRange(zeilen)
            For Each s In spalten
                SelectedCols.Liste.Add(Columns(s))
            Next
            bBenutzer = False
        End Sub

        Friend Sub AuswahlAufheben()
            Raster.ClearSelection()
        End Sub

        Private Sub Raster_Scroll(sender As Object, e As ScrollEventArgs)
            If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
                ' Mono rollt spaltenweise: Kopf und Fuss blenden die links herausgerollten Spalten aus.
                Dim erste = 0, summe = 0
                Do While erste < Raster.Columns.Count - 1 AndAlso summe + Raster.Columns(erste).Width <= Raster.HorizontalScrollingOffset
                    summe += Raster.Columns(erste).Width
                    erste += 1
                Loop
                erste = Math.Min(erste, Raster.Columns.Count - Raster.DisplayedColumnCount(False))
                For Each g In {Kopf, Fuss}
                    For i = 0 To g.Columns.Count - 1
                        g.Columns(i).Visible = i >= erste
                    Next
                Next
            ElseIf Raster.FirstDisplayedScrollingRowIndex <> mErsteZeile Then
                mErsteZeile = Raster.FirstDisplayedScrollingRowIndex
                RaiseEvent FirstRowChange(Me, New SplitEventArgs)
            End If
        End Sub

        Private Sub Breite_Geaendert(sender As Object, e As DataGridViewColumnEventArgs)
            Dim i = e.Column.Index
            For Each g In {Raster, Kopf, Fuss}
                If i < g.Columns.Count AndAlso g.Columns(i).Width <> e.Column.Width Then g.Columns(i).Width = e.Column.Width
            Next
        End Sub

        ' Filterzeile: jede Eingabe filtert die Ansicht (Zelltext enthaelt den Filtertext).
        Private Sub Kopf_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
            RemoveHandler e.Control.TextChanged, AddressOf FilterText_Geaendert
            AddHandler e.Control.TextChanged, AddressOf FilterText_Geaendert
        End Sub

        Private Sub FilterText_Geaendert(sender As Object, e As EventArgs)
            If Kopf.CurrentCell Is Nothing OrElse Not Kopf.IsCurrentCellInEditMode Then Return
            Kopf.CurrentCell.Value = DirectCast(sender, Control).Text
        End Sub

        Private Sub FilterAnwenden()
            If Ansicht Is Nothing OrElse Kopf.Rows.Count = 0 Then Return
            Dim teile As New List(Of String)
            For i = 0 To Columns.Count - 1
                Dim s = Convert.ToString(Kopf.Rows(0).Cells(i).Value)
                If s = "" Then Continue For
                Dim muster As New System.Text.StringBuilder
                For Each ch In s
                    If "[]*%".Contains(ch) Then muster.Append("[" & ch & "]") Else muster.Append(If(ch = "'"c, "''", ch.ToString))
                Next
                teile.Add("CONVERT([" & Columns(i).DataField.Replace("]", "\]") & "], 'System.String') LIKE '*" & muster.ToString & "*'")
            Next
            Dim strFilter = String.Join(" AND ", teile)
            If strFilter = Ansicht.RowFilter Then Return
            Ansicht.RowFilter = strFilter
            SelectedRows.Liste.Clear()
            SelectedCols.Liste.Clear()
            RaiseEvent FilterChange(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class C1DataColumn
        Private ReadOnly mGrid As C1TrueDBGrid
        Private mCaption As String
        Private mFooter As String = ""
        Private mFormat As String = ""
        Friend ReadOnly Anzeige As C1DisplayColumn
        Public ReadOnly Property DataField As String

        Friend Sub New(g As C1TrueDBGrid, strFeld As String)
            mGrid = g
            DataField = strFeld
            mCaption = strFeld
            Anzeige = New C1DisplayColumn(Me)
        End Sub

        Public Property Caption As String
            Get
                Return mCaption
            End Get
            Set(value As String)
                mCaption = value
                Auffrischen()
            End Set
        End Property

        Public Property NumberFormat As String
            Get
                Return mFormat
            End Get
            Set(value As String)
                mFormat = value
                Auffrischen()
            End Set
        End Property

        Public Property FooterText As String
            Get
                Return mFooter
            End Get
            Set(value As String)
                mFooter = value
                mGrid.FussAuffrischen()
            End Set
        End Property

        ' Rohwert der Zeile der aktuellen (gefilterten) Ansicht.
        Public Function CellValue(iZeile As Integer) As Object
            Return mGrid.Ansicht(iZeile)(DataField)
        End Function

        ' Angezeigter Text: mit NumberFormat ("Standard", "Short Date", "Long Time" ...) durch Format().
        Public Function CellText(iZeile As Integer) As String
            Dim w = CellValue(iZeile)
            If w Is Nothing OrElse IsDBNull(w) Then Return ""
            If mFormat = "" Then Return Convert.ToString(w)
            If TypeOf w Is String Then
                If IsNumeric(w) Then
                    w = CDbl(w)
                ElseIf IsDate(w) Then
                    w = CDate(w)
                End If
            End If
            Return Format(w, mFormat)
        End Function

        Friend Sub Auffrischen()
            mGrid.SpalteAuffrischen(Me)
        End Sub

        Friend Sub AutoSize()
            mGrid.SpalteAutoSize(Me)
        End Sub
    End Class

    Public Class C1DataColumnCollection
        Implements IEnumerable(Of C1DataColumn)
        Friend ReadOnly Liste As New List(Of C1DataColumn)

        Public ReadOnly Property Count As Integer
            Get
                Return Liste.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(i As Integer) As C1DataColumn
            Get
                Return Liste(i)
            End Get
        End Property

        ' Sucht nach der Caption; ohne Treffer eine Ausnahme (der Aufrufer faengt sie ab).
        Default Public ReadOnly Property Item(strCaption As String) As C1DataColumn
            Get
                Dim c = Liste.FirstOrDefault(Function(x) String.Equals(x.Caption, strCaption, StringComparison.OrdinalIgnoreCase))
                If c Is Nothing Then Throw New ArgumentException("Spalte nicht gefunden: " & strCaption)
                Return c
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of C1DataColumn) Implements IEnumerable(Of C1DataColumn).GetEnumerator
            Return Liste.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Liste.GetEnumerator()
        End Function
    End Class

    Public Class Style
        Private ReadOnly mSpalte As C1DataColumn
        Private mAusr As AlignHorzEnum = AlignHorzEnum.General
        Private mWrap As Boolean

        Friend Sub New(s As C1DataColumn)
            mSpalte = s
        End Sub

        Public Property HorizontalAlignment As AlignHorzEnum
            Get
                Return mAusr
            End Get
            Set(value As AlignHorzEnum)
                mAusr = value
                mSpalte.Auffrischen()
            End Set
        End Property

        Public Property WrapText As Boolean
            Get
                Return mWrap
            End Get
            Set(value As Boolean)
                mWrap = value
                mSpalte.Auffrischen()
            End Set
        End Property
    End Class

    Public Class C1DisplayColumn
        Private ReadOnly mSpalte As C1DataColumn
        Public ReadOnly Property Style As Style
        Public ReadOnly Property FooterStyle As Style
        Public ReadOnly Property HeadingStyle As Style

        Friend Sub New(s As C1DataColumn)
            mSpalte = s
            Style = New Style(s)
            FooterStyle = New Style(s)
            HeadingStyle = New Style(s)
        End Sub

        Public Sub AutoSize()
            mSpalte.AutoSize()
        End Sub
    End Class

    Public Class C1DisplayColumnCollection
        Private ReadOnly mGrid As C1TrueDBGrid

        Friend Sub New(g As C1TrueDBGrid)
            mGrid = g
        End Sub

        Default Public ReadOnly Property Item(i As Integer) As C1DisplayColumn
            Get
                Return mGrid.Columns(i).Anzeige
            End Get
        End Property

        Default Public ReadOnly Property Item(strCaption As String) As C1DisplayColumn
            Get
                Return mGrid.Columns(strCaption).Anzeige
            End Get
        End Property
    End Class

    Public Class SplitCollection
        Private ReadOnly mSplit As Split

        Friend Sub New(g As C1TrueDBGrid)
            mSplit = New Split(g)
        End Sub

        Default Public ReadOnly Property Item(i As Integer) As Split
            Get
                ' This stub knows a single split. Any index other than 0 throws, while TrueDBGrid
                ' lets a grid hold several splits and indexes them all.
                If i <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(i))
                Return mSplit
            End Get
        End Property
    End Class

    Public Class Split
        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property DisplayColumns As C1DisplayColumnCollection

        Friend Sub New(g As C1TrueDBGrid)
            Rows = New RowCollection(g)
            DisplayColumns = New C1DisplayColumnCollection(g)
        End Sub
    End Class

    Public Class RowCollection
        Private ReadOnly mGrid As C1TrueDBGrid

        Friend Sub New(g As C1TrueDBGrid)
            mGrid = g
        End Sub

        ' Zeilen der aktuellen (gefilterten) Ansicht.
        Public ReadOnly Property Count As Integer
            Get
                Return If(mGrid.Ansicht Is Nothing, 0, mGrid.Ansicht.Count)
            End Get
        End Property

        ' Nimmt die Zeilen aus der Anzeige (die Daten im DataSet bleiben).
        Public Sub Clear()
            mGrid.ZeilenLeeren()
        End Sub
    End Class

    ' SelectedRows (Zeilennummern) und SelectedCols (Spalten): Auswahl des Benutzers oder per Add.
    Public Class Auswahlliste(Of T)
        Implements IEnumerable(Of T)
        Private ReadOnly mGrid As C1TrueDBGrid
        Friend ReadOnly Liste As New List(Of T)

        Friend Sub New(g As C1TrueDBGrid)
            mGrid = g
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Liste.Count
            End Get
        End Property

        ''' <summary>
        ''' This Add only records the value in the list and leaves the grid's on-screen selection
        ''' untouched. In TrueDBGrid, adding a row to SelectedRows also highlights that row.
        ''' </summary>
        Public Sub Add(wert As T)
            If Not Liste.Contains(wert) Then Liste.Add(wert)
        End Sub

        Public Sub Clear()
            Liste.Clear()
            mGrid.AuswahlAufheben()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return Liste.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Liste.GetEnumerator()
        End Function
    End Class

    Public Class PreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

End Namespace
