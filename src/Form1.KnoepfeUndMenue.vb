Option Compare Text

Imports System.IO
Imports System.Globalization
Imports System.Threading

''' <summary>
''' Form1: handlers of the selection panel and the menu, the selection presets (Konfig&lt;n&gt;.ini),
''' the sales-channel mapping and the culture set-up called from Form1_Load.
''' </summary>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Panel"

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        KonfigInOut("in", ComboBox6.SelectedIndex, False)
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        KonfigInOut("out", ComboBox6.SelectedIndex, False)
    End Sub

    ' Gruppe (ComboBox12): Laden, Speichern, Leeren des gewählten Presets der Gruppe.
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        KonfigInOut("in", ComboBox6.SelectedIndex, True)
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        KonfigInOut("out", ComboBox6.SelectedIndex, True)
    End Sub

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        KonfigInOut("in", 0, True)
    End Sub

    ''' <summary>
    ''' Only changes the caption and colour. Button1_Click reads CheckState itself.
    ''' </summary>
    Private Sub CheckBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.Click
        If CheckBox1.Checked Then
            CheckBox1.Text = "<>"
            CheckBox1.ForeColor = Color.Blue
        Else
            CheckBox1.Text = "="
            CheckBox1.ForeColor = Color.Black
        End If
    End Sub

    ' Program version B shows CheckBox2: it chooses between the two sales tables set in Form1_Load.
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            strGlobalAbverkaufsTabelle = strAbverkaufsTabelle_bearbeitet
        Else
            strGlobalAbverkaufsTabelle = strAbverkaufsTabelle_unbearbeitet
        End If
    End Sub

    ' Only the colour, as CheckBox1 does; the table is switched once, in CheckedChanged.
    Private Sub CheckBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.Click
        If CheckBox2.Checked Then
            CheckBox2.ForeColor = Color.Blue
        Else
            CheckBox2.ForeColor = Color.Black
        End If
    End Sub

    ' Besucherstatistik drucken (bFENVIRO with visitor statistics).
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        bManueller_BS_Klick = True
        BesucherstatistikDrucken(False)
    End Sub

    ' Debug only: opens the List & Label designer for the visitor-statistics layout, with dummy values.
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        bDummyWerteFuerLulDesign = True
        BesucherstatistikDrucken(True)
        bDummyWerteFuerLulDesign = False
    End Sub

    Private Sub BesucherstatistikDrucken(ByVal bDesigner As Boolean)
        LuLDrucken2(Me, objDSet1, DGrid1, strGlobalAbverkaufsTabelle, "Besucherstatistik.lst", bDesigner, iGrafStart, Me.Text, TextBox6.Text, TextBox5.Text, strAuswahlText(5), TextBox9.Text, TextBox8.Text, TextBox12.Text, TextBox11.Text, strAuswahlText(1), strAuswahlText(2), strAuswahlText(3), 1, "", False)
    End Sub

    ' Grafikdruck of the grid rows (layout 2 takes its rows from the grid).
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        LuLDrucken2(Me, objDSet1, DGrid1, strGlobalAbverkaufsTabelle, "Auswertung.lst", False, iGrafStart, Me.Text, TextBox6.Text, TextBox5.Text, strAuswahlText(5), TextBox9.Text, TextBox8.Text, TextBox12.Text, TextBox11.Text, strAuswahlText(1), strAuswahlText(2), strAuswahlText(3), 2, "", False)
    End Sub

    ' Top 50: LuLDruckenTOP50 reads the first 50 grid rows from Grid_fuer_LuL (column 0 article,
    ' then the sums in grid order).
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        Dim iZeile, iSpalte As Integer
        For iZeile = 1 To 50
            For iSpalte = 0 To 20
                Grid_fuer_LuL(iZeile, iSpalte) = ""
                If iZeile <= DGrid1.Splits(0).Rows.Count And iSpalte < DGrid1.Columns.Count Then
                    Grid_fuer_LuL(iZeile, iSpalte) = NullwertString(DGrid1.Columns(iSpalte).CellValue(iZeile - 1))
                End If
            Next
        Next
        LuLDruckenTOP50(Me, DGrid1, "Top50.lst", Button23.Text, False, strAuswahlText(5), 50, DGrid1.Splits(0).Rows.Count, TextBox6.Text, TextBox5.Text, TextBox9.Text, TextBox8.Text, TextBox12.Text, TextBox11.Text)
    End Sub

    Private Sub DGrid1_FilterChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGrid1.FilterChange
        ' The footer totals were computed over all rows, so they are hidden once the filter bar
        ' narrows the rows.
        DGrid1.ColumnFooters = False
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        G_PROGRAMM_WIRD_GLEICH_BEENDET = True
    End Sub

#End Region

#Region "Menü"

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        ' bExportArt is always True here (Form1_Load), so the grid goes through GridExport.
        If DGrid1.Splits(0).Rows.Count = 0 Then
            MsgBox(strGlobalText(1, 49))
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        GridExport(DGrid1, strABExport)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DruckenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DruckenToolStripMenuItem.Click
        If DGrid1.Splits(0).Rows.Count = 0 Then
            MsgBox(strGlobalText(1, 50))
            Exit Sub
        End If
        If G_DRUCKEN_MIT_LuL Then
            LuLDrucken1(objDSet1, strGlobalAbverkaufsTabelle)
        Else
            Drucken(DGrid1.PrintInfo, DGrid1.Columns.Count, 1)
        End If
    End Sub

    Private Sub GrafikToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrafikToolStripMenuItem.Click
        objGraphDataGrid = DGrid1
        Dim F As New Form5
        F.Show()
    End Sub

    Private Sub MenüAnausToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenüAnausToolStripMenuItem.Click
        If Panel1.Width > 0 Then
            Panel1.Width = 0
            Panel1.Enabled = False
        Else
            Panel1.Width = 246
            Panel1.Enabled = True
        End If
        Panel3.Width = Panel1.Width
        FormSizing(Me)
    End Sub

    Private Sub MKonfigurationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MKonfigurationToolStripMenuItem.Click
        Dim Config As New Form4
        Config.ShowDialog()
        INILesen()
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        HilfeAnzeigen(Me, "Auswertung", 1)
    End Sub

    Private Sub BeständeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeständeToolStripMenuItem.Click
        Dim F As New Form3
        F.Show()
    End Sub

    Private Sub BestellungenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BestellungenToolStripMenuItem.Click
        Dim F As New Form9
        F.Show()
    End Sub

    Private Sub BestandsdatenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BestandsdatenToolStripMenuItem.Click
        Dim F As New FormN1
        F.Show()
    End Sub

    Private Sub WareneingangAusgangToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WareneingangAusgangToolStripMenuItem.Click
        Dim F As New FormN2
        F.Show()
    End Sub

    Private Sub KassenbuchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles KassenbuchToolStripMenuItem.Click
        Dim F As New FormKassenbuch
        F.Show()
    End Sub

    ' Only the GARREZA type (bFENVIRO) has an export body in this program.
    Private Sub MFiBuExportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MFiBuExportToolStripMenuItem.Click
        If bFENVIRO Then SAP_Export("A")
    End Sub

#End Region

#Region "Konfigurationen, Verkaufswege, Kultur"

    ''' <summary>
    ''' Presets of the selection panel in strVorlagenVerzeichnis &amp; "Konfig&lt;n&gt;.ini", lines
    ''' "key=value" as in Form3 (1-5 ComboBox1-5, 6/7 TextBox6/5, 8/9 TextBox9/8, 10/11 TextBox12/11,
    ''' 12 TextBox15, 13 ComboBox7, 14 name, 15-17 ComboBox8-10, 18 CheckBox1, 19 ComboBox11).
    ''' "intxt" reads only the name into SaveText(n); "in" with slot 0 resets the panel.
    ''' With bGruppe the slot lies in the block of the group chosen in ComboBox12: group g, slot n
    ''' is file number g * G_i_Anzahl_KonfigDateien + n.
    ''' </summary>
    Public Sub KonfigInOut(ByVal strWas As String, ByVal iAuswahl As Integer, ByVal bGruppe As Boolean)
        Dim Reader As StreamReader
        Dim Schreiber As StreamWriter
        Dim strLine As String
        Dim strWert As String
        Dim iPos As Integer

        If bGruppe And iAuswahl > 0 Then iAuswahl = iAuswahl + CInt(Val(ComboBox12.Text)) * G_i_Anzahl_KonfigDateien
        Dim strDateinamen As String = strVorlagenVerzeichnis & "Konfig" & Trim(Str(iAuswahl)) & ".ini"

        If Mid(strWas, 1, 2) = "in" Then
            If strWas = "in" And iAuswahl = 0 Then
                ComboBox1.SelectedIndex = 0
                ComboBox2.SelectedIndex = 0
                ComboBox3.SelectedIndex = 0
                ComboBox4.SelectedIndex = 0
                ComboBox5.SelectedIndex = 0
                ComboBox7.SelectedIndex = 0
                ComboBox8.SelectedIndex = 0
                ComboBox9.SelectedIndex = 0
                ComboBox10.SelectedIndex = 0
                ComboBox11.SelectedIndex = 0
                TextBox6.Text = ""
                TextBox5.Text = ""
                TextBox9.Text = ""
                TextBox8.Text = ""
                TextBox12.Text = ""
                TextBox11.Text = ""
                TextBox15.Text = ""
                CheckBox1.CheckState = CheckState.Unchecked
                CheckBox1_Click(CheckBox1, EventArgs.Empty)
                Exit Sub
            End If

            ' A missing preset file leaves the panel unchanged.
            Try
                Reader = New StreamReader(strDateinamen, System.Text.Encoding.Default)
            Catch ex As Exception
                Exit Sub
            End Try

            strLine = Reader.ReadLine
            Do Until strLine Is Nothing
                If InStr(1, strLine, "=", CompareMethod.Text) > 1 Then
                    iPos = CInt(Mid(strLine, 1, InStr(1, strLine, "=", CompareMethod.Text) - 1))
                    strWert = Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1)
                    If strWas = "intxt" Then
                        If iPos = 14 Then SaveText(iAuswahl) = strWert
                    Else
                        Select Case iPos
                            Case 1 : ComboBox1.SelectedIndex = CInt(strWert)
                            Case 2 : ComboBox2.SelectedIndex = CInt(strWert)
                            Case 3 : ComboBox3.SelectedIndex = CInt(strWert)
                            Case 4 : ComboBox4.SelectedIndex = CInt(strWert)
                            Case 5 : ComboBox5.SelectedIndex = CInt(strWert)
                            Case 6 : TextBox6.Text = strWert
                            Case 7 : TextBox5.Text = strWert
                            Case 8 : TextBox9.Text = strWert
                            Case 9 : TextBox8.Text = strWert
                            Case 10 : TextBox12.Text = strWert
                            Case 11 : TextBox11.Text = strWert
                            Case 12 : TextBox15.Text = strWert
                            Case 13 : ComboBox7.SelectedIndex = CInt(strWert)
                            Case 15 : ComboBox8.SelectedIndex = CInt(strWert)
                            Case 16 : ComboBox9.SelectedIndex = CInt(strWert)
                            Case 17 : ComboBox10.SelectedIndex = CInt(strWert)
                            Case 18
                                CheckBox1.CheckState = CInt(strWert)
                                CheckBox1_Click(CheckBox1, EventArgs.Empty)
                            Case 19 : ComboBox11.SelectedIndex = CInt(strWert)
                        End Select
                    End If
                End If
                strLine = Reader.ReadLine
            Loop
            Reader.Close()
        ElseIf iAuswahl > 0 Then
            ' Form1 has no name box: the name read at start (key 14) is written back unchanged.
            Schreiber = New StreamWriter(strDateinamen, False, System.Text.Encoding.Default)
            Schreiber.WriteLine("1=" & ComboBox1.SelectedIndex)
            Schreiber.WriteLine("2=" & ComboBox2.SelectedIndex)
            Schreiber.WriteLine("3=" & ComboBox3.SelectedIndex)
            Schreiber.WriteLine("4=" & ComboBox4.SelectedIndex)
            Schreiber.WriteLine("5=" & ComboBox5.SelectedIndex)
            Schreiber.WriteLine("6=" & TextBox6.Text)
            Schreiber.WriteLine("7=" & TextBox5.Text)
            Schreiber.WriteLine("8=" & TextBox9.Text)
            Schreiber.WriteLine("9=" & TextBox8.Text)
            Schreiber.WriteLine("10=" & TextBox12.Text)
            Schreiber.WriteLine("11=" & TextBox11.Text)
            Schreiber.WriteLine("12=" & TextBox15.Text)
            Schreiber.WriteLine("13=" & ComboBox7.SelectedIndex)
            If Len(SaveText(iAuswahl)) > 0 Then Schreiber.WriteLine("14=" & SaveText(iAuswahl))
            Schreiber.WriteLine("15=" & ComboBox8.SelectedIndex)
            Schreiber.WriteLine("16=" & ComboBox9.SelectedIndex)
            Schreiber.WriteLine("17=" & ComboBox10.SelectedIndex)
            Schreiber.WriteLine("18=" & CInt(CheckBox1.CheckState))
            Schreiber.WriteLine("19=" & ComboBox11.SelectedIndex)
            Schreiber.Close()
        End If
    End Sub

    ''' <summary>
    ''' 0 = preset saving off, 1 = only the preset list (ComboBox6 with Laden/Speichern),
    ''' 2 = the list and the group (ComboBox12, Label16, Label17, Button17-19).
    ''' </summary>
    Public Sub Selektion_Gruppierungen_Konfigsave_AnAus(ByVal iModus As Integer)
        Dim bListe As Boolean = iModus >= 1
        Dim bGruppe As Boolean = iModus = 2
        For Each c As Control In New Control() {ComboBox6, Button8, Button9}
            c.Visible = bListe
            c.Enabled = bListe
        Next
        For Each c As Control In New Control() {ComboBox12, Label16, Label17, Button17, Button18, Button19}
            c.Visible = bGruppe
            c.Enabled = bGruppe
        Next
    End Sub

    ''' <summary>
    ''' Maps the position in ComboBox7 to the sales-channel case of Button1_Click: 1-3 "ohne …",
    ''' 4 all normal sales, 5-9 "nur …". Without bFENVIRO the list is ---, all, ohne Rech., ohne Lief.,
    ''' ohne Rech./Lief., nur Rech., nur Lief., nur Rech./Lief., nur H.-Nr., nur Retoure; with
    ''' bFENVIRO the invoice entries are missing.
    ''' </summary>
    Private Function RKG_AbverkaufsSelektion(ByVal iIndex As Integer) As Integer
        Dim iFall() As Integer = {0, 4, 3, 2, 1, 5, 6, 7, 8, 9}
        If bFENVIRO Then iFall = New Integer() {0, 4, 2, 6, 8, 9}
        If iIndex < 0 Or iIndex > UBound(iFall) Then Return 0
        Return iFall(iIndex)
    End Function

    ' Called before INILesen has read regionaleEinstellung=, so an empty name means its default de-DE.
    Private Sub SetzeLokal(ByVal strKultur As String)
        If Ischnull(strKultur) Then strKultur = "de-DE"
        Thread.CurrentThread.CurrentCulture = New CultureInfo(strKultur)
    End Sub

#End Region

End Class
