' Stand-in for the ComponentOne TrueDBGrid's PrintInfo (namespace C1.Win.C1TrueDBGrid): prints the
' grid's captions, cell texts and column footers through a PrintDocument shown in the print preview
' of Listendruck.vb (Vorschaudokument), with page header and page footer (\p page, \P pages).
Imports System.Drawing.Printing

Namespace C1.Win.C1TrueDBGrid

    ''' <summary>
    ''' Prints the grid with its own table of texts rather than the library's print engine.
    ''' PrintPreview wires Beginnen to reset the paging and SeiteDrucken to draw each page. On the
    ''' first page, Aufteilen reads captions, cells and footers and fixes the widths and page breaks
    ''' that later pages reuse.
    ''' </summary>
    Public Class PrintInfo
        Public Enum WrapTextEnum
            NoWrap = 0
            LikeCell = 1
            Fit = 2
        End Enum

        Private ReadOnly mGrid As C1TrueDBGrid
        Private mSeite As Seiteneinstellungen
        Public Property PageHeader As String = ""
        Public Property PageFooter As String = ""
        Public Property RepeatColumnHeaders As Boolean
        Public Property UseGridColors As Boolean
        Public Property WrapText As WrapTextEnum

        ' Druckstand: Zeilen (Captions, Zellen, Fusszeile), Spaltenbreiten, Seitenanfaenge.
        Private mZeilen As List(Of String())
        Private mBreiten As Single()
        Private mSeiten As List(Of Integer)
        Private mHoehen As List(Of Single)
        Private mSeite_Nr As Integer

        Friend Sub New(g As C1TrueDBGrid)
            mGrid = g
        End Sub

        Public Property PageSettings As Seiteneinstellungen
            Get
                If mSeite Is Nothing Then mSeite = New Seiteneinstellungen
                Return mSeite
            End Get
            Set(value As Seiteneinstellungen)
                mSeite = value
            End Set
        End Property

        Public Sub PrintPreview()
            Using doc As New Vorschaudokument
                doc.DocumentName = mGrid.FindForm()?.Text
                doc.Querformat = PageSettings.Landscape
                AddHandler doc.BeginPrint, AddressOf Beginnen
                AddHandler doc.PrintPage, AddressOf SeiteDrucken
                doc.Vorschau()
            End Using
        End Sub

        Private Function Schrift() As Font
            Return mGrid.Font
        End Function

        Private Sub Beginnen(sender As Object, e As PrintEventArgs)
            mSeiten = Nothing
            mSeite_Nr = 0
        End Sub

        ' Liest die Zeilen des Grids und teilt sie auf Seiten der Groesse b auf.
        Private Sub Aufteilen(gr As Graphics, b As Rectangle)
            Dim sp = mGrid.Columns
            mZeilen = New List(Of String())
            mZeilen.Add(sp.Select(Function(c) c.Caption).ToArray)
            For z = 0 To mGrid.Splits(0).Rows.Count - 1
                Dim zz = z
                mZeilen.Add(sp.Select(Function(c) c.CellText(zz)).ToArray)
            Next
            If mGrid.ColumnFooters Then mZeilen.Add(sp.Select(Function(c) c.FooterText).ToArray)

            ' Spaltenbreite nach dem laengsten Text, zusammen hoechstens die Seitenbreite.
            mBreiten = New Single(sp.Count - 1) {}
            For Each zeile In mZeilen
                For i = 0 To zeile.Length - 1
                    mBreiten(i) = Math.Max(mBreiten(i), gr.MeasureString(zeile(i), Schrift()).Width + 6)
                Next
            Next
            Dim summe = mBreiten.Sum()
            If summe > b.Width Then
                For i = 0 To mBreiten.Length - 1
                    mBreiten(i) = mBreiten(i) * b.Width / summe
                Next
            End If
            mHoehen = New List(Of Single)
            For Each zeile In mZeilen
                Dim h As Single = Schrift().GetHeight(gr) + 4
                ' Only Fit wraps text and grows the row. LikeCell is printed unwrapped, the same
                ' as NoWrap, whereas the library wraps such cells as their style says.
                If WrapText = WrapTextEnum.Fit Then
                    For i = 0 To zeile.Length - 1
                        h = Math.Max(h, gr.MeasureString(zeile(i), Schrift(), CInt(mBreiten(i))).Height + 4)
                    Next
                End If
                mHoehen.Add(h)
            Next
            ' Seitenumbrueche: Platz ohne Seitenkopf, Seitenfuss und (wiederholte) Spaltenkoepfe.
            Dim kopf = gr.MeasureString(Texte(PageHeader), Schrift(), b.Width).Height + 6
            Dim fuss = Schrift().GetHeight(gr) + 6
            mSeiten = New List(Of Integer) From {1}
            Dim y = kopf + fuss + mHoehen(0)
            For z = 1 To mZeilen.Count - 1
                If y + mHoehen(z) > b.Height AndAlso z > mSeiten.Last Then
                    mSeiten.Add(z)
                    y = kopf + fuss + If(RepeatColumnHeaders, mHoehen(0), 0)
                End If
                y += mHoehen(z)
            Next
        End Sub

        Private Shared Function Texte(s As String) As String
            Return If(s, "").Replace(vbCr, "")
        End Function

        Private Sub SeiteDrucken(sender As Object, e As PrintPageEventArgs)
            Dim gr = e.Graphics
            Dim b = e.MarginBounds
            If mSeiten Is Nothing Then Aufteilen(gr, b)
            Dim f = Schrift()
            Dim y As Single = b.Top
            Dim kopf = Texte(PageHeader)
            gr.DrawString(kopf, f, Brushes.Black, New RectangleF(b.Left, y, b.Width, b.Height))
            y += gr.MeasureString(kopf, f, b.Width).Height + 6

            Dim von = mSeiten(mSeite_Nr)
            Dim bis = If(mSeite_Nr + 1 < mSeiten.Count, mSeiten(mSeite_Nr + 1), mZeilen.Count) - 1
            If mSeite_Nr = 0 OrElse RepeatColumnHeaders Then y = ZeileDrucken(gr, 0, b.Left, y, True)
            For z = von To bis
                y = ZeileDrucken(gr, z, b.Left, y, mGrid.ColumnFooters AndAlso z = mZeilen.Count - 1)
            Next

            ' \p and \P are replaced only in the footer; in the page header they print as written,
            ' whereas the library replaces them in both.
            Dim fuss = Texte(PageFooter).Replace("\p", CStr(mSeite_Nr + 1)).Replace("\P", CStr(mSeiten.Count))
            Using sf As New StringFormat With {.Alignment = StringAlignment.Center}
                gr.DrawString(fuss, f, Brushes.Black, New RectangleF(b.Left, b.Bottom - f.GetHeight(gr) - 2, b.Width, f.GetHeight(gr) + 4), sf)
            End Using
            mSeite_Nr += 1
            e.HasMorePages = mSeite_Nr < mSeiten.Count
        End Sub

        Private Function ZeileDrucken(gr As Graphics, z As Integer, x As Single, y As Single, bKopf As Boolean) As Single
            Dim h = mHoehen(z)
            Using sf As New StringFormat
                If WrapText <> WrapTextEnum.Fit Then
                    sf.FormatFlags = StringFormatFlags.NoWrap
                    sf.Trimming = StringTrimming.EllipsisCharacter
                End If
                For i = 0 To mBreiten.Length - 1
                    Dim r As New RectangleF(x, y, mBreiten(i), h)
                    ' UseGridColors only fills the caption row and the footer row with the control
                    ' colour. The library instead prints the cells in the grid's own colours.
                    If bKopf AndAlso UseGridColors Then gr.FillRectangle(SystemBrushes.Control, r)
                    gr.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width, r.Height)
                    r.Inflate(-2, -2)
                    Dim a = mGrid.Columns(i).Anzeige.Style.HorizontalAlignment
                    sf.Alignment = If(a = AlignHorzEnum.Far, StringAlignment.Far, If(a = AlignHorzEnum.Center, StringAlignment.Center, StringAlignment.Near))
                    gr.DrawString(mZeilen(z)(i), Schrift(), Brushes.Black, r, sf)
                    x += mBreiten(i)
                Next
            End Using
            Return y + h
        End Function
    End Class

    ' Mono reads PageSettings.Landscape only with an installed printer; the grid keeps the
    ' orientation the program sets.
    Public Class Seiteneinstellungen
        Inherits PageSettings
        Public Shadows Property Landscape As Boolean
    End Class

End Namespace
