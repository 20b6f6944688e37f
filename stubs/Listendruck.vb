' Helpers of the stand-ins (no outside library).
' Vorschaudokument: a PrintDocument whose pages can be shown in a print preview without a printer.
' Listendruck: prints a table as a plain list; the first row of the source is the column header,
' the others are the rows. Used by the ListLabel stand-in (Print, LlPreviewDisplay) and the
' FlexGrid stand-in (GridPrinter).
Imports System.Drawing.Printing

' A PrintDocument that can show its pages in a preview without a printer.
Friend Class Vorschaudokument
    Inherits PrintDocument

    ' Querformat: die Seiten sind breiter als hoch.
    Public Property Querformat As Boolean

    ' Shows the pages in a print preview (modal form "Druckvorschau"). Mono's PrintPreviewDialog
    ' needs an installed printer even for the preview, so the pages are drawn into images here.
    ' Its button "Drucken" sends the document to the printer; an error there is shown.
    Public Sub Vorschau()
        Using f As New Form With {.Name = "Druckvorschau", .Text = DocumentName, .Size = New Size(900, 750), .StartPosition = FormStartPosition.CenterScreen}
            Dim bereich As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .BackColor = Color.Gray}
            For Each b As Bitmap In Seiten()
                bereich.Controls.Add(New PictureBox With {.Image = b, .SizeMode = PictureBoxSizeMode.AutoSize, .Margin = New Padding(10)})
            Next
            Dim leiste As New ToolStrip
            leiste.Items.Add("Drucken", Nothing, Sub()
                                                    Try
                                                        Print()
                                                    Catch ex As Exception
                                                        MessageBox.Show(ex.Message, DocumentName)
                                                    End Try
                                                End Sub)
            f.Controls.Add(bereich)
            f.Controls.Add(leiste)
            f.ShowDialog()
        End Using
    End Sub

    ' The pages as images of an A4 sheet (1 pixel = 1/100 inch, 1 inch margins).
    Private Function Seiten() As List(Of Bitmap)
        Dim l As New List(Of Bitmap)
        Dim seite As Rectangle = If(Querformat, New Rectangle(0, 0, 1169, 827), New Rectangle(0, 0, 827, 1169))
        OnBeginPrint(New PrintEventArgs)
        Do
            Dim b As New Bitmap(seite.Width, seite.Height)
            b.SetResolution(100, 100)
            Dim e As PrintPageEventArgs
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.White)
                e = New PrintPageEventArgs(g, Rectangle.Inflate(seite, -100, -100), seite, Nothing)
                OnPrintPage(e)
            End Using
            l.Add(b)
            If Not e.HasMorePages Then Exit Do
        Loop
        OnEndPrint(New PrintEventArgs)
        Return l
    End Function
End Class

Friend Class Listendruck
    Inherits Vorschaudokument

    Private ReadOnly mTitel As String
    Private ReadOnly mQuelle As Func(Of List(Of String()))
    Private mZeilen As List(Of String())
    Private mNaechste As Integer

    Public Sub New(titel As String, quelle As Func(Of List(Of String())))
        mTitel = titel
        mQuelle = quelle
        DocumentName = titel
    End Sub

    Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
        mZeilen = mQuelle()
        mNaechste = 1
        MyBase.OnBeginPrint(e)
    End Sub

    Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        Dim g As Graphics = e.Graphics
        Dim r As Rectangle = e.MarginBounds
        Using f As New Font("Arial", 8), fb As New Font("Arial", 8, FontStyle.Bold), ft As New Font("Arial", 11, FontStyle.Bold)
            Dim kopf As String() = If(mZeilen.Count > 0, mZeilen(0), New String() {})
            ' Column widths from the widest text, shrunk together to fit the page width.
            Dim breite(kopf.Length - 1) As Single
            For Each z As String() In mZeilen
                For c As Integer = 0 To Math.Min(z.Length, kopf.Length) - 1
                    breite(c) = Math.Max(breite(c), g.MeasureString(z(c), If(z Is kopf, fb, f)).Width + 6)
                Next
            Next
            Dim summe As Single = breite.Sum()
            Dim faktor As Single = If(summe > r.Width, r.Width / summe, 1.0F)
            Dim y As Single = r.Top
            g.DrawString(mTitel, ft, Brushes.Black, r.Left, y)
            y += ft.GetHeight(g) * 1.5F
            Dim h As Single = f.GetHeight(g) + 3
            Zeile(g, kopf, fb, breite, faktor, r.Left, y, h)
            y += h
            g.DrawLine(Pens.Black, r.Left, y, r.Left + summe * faktor, y)
            y += 3
            Do While mNaechste < mZeilen.Count AndAlso y + h <= r.Bottom
                Zeile(g, mZeilen(mNaechste), f, breite, faktor, r.Left, y, h)
                y += h
                mNaechste += 1
            Loop
        End Using
        e.HasMorePages = mNaechste < mZeilen.Count
    End Sub

    Private Shared Sub Zeile(g As Graphics, z As String(), f As Font, breite As Single(), faktor As Single, x As Single, y As Single, h As Single)
        For c As Integer = 0 To Math.Min(z.Length, breite.Length) - 1
            g.DrawString(z(c), f, Brushes.Black, New RectangleF(x, y, breite(c) * faktor, h))
            x += breite(c) * faktor
        Next
    End Sub
End Class
