' Fills a chart from the shared grid objGraphDataGrid and lets the user print it, save it to a
' file or open help. On load the form sets its menu texts from strGlobalText, sizes and maximizes
' itself, then calls Zeichnen to rebuild every series from the grid. The flag b3D chooses one of
' two layouts. When it is false, two series are plotted over the grid rows. When it is true, each
' grid row becomes a series plotted over the columns from iGrafStart + 6 onward. FormSizing keeps
' the chart under the menu strip and runs again on every layout and size change.
Option Compare Text
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports C1.Win.C1Chart
Public Class Form5
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        'close screen
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Cursor = Cursors.WaitCursor
        C1Chart1.ChartArea.AxisX.AnnotationRotation = 0
        ' The X labels are printed unrotated and then set back to 45 degrees, the same angle
        ' Zeichnen uses on screen.
        Call C1Chart1.PrintChart(CType(1, PrintScaleEnum))
        C1Chart1.ChartArea.AxisX.AnnotationRotation = 45
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Me.Cursor = Cursors.WaitCursor
        ' The chart is always written to this fixed file in the user's Documents folder, with no file dialog.
        Try
            Call C1Chart1.SaveChartToFile(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "ZAMChart.xml"))
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Menu captions are set before the chart is drawn, and the window is maximized before the
        ' chart is drawn.
        Call TextBox_Form5(Me)
        SizeForms(Me)
        Me.Text = strZAMTitel & strProdVers & " - " & strGlobalText(3, 1)
        Me.WindowState = FormWindowState.Maximized
        If Zeichnen() Then
        End If
    End Sub

    ''' <summary>
    ''' Builds a chart type from strGrafikTyp. It then adds one series per pass of the outer loop,
    ''' copying X and Y arrays into it and attaching text value labels to the X axis. The legend,
    ''' axis titles and header come from the global text tables.
    ''' </summary>
    Function Zeichnen()
        Dim m As Integer
        Dim iLineCount As Integer
        Dim iZaehler As Integer
        Dim iZaehler2 As Integer
        Dim iSeries As Integer
        Dim strLegend1 As String
        Dim iArrDimension As Integer
        Dim strValue As String
        Dim dDataX() As Double
        Dim dDataY() As Double
        Dim strXData() As Object
        Dim objLengend As C1.Win.C1Chart.Legend

        objLengend = C1Chart1.Legend
        Me.Cursor = Cursors.WaitCursor
        If Not b3D Then
            iSeries = 1
            ' In this layout there is one data point per grid row. With 5 rows, iLineCount is 4
            ' and each array holds indices 0 to 4.
            iLineCount = objGraphDataGrid.Splits(0).Rows.Count - 1
            ReDim dDataX(0 To iLineCount)
            ReDim dDataY(0 To iLineCount)
            ReDim strXData(0 To iLineCount)
        Else
            ' Each grid row becomes a series, and the value columns run from iGrafStart + 6 to the
            ' last column. With 12 columns and iGrafStart 2, columns 8 to 11 give 4 points, at
            ' indices 0 to 3.
            iSeries = objGraphDataGrid.Splits(0).Rows.Count - 1
            iLineCount = objGraphDataGrid.Columns.Count - 1 - 6 - 1
            ReDim dDataX(0 To objGraphDataGrid.Columns.Count - 1 - iGrafStart - 6)
            ReDim dDataY(0 To objGraphDataGrid.Columns.Count - 1 - iGrafStart - 6)
            ReDim strXData(0 To objGraphDataGrid.Columns.Count - 1 - iGrafStart - 6 + 1)
        End If
        ' Index 0 holds the legend title and index 1 holds the label of the series currently being
        ' built.
        Dim strLegend1Array(0 To iSeries + 1) As String

        C1Chart1.Visible = True
        ' Old series are cleared so that repeated drawing does not pile up series. This also keeps
        ' each new series at index iZaehler, which the lines after AddNewSeries rely on.
        C1Chart1.ChartGroups.ChartGroupsCollection(0).ChartData.SeriesList.RemoveAll()
        ' A value of "2" selects a bar chart and "1" an area chart; any other value gives an XY
        ' plot.
        If strGrafikTyp = "2" Then
            C1Chart1.ChartGroups.ChartGroupsCollection(0).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
        Else
            If strGrafikTyp = "1" Then
                C1Chart1.ChartGroups.ChartGroupsCollection(0).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Area
            Else
                C1Chart1.ChartGroups.ChartGroupsCollection(0).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
            End If
        End If
        ' In the layout without b3D, iSeries is 1, so exactly two series are built: 0 from column
        ' iGrafStart and 1 from column iGrafStart + 3.
        For iZaehler = 0 To iSeries
            If Not b3D Then
                strLegend1 = ""
                ' The captions of the first iGrafStart columns are joined with "/", and the
                ' trailing slash is cut off, so captions A and B give "A/B". With iGrafStart 0 the
                ' text stays empty and the Len check skips the Mid.
                For m = 0 To iGrafStart - 1
                    strLegend1 = strLegend1 & objGraphDataGrid.Columns(m).Caption & "/"
                Next m
                If Len(strLegend1) > 0 Then strLegend1 = Mid(strLegend1, 1, Len(strLegend1) - 1)
                strLegend1Array(0) = strGlobalText(3, 11)
                For iZaehler2 = 0 To iLineCount
                    dDataX(iZaehler2) = iZaehler2
                    strXData(iZaehler2) = ""
                    ' Each X label is that row's cells in the leading iGrafStart columns, joined
                    ' with "/" in the same way as the captions.
                    For m = 0 To iGrafStart - 1
                        strXData(iZaehler2) = strXData(iZaehler2) & objGraphDataGrid.Columns(m).CellText(iZaehler2) & "/"
                    Next m
                    If Len(strXData(iZaehler2)) > 0 Then strXData(iZaehler2) = Mid(CStr(strXData(iZaehler2)), 1, Len(strXData(iZaehler2)) - 1)
                    If iZaehler = 0 Then
                        ' Series 0 converts the cell text implicitly. Series 1, below, turns any
                        ' non-numeric text into 0 before storing it.
                        dDataY(iZaehler2) = objGraphDataGrid.Columns(iGrafStart).CellText(iZaehler2)
                        strLegend1Array(1) = strGlobalText(3, 12)  'G
                    ElseIf iZaehler = 1 Then
                        strValue = objGraphDataGrid.Columns(iGrafStart + 3).CellText(iZaehler2)
                        If Not IsNumeric(strValue) Then strValue = 0
                        dDataY(iZaehler2) = strValue
                        strLegend1Array(1) = strGlobalText(3, 13)  'Emission
                    End If
                Next iZaehler2
            Else
                strLegend1Array(0) = ""
                For m = 0 To iGrafStart - 1
                    strLegend1Array(0) = strLegend1Array(0) & objGraphDataGrid.Columns(m).Caption & "/"
                Next m
                If Len(strLegend1Array(0)) > 0 Then strLegend1Array(0) = Mid(strLegend1Array(0), 1, Len(strLegend1Array(0)) - 1)
                iArrDimension = 0
                ' X is the running position, 0, 1, 2 and so on, and the column caption becomes its
                ' label. The Y value is the cell in row iZaehler, with non-numeric text stored as
                ' 0.
                For iZaehler2 = iGrafStart + 6 To objGraphDataGrid.Columns.Count - 1
                    dDataX(iArrDimension) = iArrDimension
                    strXData(iArrDimension) = objGraphDataGrid.Columns(iZaehler2).Caption
                    strValue = objGraphDataGrid.Columns(iZaehler2).CellText(iZaehler)
                    If Not IsNumeric(strValue) Then strValue = 0
                    dDataY(iArrDimension) = strValue
                    iArrDimension = iArrDimension + 1
                Next iZaehler2
                strLegend1Array(1) = ""
                ' The series label is this row's leading key cells joined with "/", so each row is
                ' named in the legend by its keys.
                For m = 0 To iGrafStart - 1
                    strLegend1Array(1) = strLegend1Array(1) & objGraphDataGrid.Columns(m).CellText(iZaehler) & "/"
                Next m
                If Len(strLegend1Array(1)) > 0 Then strLegend1Array(1) = Mid(strLegend1Array(1), 1, Len(strLegend1Array(1)) - 1)
            End If
            C1Chart1.ChartGroups.ChartGroupsCollection(0).ChartData.SeriesList.AddNewSeries()
            ' Both arrays are copied in whole, so each array must have one entry per label
            ' position.
            C1Chart1.ChartGroups.ChartGroupsCollection(0).ChartData.SeriesList(iZaehler).X.CopyDataIn(dDataX)
            C1Chart1.ChartGroups.ChartGroupsCollection(0).ChartData.SeriesList(iZaehler).Y.CopyDataIn(dDataY)
            iArrDimension = 0  'für Set Values
            If Not b3D Then
                For iZaehler2 = 0 To iLineCount
                    ' Each integer X position is paired with its text so that the axis can show it
                    ' in place of a number.
                    C1Chart1.ChartArea.AxisX.ValueLabels.Add(iArrDimension, strXData(iArrDimension))
                    iArrDimension = iArrDimension + 1
                Next iZaehler2
            Else
                For iZaehler2 = iGrafStart + 6 To objGraphDataGrid.Columns.Count - 1
                    C1Chart1.ChartArea.AxisX.ValueLabels.Add(iArrDimension, strXData(iArrDimension))
                    iArrDimension = iArrDimension + 1
                Next iZaehler2
            End If
            ' ValueLabels makes the axis show the texts added above in place of numeric ticks.
            C1Chart1.ChartArea.AxisX.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
            C1Chart1.ChartArea.AxisX.AnnotationRotation = 45
            If Not b3D Then
                C1Chart1.ChartArea.AxisX.Text = strLegend1
                C1Chart1.ChartArea.AxisY.Text = strGlobalText(3, 10)
            Else
                ' The axis titles come from b3DAuswahl and strAuswahlText here, and from the
                ' leading column captions and strGlobalText in the other layout.
                C1Chart1.ChartArea.AxisX.Text = b3DAuswahl
                C1Chart1.ChartArea.AxisY.Text = strAuswahlText(6)
            End If
            ' The series label goes into the legend, whose title is index 0 followed by a colon.
            C1Chart1.ChartGroups(0).ChartData(iZaehler).Label = strLegend1Array(1)

            objLengend.Text = strLegend1Array(0) & ":"
            objLengend.Style.Border.BorderStyle = CType(4, C1.Win.C1Chart.BorderStyleEnum)
            objLengend.Visible = True
            C1Chart1.Header.Text = strAuswahlText(5)
            C1Chart1.ChartGroups.ChartGroupsCollection(0).ChartData.SeriesList(iZaehler).Display = C1.Win.C1Chart.SeriesDisplayEnum.Show
        Next iZaehler
        Me.Cursor = Cursors.Default
    End Function

    Private Sub Form5_Layout(sender As Object, e As LayoutEventArgs) Handles MyBase.Layout
        FormSizing(Me)
    End Sub

    Private Sub ToolBar1_ButtonClick(sender As Object, e As ToolBarButtonClickEventArgs)
        ' The button Tag is compared with the integers 1 to 4. Option Strict Off allows this on an
        ' Object. Each case runs the same action as the matching menu item or button.
        Dim Button As Object = e.Button.Tag

        Select Case Button
            Case 1 ' Exit
                Button2_Click(sender, e)
            Case 2
                Button6_Click(sender, e)
            Case 3
                Button3_Click(sender, e)
            Case 4
                HilfeAnzeigen(Me, "Grafik anzeigen", 2)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Sets the texts and tooltips of the menu items from row 3 of strGlobalText.
    ''' </summary>
    Sub TextBox_Form5(f As Form5)
        'Textboxen füllen
        f.MHilfeToolStripMenuItem.Text = strGlobalText(3, 8)
        f.MHilfeToolStripMenuItem.ToolTipText = strGlobalText(3, 9)
        f.ToolsToolStripMenuItem.Text = strGlobalText(3, 14)
        f.DruckenToolStripMenuItem.Text = strGlobalText(3, 6)            'Druck
        f.DruckenToolStripMenuItem.ToolTipText = strGlobalText(3, 7)    'Alle Parameter und das Ergebnis drucken
        f.MSchliessenToolStripMenuItem.Text = strGlobalText(3, 2)       'Exit
        f.MSchliessenToolStripMenuItem.ToolTipText = strGlobalText(3, 3)
    End Sub

    Sub FormSizing(F As Form5)
        ' Suspending layout applies the three bound changes together. The chart starts just below
        ' the menu strip and is narrowed and shortened by the two global margins.
        F.SuspendLayout()
        F.C1Chart1.Top = F.MenuStrip1.Height
        F.C1Chart1.Width = F.Width - G_iAUSWERTUNGSPOSHORIZ
        F.C1Chart1.Height = F.Height - F.MenuStrip1.Height - G_iAUSWERTUNGSPOSVERT
        F.ResumeLayout()
    End Sub

    Private Sub Form5_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        FormSizing(Me)
    End Sub

    ''' <summary>
    ''' Printing from the menu uses the same routine as the print button and the toolbar.
    ''' </summary>
    Private Sub DruckenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DruckenToolStripMenuItem.Click
        Button3_Click(sender, e)
    End Sub

    Private Sub MSchliessenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MSchliessenToolStripMenuItem.Click
        Button2_Click(sender, e)
    End Sub

    Private Sub ToolsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolsToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Opens the same help entry as toolbar button 4.
    ''' </summary>
    Private Sub MHilfeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MHilfeToolStripMenuItem.Click
        HilfeAnzeigen(Me, "Grafik anzeigen", 2)
    End Sub


    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
    End Sub

    Private Sub C1Chart1_Load(sender As Object, e As EventArgs) Handles C1Chart1.Load

    End Sub
End Class
