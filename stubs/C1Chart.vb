' Stand-in for C1.Win.C1Chart (the ComponentOne 2D chart control), written from the calls in Form5.
' Draws with System.Drawing what Form5.Zeichnen puts in: the series of ChartGroups(0) (X/Y values,
' Label, Display) as XYPlot (lines), Bar or Area, the header text, the legend (text, series
' labels, border), the axis texts and the X value labels with their rotation (a value given
' twice shows its first label). PropBag (a saved layout) is not read; group 0 always exists.
' PrintChart prints the same drawing through a PrintDocument (without a printer it says so in a
' message box); SaveChartToFile writes the series
' as XML.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Xml

Namespace C1.Win.C1Chart

    ''' <summary>
    ''' Only three chart types exist here, while ComponentOne's Chart2DTypeEnum also has others such
    ''' as Pie, HiLo and Bubble.
    ''' </summary>
    Public Enum Chart2DTypeEnum
        XYPlot
        Bar
        Area
    End Enum

    ''' <summary>
    ''' Only Show exists here, so no series can be hidden, while ComponentOne's enum also has Hide
    ''' and Exclude.
    ''' </summary>
    Public Enum SeriesDisplayEnum
        Show
    End Enum

    ''' <summary>
    ''' ComponentOne's enum also has further methods such as DateTimeFormat; here any value other
    ''' than ValueLabels labels the X axis with the X values as numbers.
    ''' </summary>
    Public Enum AnnotationMethodEnum
        Values
        ValueLabels
    End Enum

    ' Any value other than None draws a frame.
    Public Enum BorderStyleEnum
        None
    End Enum

    ' ScaleNone prints at the control's size, any other value fits the page.
    Public Enum PrintScaleEnum
        ScaleNone
    End Enum

    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Private Shared ReadOnly Farben As Color() = {Color.RoyalBlue, Color.Firebrick, Color.ForestGreen, Color.DarkOrange, Color.Purple, Color.Teal, Color.SaddleBrown, Color.DeepPink}

        Public Event Load As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            BackColor = Color.White
        End Sub

        ''' <summary>
        ''' Setting PropBag changes nothing in this stub, while in ComponentOne's C1Chart it
        ''' restores the saved chart layout.
        ''' </summary>
        Public Property PropBag As String
        Public ReadOnly Property Header As New Title
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property ChartArea As New Area
        Public ReadOnly Property ChartGroups As New ChartGroups

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            RaiseEvent Load(Me, EventArgs.Empty)
        End Sub

        Public Sub PrintChart(scale As PrintScaleEnum)
            Using doc As New PrintDocument
                doc.DocumentName = Header.Text
                AddHandler doc.PrintPage, Sub(s, e) Zeichne(e.Graphics, If(scale = PrintScaleEnum.ScaleNone, New Rectangle(e.MarginBounds.Location, Size), e.MarginBounds))
                Try
                    doc.Print()
                Catch ex As InvalidPrinterException
                    ' Ohne Drucker (etwa unter Xvfb) meldet es die Vorlage wie die Druckvorschau.
                    MessageBox.Show(ex.Message, doc.DocumentName)
                End Try
            End Using
        End Sub

        Public Sub SaveChartToFile(fileName As String)
            Dim inv As CultureInfo = CultureInfo.InvariantCulture
            Using w As XmlWriter = XmlWriter.Create(fileName, New XmlWriterSettings With {.Indent = True})
                w.WriteStartElement("Chart")
                w.WriteElementString("Header", Header.Text)
                w.WriteElementString("Legend", Legend.Text)
                Dim gruppe As ChartGroup = ChartGroups(0)
                w.WriteStartElement("ChartGroup")
                w.WriteAttributeString("ChartType", gruppe.ChartType.ToString())
                For Each s As ChartDataSeries In gruppe.ChartData.SeriesList.Liste
                    w.WriteStartElement("Series")
                    w.WriteAttributeString("Label", s.Label)
                    w.WriteAttributeString("Display", s.Display.ToString())
                    For i As Integer = 0 To Math.Min(s.X.Werte.Length, s.Y.Werte.Length) - 1
                        w.WriteStartElement("Point")
                        w.WriteAttributeString("X", s.X.Werte(i).ToString(inv))
                        w.WriteAttributeString("Y", s.Y.Werte(i).ToString(inv))
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteEndElement()
            End Using
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Zeichne(e.Graphics, ClientRectangle)
        End Sub

        Private Sub Zeichne(g As Graphics, r As Rectangle)
            Dim gruppe As ChartGroup = ChartGroups(0)
            Dim serien As List(Of ChartDataSeries) = gruppe.ChartData.SeriesList.Liste.Where(Function(s) s.Display = SeriesDisplayEnum.Show).ToList()
            Dim achseX As Axis = ChartArea.AxisX, achseY As Axis = ChartArea.AxisY
            g.FillRectangle(Brushes.White, r)
            Using f As New Font("Arial", 8), fk As New Font("Arial", 12, FontStyle.Bold)
                Dim zh As Single = f.GetHeight(g)
                Dim oben As Single = r.Top + 6
                If Not String.IsNullOrEmpty(Header.Text) Then
                    Dim sz As SizeF = g.MeasureString(Header.Text, fk)
                    g.DrawString(Header.Text, fk, Brushes.Black, r.Left + (r.Width - sz.Width) / 2, oben)
                    oben += sz.Height + 6
                End If

                ' Legend on the right: its text, then one colour mark and label per series.
                Dim rechts As Single = r.Right - 10
                If Legend.Visible Then
                    Dim texte As List(Of String) = serien.Select(Function(s) s.Label).ToList()
                    Dim lb As Single = Math.Max(g.MeasureString(Legend.Text, f).Width, If(texte.Count > 0, texte.Max(Function(t) g.MeasureString(t, f).Width) + 18, 0)) + 10
                    Dim lr As New RectangleF(r.Right - lb - 10, oben + 10, lb, (texte.Count + 1) * zh + 8)
                    g.DrawString(Legend.Text, f, Brushes.Black, lr.Left + 5, lr.Top + 4)
                    For i As Integer = 0 To texte.Count - 1
                        Dim y As Single = lr.Top + 4 + (i + 1) * zh
                        Using b As New SolidBrush(Farben(i Mod Farben.Length))
                            g.FillRectangle(b, lr.Left + 5, y + 2, 10, zh - 4)
                        End Using
                        g.DrawString(texte(i), f, Brushes.Black, lr.Left + 20, y)
                    Next
                    If Legend.Style.Border.BorderStyle <> BorderStyleEnum.None Then g.DrawRectangle(Pens.Black, lr.X, lr.Y, lr.Width, lr.Height)
                    rechts = lr.Left - 10
                End If

                ' X annotation texts: the value labels, or the X values as numbers.
                Dim marken As New List(Of KeyValuePair(Of Double, String))
                If achseX.AnnoMethod = AnnotationMethodEnum.ValueLabels Then
                    For Each m In achseX.ValueLabels.Liste
                        If Not marken.Any(Function(k) k.Key = m.Key) Then marken.Add(m)
                    Next
                Else
                    For Each x As Double In serien.SelectMany(Function(s) s.X.Werte).Distinct()
                        marken.Add(New KeyValuePair(Of Double, String)(x, x.ToString("0.##")))
                    Next
                End If
                Dim winkel As Double = achseX.AnnotationRotation * Math.PI / 180
                Dim markenHoehe As Single = zh
                For Each m In marken
                    Dim w As Single = g.MeasureString(m.Value, f).Width
                    markenHoehe = Math.Max(markenHoehe, CSng(w * Math.Abs(Math.Sin(winkel)) + zh * Math.Abs(Math.Cos(winkel))))
                Next

                ' Value ranges; 0 is always inside the Y range.
                Dim ys As List(Of Double) = serien.SelectMany(Function(s) s.Y.Werte.Take(s.X.Werte.Length)).ToList()
                Dim xs As List(Of Double) = serien.SelectMany(Function(s) s.X.Werte.Take(s.Y.Werte.Length)).Concat(marken.Select(Function(m) m.Key)).ToList()
                Dim yMin As Double = Math.Min(0, If(ys.Count > 0, ys.Min(), 0)), yMax As Double = Math.Max(0, If(ys.Count > 0, ys.Max(), 1))
                If yMax = yMin Then yMax = yMin + 1
                Dim schritt As Double = Math.Pow(10, Math.Floor(Math.Log10((yMax - yMin) / 5)))
                For Each faktor As Double In {1, 2, 5, 10}
                    If (yMax - yMin) / (schritt * faktor) <= 6 Then schritt *= faktor : Exit For
                Next
                yMin = Math.Floor(yMin / schritt) * schritt
                yMax = Math.Ceiling(yMax / schritt) * schritt
                Dim xMin As Double = If(xs.Count > 0, xs.Min(), 0), xMax As Double = If(xs.Count > 0, xs.Max(), 1)
                If gruppe.ChartType = Chart2DTypeEnum.Bar OrElse xMax = xMin Then xMin -= 0.5 : xMax += 0.5

                Dim yBeschr As Single = Enumerable.Range(0, CInt(Math.Round((yMax - yMin) / schritt)) + 1).Max(Function(i) g.MeasureString((yMin + i * schritt).ToString("#,##0.##"), f).Width)
                Dim links As Single = r.Left + 10 + yBeschr + If(String.IsNullOrEmpty(achseY.Text), 0, zh + 6)
                Dim unten As Single = r.Bottom - 10 - markenHoehe - 6 - If(String.IsNullOrEmpty(achseX.Text), 0, zh + 6)
                Dim p As New RectangleF(links, oben + 10, Math.Max(rechts - links, 10), Math.Max(unten - oben - 10, 10))
                Dim px As Func(Of Double, Single) = Function(x) CSng(p.Left + (x - xMin) / (xMax - xMin) * p.Width)
                Dim py As Func(Of Double, Single) = Function(y) CSng(p.Bottom - (y - yMin) / (yMax - yMin) * p.Height)

                ' Y grid lines with their values, X labels at their values.
                For i As Integer = 0 To CInt(Math.Round((yMax - yMin) / schritt))
                    Dim wert As Double = yMin + i * schritt
                    Dim t As String = wert.ToString("#,##0.##")
                    g.DrawLine(Pens.Gainsboro, p.Left, py(wert), p.Right, py(wert))
                    g.DrawString(t, f, Brushes.Black, p.Left - 4 - g.MeasureString(t, f).Width, py(wert) - zh / 2)
                Next
                For Each m In marken
                    Dim w As Single = g.MeasureString(m.Value, f).Width
                    Dim zustand = g.Save()
                    g.TranslateTransform(px(m.Key), p.Bottom + 4)
                    g.RotateTransform(-achseX.AnnotationRotation)
                    g.DrawString(m.Value, f, Brushes.Black, If(achseX.AnnotationRotation = 0, -w / 2, -w), 0)
                    g.Restore(zustand)
                Next
                If Not String.IsNullOrEmpty(achseX.Text) Then
                    g.DrawString(achseX.Text, f, Brushes.Black, p.Left + (p.Width - g.MeasureString(achseX.Text, f).Width) / 2, p.Bottom + 10 + markenHoehe)
                End If
                If Not String.IsNullOrEmpty(achseY.Text) Then
                    Dim zustand = g.Save()
                    g.TranslateTransform(r.Left + 6, p.Top + (p.Height + g.MeasureString(achseY.Text, f).Width) / 2)
                    g.RotateTransform(-90)
                    g.DrawString(achseY.Text, f, Brushes.Black, 0, 0)
                    g.Restore(zustand)
                End If

                ' The series.
                Dim basis As Single = py(Math.Max(yMin, Math.Min(0, yMax)))
                For i As Integer = 0 To serien.Count - 1
                    Dim s As ChartDataSeries = serien(i)
                    Dim n As Integer = Math.Min(s.X.Werte.Length, s.Y.Werte.Length)
                    Dim pkt As PointF() = Enumerable.Range(0, n).Select(Function(k) New PointF(px(s.X.Werte(k)), py(s.Y.Werte(k)))).ToArray()
                    Using b As New SolidBrush(Color.FromArgb(If(gruppe.ChartType = Chart2DTypeEnum.Area, 140, 255), Farben(i Mod Farben.Length))), st As New Pen(Farben(i Mod Farben.Length), 2)
                        Select Case gruppe.ChartType
                            Case Chart2DTypeEnum.Bar
                                Dim breite As Single = CSng(0.8 / serien.Count * p.Width / (xMax - xMin))
                                For Each q As PointF In pkt
                                    Dim x As Single = CSng(q.X - 0.4 * p.Width / (xMax - xMin) + i * breite)
                                    g.FillRectangle(b, x, Math.Min(q.Y, basis), breite, Math.Abs(basis - q.Y))
                                Next
                            Case Chart2DTypeEnum.Area
                                If n > 1 Then g.FillPolygon(b, {New PointF(pkt(0).X, basis)}.Concat(pkt).Concat({New PointF(pkt(n - 1).X, basis)}).ToArray())
                            Case Else
                                If n > 1 Then g.DrawLines(st, pkt)
                                For Each q As PointF In pkt
                                    g.FillRectangle(b, q.X - 3, q.Y - 3, 6, 6)
                                Next
                        End Select
                    End Using
                Next
                g.DrawRectangle(Pens.Black, p.X, p.Y, p.Width, p.Height)
            End Using
        End Sub
    End Class

    Public Class Title
        Public Property Text As String
    End Class

    Public Class Legend
        Public Property Text As String
        Public Property Visible As Boolean
        Public ReadOnly Property Style As New Style
    End Class

    Public Class Style
        Public ReadOnly Property Border As New Border
    End Class

    Public Class Border
        Public Property BorderStyle As BorderStyleEnum
    End Class

    Public Class Area
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    Public Class Axis
        Public Property Text As String
        Public Property AnnotationRotation As Integer
        Public Property AnnoMethod As AnnotationMethodEnum
        Public ReadOnly Property ValueLabels As New ValueLabelsCollection
    End Class

    ' Labels for X values; adding a value again is accepted.
    Public Class ValueLabelsCollection
        Friend ReadOnly Liste As New List(Of KeyValuePair(Of Double, String))

        Public Sub Add(value As Double, text As String)
            Liste.Add(New KeyValuePair(Of Double, String)(value, text))
        End Sub
    End Class

    ' ChartGroups(i) and ChartGroups.ChartGroupsCollection(i) give the same group; there is one.
    Public Class ChartGroups
        Public ReadOnly Property ChartGroupsCollection As New ChartGroupsCollection

        Default Public ReadOnly Property Item(index As Integer) As ChartGroup
            Get
                Return ChartGroupsCollection(index)
            End Get
        End Property
    End Class

    Public Class ChartGroupsCollection
        ''' <summary>
        ''' Index 1 throws IndexOutOfRangeException here, while ComponentOne's C1Chart has a second
        ''' chart group.
        ''' </summary>
        Private ReadOnly mGruppen As ChartGroup() = {New ChartGroup}

        Default Public ReadOnly Property Item(index As Integer) As ChartGroup
            Get
                Return mGruppen(index)
            End Get
        End Property
    End Class

    Public Class ChartGroup
        Public Property ChartType As Chart2DTypeEnum
        Public ReadOnly Property ChartData As New ChartData
    End Class

    Public Class ChartData
        Public ReadOnly Property SeriesList As New ChartDataSeriesCollection

        Default Public ReadOnly Property Item(index As Integer) As ChartDataSeries
            Get
                Return SeriesList(index)
            End Get
        End Property
    End Class

    Public Class ChartDataSeriesCollection
        Friend ReadOnly Liste As New List(Of ChartDataSeries)

        Public Sub RemoveAll()
            Liste.Clear()
        End Sub

        Public Function AddNewSeries() As ChartDataSeries
            Dim s As New ChartDataSeries
            Liste.Add(s)
            Return s
        End Function

        Default Public ReadOnly Property Item(index As Integer) As ChartDataSeries
            Get
                Return Liste(index)
            End Get
        End Property
    End Class

    Public Class ChartDataSeries
        Public ReadOnly Property X As New ChartDataArray
        Public ReadOnly Property Y As New ChartDataArray
        Public Property Label As String
        Public Property Display As SeriesDisplayEnum
    End Class

    Public Class ChartDataArray
        Friend Werte As Double() = {}

        ' Copies the values, so the caller may reuse its array.
        Public Sub CopyDataIn(data As Object)
            Werte = CType(data, IEnumerable).Cast(Of Object).Select(Function(v) CDbl(v)).ToArray()
        End Sub
    End Class

End Namespace
